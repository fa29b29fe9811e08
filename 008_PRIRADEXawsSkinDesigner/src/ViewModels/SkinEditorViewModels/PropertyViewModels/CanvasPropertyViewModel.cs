/*
 * Backs the property panel shown for the canvas itself rather than for a skin element, so it
 * passes no element and no element list to the base. The fullscreen constructor uses the fixed
 * FullscreenWindowSize. The insertion constructor takes its size from the insertion style whose Id
 * matches the selected one. Both constructors fill Styles with the Ids of the given styles.
 * OpenWindowResourceCommand picks the window editor that matches the template type, selects the
 * entry whose Id equals SelectedStyle and opens that editor as a tab.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels
{
    public class CanvasPropertyViewModel : PropertiesViewModelBase
    {
        private ICommand _openWindowResourceCommand;
        private string _selectedStyle;

        public ObservableCollection<string> Styles { get; } = new();
        
        /// <summary>
        /// The command is created on first access and cached, so every later read returns the same
        /// instance.
        /// </summary>
        public ICommand OpenWindowResourceCommand => _openWindowResourceCommand ?? (_openWindowResourceCommand = new CommandHandler(OpenWindowResource));
        
        public string SelectedStyle
        {
            get => _selectedStyle;
            set => FirePropertyChangedIfChanged(value != _selectedStyle, () => _selectedStyle = value);
        }

        public CanvasPropertyViewModel(SkinEditorPageViewModel skinEditorPageViewModel, ObservableCollection<SkinWindowStyle> windowStyles, string selectedStyle)
            : base(skinEditorPageViewModel, null, null, RemarkTemplateType.Fullscreen, SkinEditorPageViewModel.FullscreenWindowSize)
        {
            SelectedStyle = selectedStyle;
            foreach (var windowStyle in windowStyles)
            {
                Styles.Add(windowStyle.Id);
            }
        }

        /// <summary>
        /// The base call runs before this body and looks up the style whose Id equals
        /// selectedStyle. LINQ First throws InvalidOperationException when no insertion style has
        /// that Id.
        /// </summary>
        public CanvasPropertyViewModel(SkinEditorPageViewModel skinEditorPageViewModel, ObservableCollection<SkinInsertionStyle> insertionStyles, string selectedStyle)
            : base(skinEditorPageViewModel, null, null, RemarkTemplateType.Insertion, insertionStyles.First(style => style.Id == selectedStyle).WindowSize)
        {
            SelectedStyle = selectedStyle;
            foreach (var windowStyle in insertionStyles)
            {
                Styles.Add(windowStyle.Id);
            }
        }

        private void OpenWindowResource()
        {
            switch (RemarkTemplateType)
            {
                case RemarkTemplateType.Fullscreen:
                    OpenWindowResourceViewModel(SkinEditorPageViewModel.FullscreenWindowEditorViewModel);
                    break;
                // Every template type other than Fullscreen, Insertion included, opens the
                // insertion window editor.
                default:
                    OpenWindowResourceViewModel(SkinEditorPageViewModel.InsertionWindowEditorViewModel);
                    break;
            }
        }

        private void OpenWindowResourceViewModel(EditorViewModelBase windowEditorViewModel)
        {
            // FirstOrDefault yields null when no data view model's Id equals SelectedStyle. In
            // that case SelectedDataViewModel is set to null before the tab is opened.
            windowEditorViewModel.SelectedDataViewModel =
                windowEditorViewModel.DataViewModels.FirstOrDefault(dataViewModel => dataViewModel.Id == SelectedStyle);
            SkinEditorPageViewModel.OpenUserControlViewModelTab(windowEditorViewModel);
        }
    }
}
