/*
 * Extends the shared text property panel for label elements with a label style choice and a
 * command that opens the label style editor. The command first selects the editor entry whose Id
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
    public class TextPropertyLabelViewModel : TextPropertyViewModelBase
    {
        private ICommand _openTextStyleCommand;

        private SkinLabelStyle _style;

        /// <summary>
        /// Created on the first read and cached, so every binding gets the same command instance.
        /// </summary>
        public ICommand OpenTextStyleCommand => _openTextStyleCommand ?? (_openTextStyleCommand = new CommandHandler(OpenTextStyle));

        public ObservableCollection<SkinLabelStyle> Styles { get; }

        public SkinLabelStyle Style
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

        public TextPropertyLabelViewModel(SkinEditorPageViewModel skinEditorPageViewModel, 
                                          ObservableCollection<LocalizedString> staticStrings, 
                                          ObservableCollection<LocalizedString> dynamicStrings,
                                          ObservableCollection<SkinLabelStyle> skinLabelStyles,
                                          SkinLabelStyle style, 
                                          TextValue.TextValueType textType, 
                                          SkinElementViewModel skinElementViewModel, 
                                          ObservableCollection<SkinElementViewModel> skinElementViewModels,
                                          RemarkTemplateType remarkTemplateType,
                                          WindowSize windowSize)
            : base(skinEditorPageViewModel, staticStrings, dynamicStrings, textType, skinElementViewModel, skinElementViewModels, remarkTemplateType, windowSize)
        {
            Styles = skinLabelStyles;
            // The backing field is set directly, so no change notification fires for the initial
            // style during construction.
            _style = style;
        }

        /// <summary>
        /// If no entry's Id matches Style.Id, FirstOrDefault leaves the label style editor with
        /// nothing selected, and the tab opens anyway.
        /// </summary>
        private void OpenTextStyle()
        {
            var textStyleEditorViewModel = SkinEditorPageViewModel.LabelStyleEditorViewModel;
            textStyleEditorViewModel.SelectedDataViewModel = textStyleEditorViewModel.DataViewModels.FirstOrDefault(dataViewModel => dataViewModel.Id == Style.Id);

            SkinEditorPageViewModel.OpenUserControlViewModelTab(textStyleEditorViewModel);
        }
    }
}
