/*
 * Supplies window size and background settings to derived window styles, with setters that tell
 * the base class whether the new value differs.
 */
using System.Windows.Media;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    /// <summary>
    /// Size and background shared by the fullscreen window style and the insertion style.
    /// </summary>
    public abstract class SkinWindowStyleBase : SkinStyleBase
    {
        /// <summary>
        /// No constructor sets these, so until assigned the color has all channels zero, the image
        /// is null, and position and stretch hold TopLeft and None, the first members of their
        /// enums.
        /// </summary>
        private WindowSize _windowSize;
        private Color _backgroundColor;
        private ImageViewModel _backgroundImage;
        private Alignment _backgroundPosition;
        private BackgroundStretch _backgroundStretch;

        public WindowSize WindowSize
        {
            get => _windowSize;
            // Whether an equal size counts as unchanged depends on how WindowSize defines !=.
            set => FirePropertyChangedIfChanged(value != _windowSize, () => _windowSize = value, "WindowSize");
        }

        public Color BackgroundColor
        {
            get => _backgroundColor;
            set => FirePropertyChangedIfChanged(value != _backgroundColor, () => _backgroundColor = value, "BackgroundColor");
        }

        public ImageViewModel BackgroundImage
        {
            get => _backgroundImage;
            set => FirePropertyChangedIfChanged(value != _backgroundImage, () => _backgroundImage = value, "BackgroundImage");
        }

        public Alignment BackgroundPosition
        {
            get => _backgroundPosition;
            set => FirePropertyChangedIfChanged(!Equals(value, _backgroundPosition), () => _backgroundPosition = value, "BackgroundPosition");
        }

        public BackgroundStretch BackgroundStretch
        {
            get => _backgroundStretch;
            set => FirePropertyChangedIfChanged(!Equals(value, _backgroundStretch), () => _backgroundStretch = value, "BackgroundStretch");
        }
    }
}
