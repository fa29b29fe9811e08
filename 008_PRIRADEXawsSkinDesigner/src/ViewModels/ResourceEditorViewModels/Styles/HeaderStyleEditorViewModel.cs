/*
 * Presents every header style as its own editable data view model, tracks whether anything was
 * edited, and validates all of them as one tab. The constructor wraps each style and registers it
 * through AddHeaderStyleEditorDataViewModel, which wires up change tracking and selection. The two
 * commands jump to the button style editor held by the page view model. They select the button
 * style that the current header style uses for its selected or unselected tab.
 */
using System.Collections.ObjectModel;
using System.Linq;

using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using System.Windows.Input;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class HeaderStyleEditorViewModel : EditorViewModelBase
    {
        /// <summary>
        /// Created on the first read of OpenSelectedButtonResourceCommand by the ??= in its getter;
        /// the unselected counterpart below works the same way.
        /// </summary>
        private ICommand _openSelectedButtonResourceCommand;

        private ICommand _openUnselectedButtonResourceCommand;

        public HeaderStyleEditorViewModel(
            ObservableCollection<SkinHeaderStyle> headerStyles,
            ObservableCollection<SkinButtonStyle> buttonStyles,
            ObservableCollection<ImageViewModel> images,
            SkinEditorPageViewModel skinEditorPageViewModel) : base("TabHeaderHeader", skinEditorPageViewModel)
        {
            ButtonStyles = buttonStyles;
            HeaderStyles = headerStyles;
            Images = images;

            foreach (var headerStyle in headerStyles)
            {
                // Each registration also selects the new entry, so after the loop the last style
                // is the selected one.
                AddHeaderStyleEditorDataViewModel(new HeaderStyleEditorDataViewModel(headerStyle, headerStyles, buttonStyles, images));
            }

            // Resets the selection to the first style; First throws InvalidOperationException when
            // headerStyles is empty, so at least one style is required.
            SelectedDataViewModel = DataViewModels.First();

            // Adding, removing or replacing a style in the shared collection marks the editor as
            // changed; edits inside a style are caught by the handler attached in
            // AddHeaderStyleEditorDataViewModel.
            HeaderStyles.CollectionChanged += (sender, args) => { HasChanges = true; };
        }

        public ICommand OpenSelectedButtonResourceCommand => _openSelectedButtonResourceCommand ??= new CommandHandler(OpenSelectedButtonResource);

        public ICommand OpenUnselectedButtonResourceCommand => _openUnselectedButtonResourceCommand ??= new CommandHandler(OpenUnselectedButtonResource);

        public ObservableCollection<ImageViewModel> Images { get; }

        public ObservableCollection<SkinHeaderStyle> HeaderStyles { get; }

        public ObservableCollection<SkinButtonStyle> ButtonStyles { get; }

        public AddDeleteTextBoxViewModel AddDeleteTextBoxViewModel { get; } = new();

        public void AddHeaderStyleEditorDataViewModel(HeaderStyleEditorDataViewModel dataViewModel)
        {
            // Any property change in a style revalidates this editor, whose only check walks all
            // styles, and then flags unsaved changes.
            dataViewModel.PropertyChanged += (sender, args) =>
            {
                Validate();
                HasChanges = true;
            };
            DataViewModels.Add(dataViewModel);
            SelectedDataViewModel = dataViewModel;
        }

        protected override ErrorInfo? GetErrorMessage(string propName)
        {
            ErrorInfo? errorInfo = null;
            // Errors are reported only under SelectedDataViewModel; for other property names the
            // result stays null. One style with an error in itself or in its background colour
            // picker is enough to return the tab-level message, and further failing styles produce
            // the same text.
            if (propName == nameof(SelectedDataViewModel))
            {
                foreach (HeaderStyleEditorDataViewModel dataViewModel in DataViewModels)
                {
                    if (dataViewModel.HasErrors || dataViewModel.BackgroundColorPickerViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationTabHasErrors, "Header style editor") };
                    }
                }
            }

            return errorInfo;
        }

        private void OpenSelectedButtonResource()
        {
            HeaderStyleEditorDataViewModel headerStyleEditorDataViewModel = (HeaderStyleEditorDataViewModel)SelectedDataViewModel;

            ButtonStyleEditorViewModel buttonStyleEditorViewModel = SkinEditorPageViewModel.ButtonStyleEditorViewModel;
            // Finds the button style whose Id equals the Id of the SelectedTab button style; with
            // no match FirstOrDefault gives null, and that becomes the button editor's selection
            // before the tab is opened.
            buttonStyleEditorViewModel.SelectedDataViewModel = buttonStyleEditorViewModel.DataViewModels.FirstOrDefault(dataViewModel => dataViewModel.Id == headerStyleEditorDataViewModel.SelectedTab.Id);

            SkinEditorPageViewModel.OpenUserControlViewModelTab(buttonStyleEditorViewModel);
        }

        private void OpenUnselectedButtonResource()
        {
            HeaderStyleEditorDataViewModel headerStyleEditorDataViewModel = (HeaderStyleEditorDataViewModel)SelectedDataViewModel;

            ButtonStyleEditorViewModel buttonStyleEditorViewModel = SkinEditorPageViewModel.ButtonStyleEditorViewModel;
            // Same lookup as above, keyed on the UnselectedTab button style instead.
            buttonStyleEditorViewModel.SelectedDataViewModel = buttonStyleEditorViewModel.DataViewModels.FirstOrDefault(dataViewModel => dataViewModel.Id == headerStyleEditorDataViewModel.UnselectedTab.Id);

            SkinEditorPageViewModel.OpenUserControlViewModelTab(buttonStyleEditorViewModel);
        }
    }
}
