/*
 * Extends the shared text property panel for textbox elements with a textbox style choice and a
 * command that opens the textbox style editor. The command first selects the editor entry whose Id
 * equals the chosen style's Id, then opens that editor's tab.
 */
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Input;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels
{
    public class TextPropertyTextBoxViewModel : TextPropertyViewModelBase
    {
        private ICommand _openTextStyleCommand;

        private SkinTextboxStyle _style;

        /// <summary>
        /// Created on the first read and cached, so every binding gets the same command instance.
        /// </summary>
        public ICommand OpenTextStyleCommand => _openTextStyleCommand ?? (_openTextStyleCommand = new CommandHandler(OpenTextStyle));

        public ObservableCollection<SkinTextboxStyle> Styles { get; }

        public SkinTextboxStyle Style
        {
            get
            {
                return _style;
            }
            set
            {
                FirePropertyChangedIfChanged(value != _style, 
                                             () => { _style = value; }, 
                                             nameof(Style));
            }
        }

        public TextPropertyTextBoxViewModel(SkinEditorPageViewModel skinEditorPageViewModel, 
                                            ObservableCollection<LocalizedString> staticStrings, 
                                            ObservableCollection<LocalizedString> dynamicStrings,
                                             ObservableCollection<SkinTextboxStyle> skinTextboxStyles, 
                                            SkinTextboxStyle style, 
                                            TextValue.TextValueType textType, 
                                            SkinElementViewModel skinElementViewModel, 
                                            ObservableCollection<SkinElementViewModel> skinElementViewModels,
                                            RemarkTemplateType remarkTemplateType,
                                            WindowSize windowSize)
            : base(skinEditorPageViewModel, staticStrings, dynamicStrings, textType, skinElementViewModel, skinElementViewModels, remarkTemplateType, windowSize)
        {
            Styles = skinTextboxStyles;
            // The backing field is set directly, so no change notification fires for the initial
            // style during construction.
            _style = style;
        }

        /// <summary>
        /// If no entry's Id matches Style.Id, FirstOrDefault leaves the textbox style editor with
        /// nothing selected, and the tab opens anyway.
        /// </summary>
        private void OpenTextStyle()
        {
            var textStyleEditorViewModel = SkinEditorPageViewModel.TextBoxStyleEditorViewModel;
            textStyleEditorViewModel.SelectedDataViewModel = textStyleEditorViewModel.DataViewModels.FirstOrDefault(dataViewModel => dataViewModel.Id == Style.Id);

            SkinEditorPageViewModel.OpenUserControlViewModelTab(textStyleEditorViewModel);
        }
    }
}
