/*
 * Holds the footer's background settings (color, image, position and stretch), and each setter
 * tells the base class whether the new value differs. The constructor fills the fields directly,
 * so building a style raises no change notifications.
 */
using System;
using System.Windows.Media;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    /// <summary>
    /// Footer (status bar) of the fullscreen window.
    /// </summary>
    public class SkinFooterStyle : SkinStyleBase
    {
        private Color _backgroundColor;
        private ImageViewModel _backgroundImage;
        private Alignment _backgroundPosition;
        private BackgroundStretch _backgroundStretch;

        public SkinFooterStyle(String id, Color backgroundColor, ImageViewModel backgroundImage,
            Alignment backgroundPosition, BackgroundStretch backgroundStretch)
        {
            Id = id;
            _backgroundColor = backgroundColor;
            // The image may be null; nothing here requires one.
            _backgroundImage = backgroundImage;
            _backgroundPosition = backgroundPosition;
            _backgroundStretch = backgroundStretch;
        }

        public Color BackgroundColor
        {
            get => _backgroundColor;
            // Color compares by its channel values, so assigning an equal color counts as no
            // change.
            set => FirePropertyChangedIfChanged(value != _backgroundColor, () => _backgroundColor = value, "BackgroundColor");
        }

        public ImageViewModel BackgroundImage
        {
            get => _backgroundImage;
            // Compared by reference: another ImageViewModel for the same file still counts as a
            // change.
            set => FirePropertyChangedIfChanged(value != _backgroundImage, () => _backgroundImage = value, "BackgroundImage");
        }

        public Alignment BackgroundPosition
        {
            get => _backgroundPosition;
            // Equals compares the two enum values by value, so reassigning the current position
            // counts as no change.
            set => FirePropertyChangedIfChanged(!Equals(value, _backgroundPosition), () => _backgroundPosition = value, "BackgroundPosition");
        }

        public BackgroundStretch BackgroundStretch
        {
            get => _backgroundStretch;
            set => FirePropertyChangedIfChanged(!Equals(value, _backgroundStretch), () => _backgroundStretch = value, "BackgroundStretch");
        }
    }
}
