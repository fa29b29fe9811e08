using System;
using System.Windows.Media.Imaging;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.Helper;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    /// <summary>
    /// An image or icon of the skin: its id, the file in the working folder and its bitmap.
    /// </summary>
    public class ImageViewModel : PropertyChangedBase
    {
        private String _key;
        private String _imagePath;
        private String _fileName;
        private BitmapImage _bitmapImage;

        public ImageViewModel(String key, String imagePath, String fileName)
        {
            _key = key;
            _imagePath = imagePath;
            _fileName = fileName;
        }

        public String Key
        {
            get => _key;
            set => FirePropertyChangedIfChanged(value != _key, () => _key = value, "Key");
        }

        public String ImagePath
        {
            get => _imagePath;
            set => FirePropertyChangedIfChanged(value != _imagePath, () => { _imagePath = value; _bitmapImage = null; }, "ImagePath");
        }

        public String FileName
        {
            get => _fileName;
            set => FirePropertyChangedIfChanged(value != _fileName, () => _fileName = value, "FileName");
        }

        /// <summary>
        /// Read from <see cref="ImagePath"/> on first use; set again after the file was replaced.
        /// </summary>
        public BitmapImage BitmapImage
        {
            get => _bitmapImage ??= BitmapImageHelper.GenerateBitmapImage(_imagePath);
            set => FirePropertyChangedIfChanged(value != _bitmapImage, () => _bitmapImage = value, "BitmapImage");
        }

        public double HeightRatio => BitmapImage == null ? 0 : (double)BitmapImage.PixelHeight / BitmapImage.PixelWidth;

        public double WidthRatio => BitmapImage == null ? 0 : (double)BitmapImage.PixelWidth / BitmapImage.PixelHeight;
    }
}
