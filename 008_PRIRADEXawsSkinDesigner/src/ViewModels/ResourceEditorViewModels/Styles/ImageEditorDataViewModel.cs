/*
 * Editor item for one image, holding its editable id and file name plus view state for zoom and a
 * checkerboard background. Editing ImageId writes the new key into the wrapped ImageViewModel. It
 * then checks that key against the keys of all images in the shared Images collection.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class ImageEditorDataViewModel : EditorDataViewModelBase
    {
        private ICommand _toggleCheckerBoardCommand;
        public ICommand ToggleCheckerBoardCommand => _toggleCheckerBoardCommand ?? (_toggleCheckerBoardCommand = new CommandHandler(ToggleCheckerBoard));

        private ICommand _resetZoomCommand;
        public ICommand ResetZoomCommand => _resetZoomCommand ?? (_resetZoomCommand = new CommandHandler(ResetZoom));

        public ObservableCollection<ImageViewModel> Images { get; }

        private          string _imageId;
        public string ImageId
        {
            get => _imageId;
            // The key is written into ImageViewModel before validation, so the image's Key follows
            // the edit even when the new id is reported as a duplicate.
            set => FirePropertyChangedIfChanged(value != _imageId, () => { _imageId = value; ImageViewModel.Key = value; Validate(nameof(ImageId)); });
        }

        /// <summary>
        /// A zoom of 1 is the value that ResetZoom restores.
        /// </summary>
        private          double _zoom = 1;
        public double  Zoom { get => _zoom; set => FirePropertyChangedIfChanged(value != _zoom, () => _zoom = value); }

        private              ImageViewModel _imageViewModel;
        public ImageViewModel  ImageViewModel { get => _imageViewModel; set => FirePropertyChangedIfChanged(value != _imageViewModel, () => _imageViewModel = value); }

        private string _imageFileName;
        public string ImageFileName { get => _imageFileName; set => FirePropertyChangedIfChanged(value != _imageFileName, () => { _imageFileName = value; }); }

        private bool _displayCheckerBoard = true;
        public bool DisplayCheckerBoard { get => _displayCheckerBoard; set => FirePropertyChangedIfChanged(value != _displayCheckerBoard, () => { _displayCheckerBoard = value; }); }

        /// <summary>
        /// ImageViewModel and Images are assigned before ImageId because the ImageId setter writes
        /// ImageViewModel.Key and its validation reads Images.
        /// </summary>
        public ImageEditorDataViewModel(ImageViewModel selectedImage, ObservableCollection<ImageViewModel> images)
        {
            ImageViewModel      = selectedImage;
            Images              = images;

            ImageId             = selectedImage.Key;
            ImageFileName       = selectedImage.FileName;
        }

        /// <summary>
        /// EditorViewModelBase.Validate calls this for every item, so a duplicate id is rechecked
        /// after another image's id changes.
        /// </summary>
        public override void ValidateId()
        {
            Validate(nameof(ImageId));
        }

        private void ResetZoom()
        {
            Zoom = 1;
        }

        private void ToggleCheckerBoard()
        {
            DisplayCheckerBoard = !DisplayCheckerBoard;
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;
            // Only ImageId has a rule; every other property returns null.
            if (propName == nameof(ImageId))
            {
                errorInfo = GetIdErrorInfo(ImageId, Images.Select(b => b.Key));
            }

            return errorInfo;
        }
    }
}
