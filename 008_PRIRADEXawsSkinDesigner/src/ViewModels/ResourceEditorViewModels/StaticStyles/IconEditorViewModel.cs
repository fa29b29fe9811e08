/*
 * View model for one icon editor. It holds the icon's ImageViewModel, a copy of its bitmap and
 * pixel size taken in the constructor, and a zoom factor that starts at 1 and can be reset by a
 * command. Any property change on the ImageViewModel sets HasChanges, which is how a replaced icon
 * file marks the editor changed. Nothing in this class refreshes Image or the pixel size after
 * construction.
 */
using System.Collections.ObjectModel;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Helper;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.StaticStyles
{
    public class IconEditorViewModel : UserControlViewModelBase
    {
        #region Fields

        private ICommand _resetZoomCommand;

        public ObservableCollection<ImageViewModel> Icons;
        private ImageViewModel _imageViewModel;
        private BitmapImage _image;
        private int _pixelHeight;
        private int _pixelWidth;
        private double _zoom = 1;

        #endregion

        #region Commands

        /// <summary>
        /// Created on first access and cached, so bindings always get the same command instance.
        /// </summary>
        public ICommand ResetZoomCommand =>
            _resetZoomCommand ??= new CommandHandler(ResetZoom);

        #endregion

        #region Properties

        public ImageViewModel ImageViewModel
        {
            get => _imageViewModel;
            set => FirePropertyChangedIfChanged(value != _imageViewModel, () => _imageViewModel = value);
        }

        public double Zoom
        {
            get => _zoom;
            set => FirePropertyChangedIfChanged(value != _zoom, () => _zoom = value);
        }

        public BitmapImage Image
        {
            get => _image;
            set => FirePropertyChangedIfChanged(value != _image, () => _image = value);
        }

        public int PixelHeight
        {
            get => _pixelHeight;
            set => FirePropertyChangedIfChanged(value != _pixelHeight, () => _pixelHeight = value);
        }

        public int PixelWidth
        {
            get => _pixelWidth;
            set => FirePropertyChangedIfChanged(value != _pixelWidth, () => _pixelWidth = value);
        }

        #endregion

        #region Constructor

        public IconEditorViewModel(ImageViewModel imageViewModel, ObservableCollection<ImageViewModel> icons,
            MainWindowViewModel mainWindowViewModel, string header = "TreeViewIconEditor") : base(header,
            mainWindowViewModel)
        {
            ImageViewModel = imageViewModel;
            Icons = icons;

            // The icon must already have a loaded bitmap; a null BitmapImage throws when its pixel
            // size is read.
            var bitmapImage = imageViewModel.BitmapImage;
            Image = bitmapImage;
            PixelHeight = bitmapImage.PixelHeight;
            PixelWidth = bitmapImage.PixelWidth;
            // Any change on the icon, for example a new BitmapImage after Replace, marks this
            // editor changed.
            ImageViewModel.PropertyChanged += (_, _) =>
            {
                HasChanges = true;
            };
        }
        #endregion

        #region Methods

        private void ResetZoom()
        {
            Zoom = 1;
        }

        /// <summary>
        /// No property of this view model is validated; null means no error.
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            return null;
        }
        #endregion
    }
}
