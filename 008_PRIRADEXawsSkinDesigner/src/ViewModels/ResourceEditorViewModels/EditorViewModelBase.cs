/*
 * Shared base for resource editor tabs that keep a list of editor data items and one selected
 * item. Each accepted selection asks the SkinEditorPageViewModel where that item is used and
 * stores the result on the item's UsagesViewModel. The two commands go from the selected style to
 * the image or font editor on the same page. They select the matching entry there and open that
 * editor's tab. GetFirstDataViewModelWithErrors lets callers find an item that still fails
 * validation after Validate has run.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels
{
    public abstract class EditorViewModelBase : UserControlViewModelBase
    {
        private ICommand _openImageResourceCommand;
        /// <summary>
        /// Created on first read and cached, so every later read returns the same command instance.
        /// </summary>
        public ICommand OpenImageResourceCommand => _openImageResourceCommand ?? (_openImageResourceCommand = new CommandHandler(OpenImageResource));

        private ICommand _openFontResourceCommand;
        public ICommand OpenFontResourceCommand => _openFontResourceCommand ?? (_openFontResourceCommand = new CommandHandler(OpenFontResource));

        public SkinEditorPageViewModel SkinEditorPageViewModel { get; }

        private EditorDataViewModelBase _selectedDataViewModel;
        public EditorDataViewModelBase SelectedDataViewModel
        {
            get => _selectedDataViewModel;
            // The update runs only for a different, non-null value, so assigning null is ignored
            // and the previous item stays selected. Each accepted change recomputes the usages of
            // the new item.
            set => FirePropertyChangedIfChanged(value != _selectedDataViewModel && value != null, () =>
            {
                _selectedDataViewModel = value;
                DetermineUsages();
            });
        }

        public ObservableCollection<EditorDataViewModelBase> DataViewModels { get; } = new ObservableCollection<EditorDataViewModelBase>();

        protected EditorViewModelBase(string header, SkinEditorPageViewModel skinEditorPageViewModel) :
            base(header, skinEditorPageViewModel.MainWindowViewModel)
        {
            SkinEditorPageViewModel = skinEditorPageViewModel;
        }

        /// <summary>
        /// Fills the usage lists of the selected item, choosing the lookup by the item's runtime
        /// type. Strings are looked up by their localized string, images by their ImageViewModel,
        /// and every other item by its SkinStyle.
        /// </summary>
        public void DetermineUsages()
        {
            // With no items there is nothing to report, so it returns before touching the
            // selection.
            if (!DataViewModels.Any())
            {
                return;
            }

            // Reuses the item's existing usages object when it has one, so later selections refill
            // the same object instead of replacing it.
            var usagesViewModel = _selectedDataViewModel.UsagesViewModel ?? new UsagesViewModel();

            switch (_selectedDataViewModel)
            {
                case StringEditorDataViewModel stringEditorDataViewModel:
                    // Strings only get skin usages; no resource usage lookup is made for them.
                    usagesViewModel.FillSkinUsages(SkinEditorPageViewModel.DetermineStringUsages(stringEditorDataViewModel.LocalizedString));
                    break;

                case ImageEditorDataViewModel imageEditorDataViewModel:
                    usagesViewModel.FillSkinUsages(SkinEditorPageViewModel.DetermineImageSkinUsages(imageEditorDataViewModel.ImageViewModel));
                    usagesViewModel.FillResourceUsages(SkinEditorPageViewModel.DetermineImageResourceUsages(imageEditorDataViewModel.ImageViewModel));
                    break;

                default:
                    usagesViewModel.FillSkinUsages(SkinEditorPageViewModel.DetermineSkinUsages(_selectedDataViewModel.SkinStyle));
                    usagesViewModel.FillResourceUsages(SkinEditorPageViewModel.DetermineResourceUsages(_selectedDataViewModel.SkinStyle));
                    break;
            }

            _selectedDataViewModel.UsagesViewModel = usagesViewModel;
        }

        public void Validate()
        {
            // Revalidates through the selection property, so a check runs without the selected
            // item having to change. Every item's id is checked again first, so an item whose
            // duplicate was renamed or removed loses its error.
            foreach (var dataViewModel in DataViewModels)
            {
                dataViewModel.ValidateId();
            }

            Validate(nameof(SelectedDataViewModel));
        }

        public EditorDataViewModelBase GetFirstDataViewModelWithErrors()
        {
            // Returns null when no item has errors.
            return DataViewModels.FirstOrDefault(dataViewModel => dataViewModel.HasErrors);
        }

        /// <summary>
        /// Only the four window and style editors below carry a background image; for any other
        /// selection the command does nothing.
        /// </summary>
        private void OpenImageResource()
        {
            var selectedDataViewModel = SelectedDataViewModel;

            CustomTypes.ImageViewModel selectedImage;

            switch (selectedDataViewModel)
            {
                case FullscreenWindowEditorDataViewModel fullscreenWindowEditorViewModel:
                    selectedImage = fullscreenWindowEditorViewModel.BackgroundImage;
                    break;

                case InsertionWindowEditorDataViewModel insertionWindowEditorViewModel:
                    selectedImage = insertionWindowEditorViewModel.BackgroundImage;
                    break;

                case HeaderStyleEditorDataViewModel headerStyleEditorViewModel:
                    selectedImage = headerStyleEditorViewModel.BackgroundImage;
                    break;

                case ButtonStyleEditorDataViewModel buttonStyleEditorViewModel:
                    selectedImage = buttonStyleEditorViewModel.BackgroundImage;
                    break;

                default:
                    return;
            }

            var imageEditorViewModel = SkinEditorPageViewModel.ImageEditorViewModel;

            // Picks the image editor entry whose ImageId equals the background image key. If none
            // matches, FirstOrDefault yields null, which the SelectedDataViewModel setter ignores,
            // so the image editor keeps its previous selection while its tab still opens.
            imageEditorViewModel.SelectedDataViewModel = imageEditorViewModel.DataViewModels.FirstOrDefault(dataViewModel => ((ImageEditorDataViewModel)dataViewModel).ImageId == selectedImage.Key);
            SkinEditorPageViewModel.OpenUserControlViewModelTab(imageEditorViewModel);
        }

        /// <summary>
        /// Mirrors OpenImageResource for fonts. Text box and label styles expose SelectedFontStyle,
        /// button styles expose Font, and the font editor entry is matched by Id.
        /// </summary>
        private void OpenFontResource()
        {
            var selectedDataViewModel = SelectedDataViewModel;

            CustomTypes.SkinFontStyle selectedFontStyle;

            switch (selectedDataViewModel)
            {
                case TextBoxStyleEditorDataViewModel textBoxStyleEditorViewModel:
                    selectedFontStyle = textBoxStyleEditorViewModel.SelectedFontStyle;
                    break;

                case LabelStyleEditorDataViewModel labelStyleEditorViewModel:
                    selectedFontStyle = labelStyleEditorViewModel.SelectedFontStyle;
                    break;

                case ButtonStyleEditorDataViewModel buttonStyleEditorViewModel:
                    selectedFontStyle = buttonStyleEditorViewModel.Font;
                    break;

                default:
                    return;
            }

            var fontStyleEditorViewModel = SkinEditorPageViewModel.FontStyleEditorViewModel;

            fontStyleEditorViewModel.SelectedDataViewModel = fontStyleEditorViewModel.DataViewModels.FirstOrDefault(dataViewModel => dataViewModel.Id == selectedFontStyle.Id);
            SkinEditorPageViewModel.OpenUserControlViewModelTab(fontStyleEditorViewModel);
        }
    }
}
