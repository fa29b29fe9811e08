/*
 * Builds the button style tab with one data view model per style in the shared collection. Each
 * row is wired so that any change re-validates the tab and marks it changed. Adding to or removing
 * from the style collection also marks changes. The tab reports a single error when any row, or
 * any row's color picker, has errors.
 */
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class ButtonStyleEditorViewModel : EditorViewModelBase
    {
        #region Properties
        public ObservableCollection<SkinButtonStyle> ButtonStyles { get; }
        public ObservableCollection<SkinFontStyle> FontStyles { get; }

        public ObservableCollection<ImageViewModel> Images { get; }
        public AddDeleteTextBoxViewModel AddDeleteTextBoxViewModel { get; } = new AddDeleteTextBoxViewModel();


        #endregion Properties

        #region Constructor

        public ButtonStyleEditorViewModel(ObservableCollection<SkinFontStyle> fontStyles,
            ObservableCollection<ImageViewModel> images,
            ObservableCollection<SkinButtonStyle> buttonStyles,
            SkinEditorPageViewModel skinEditorPageViewModel) : base(EditorPages.TabHeaderButton.ToString(), skinEditorPageViewModel)
        {
            FontStyles = fontStyles;
            Images = images;
            ButtonStyles = buttonStyles;
            // Each add selects the new row, so the loop leaves the last style selected until the
            // line after it.
            foreach (var buttonStyle in buttonStyles)
            {
                AddButtonStyleEditorDataViewModel(new ButtonStyleEditorDataViewModel(buttonStyle, buttonStyles, fontStyles, images));
            }

            // Resets the selection to the first row; First throws when there are no button styles.
            SelectedDataViewModel = DataViewModels.First();
            ButtonStyles.CollectionChanged += (sender, args) => HasChanges = true;
        }


        #endregion Constructor

        #region Methods

        public void AddButtonStyleEditorDataViewModel(ButtonStyleEditorDataViewModel dataViewModel)
        {
            // Any property change on a row, including the re-raised color picker change, re-runs
            // tab validation and sets HasChanges.
            dataViewModel.PropertyChanged += (sender, args) =>
                {
                    Validate();
                    HasChanges = true;
                };
            DataViewModels.Add(dataViewModel);
            SelectedDataViewModel = dataViewModel;
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo error = null;
            switch (propName)
            {
                case nameof(SelectedDataViewModel):
                    foreach (ButtonStyleEditorDataViewModel dataViewModel in DataViewModels)
                    {
                        // The picker is checked directly as well, so its errors count even before
                        // the row re-validates. Several failing rows still give a single error,
                        // because each match assigns the same message.
                        if (dataViewModel.HasErrors || dataViewModel.BackgroundColorPickerViewModel.HasErrors)
                        {
                            error = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationTabHasErrors, "Button style editor") };
                        }
                    }

                    break;
            }

            return error;
        }

        #endregion Methods
    }
}
