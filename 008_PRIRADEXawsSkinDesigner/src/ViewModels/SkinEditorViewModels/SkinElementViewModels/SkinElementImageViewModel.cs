/*
 * Holds an image element's image, image style and two aspect ratios. Whenever
 * IsProportionalResizeEnabled becomes true, the ratios are captured from the current Height and
 * Width. Both constructors enable it last, so the ratios reflect the size the element starts with.
 */
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Skin.Content;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels
{
    public class SkinElementImageViewModel : SkinElementViewModel
    {
        private ImageViewModel _image;
        private SkinImageStyle _style;
        private double _heightRatio;
        private double _widthRatio;
        private bool _isProportionalResizeEnabled;

        public ImageViewModel Image
        {
            get => _image;
            set => FirePropertyChangedIfChanged(value != _image, () => _image = value);
        }

        public SkinImageStyle Style
        {
            get => _style;
            set => FirePropertyChangedIfChanged(value != _style, () => _style = value);
        }

        public double HeightRatio
        {
            get => _heightRatio;
            set => FirePropertyChangedIfChanged(value != _heightRatio, () => _heightRatio = value);
        }

        public double WidthRatio
        {
            get => _widthRatio;
            set => FirePropertyChangedIfChanged(value != _widthRatio, () => _widthRatio = value);
        }

        public bool IsProportionalResizeEnabled
        {
            get => _isProportionalResizeEnabled;
            set => FirePropertyChangedIfChanged(value != _isProportionalResizeEnabled, () =>
            {
                _isProportionalResizeEnabled = value;
                // Turning proportional resize off keeps the last ratios unchanged.
                if (!_isProportionalResizeEnabled)
                {
                    return;
                }

                // Example: Height 200 and Width 100 give a HeightRatio of 2 and a WidthRatio of
                // 0.5. These are doubles, so a zero Width makes HeightRatio infinity instead of
                // throwing, and a 0 by 0 size gives NaN.
                HeightRatio = Height / Width;
                WidthRatio = Width / Height;
            });
        }

        public SkinElementImageViewModel(SkinElementImage imageElement) : base(imageElement)
        {
            Style = imageElement.Style;
            Image = imageElement.ImageView;
            // The base constructor has already copied the element's size, so the ratios come from
            // the loaded element.
            IsProportionalResizeEnabled = true;
        }

        public SkinElementImageViewModel(ImageViewModel image, SkinImageStyle skinImageStyle)
        {
            Image = image;
            Style = skinImageStyle;
            // The parameterless base sets the size to 100 by 100, so both ratios start at 1.
            IsProportionalResizeEnabled = true;
        }
    }
}
