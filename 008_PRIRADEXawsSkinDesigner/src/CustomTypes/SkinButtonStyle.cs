/*
 * Describes a button's look as a font style plus a background color and image. Each setter raises
 * a change notification only when the new value differs: Color is compared by value, while the
 * font style and image are compared with !=. The constructor writes the fields directly, so
 * building the object goes through none of the setters.
 */
using System;
using System.Windows;
using System.Windows.Media;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class SkinButtonStyle : SkinStyleBase
    {
        #region Properties

        public SkinFontStyle FontStyle
        {
            get => _fontStyle;
            set => FirePropertyChangedIfChanged(value != _fontStyle, () => _fontStyle = value, "FontStyle");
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

        #endregion

        #region Constructors

        /// <summary>
        /// The font style and image are stored as given, without copying, so later changes to them
        /// show up through this style as well.
        /// </summary>
        public SkinButtonStyle(String id, SkinFontStyle fontStyle, Color backgroundColor, ImageViewModel backgroundImage)
        {
            Id = id;
            _fontStyle = fontStyle;
            _backgroundColor = backgroundColor;
            _backgroundImage = backgroundImage;
        }

        #endregion

        #region Class members

        private SkinFontStyle _fontStyle;
        private Color _backgroundColor;
        private ImageViewModel _backgroundImage;

        #endregion
    }
}
