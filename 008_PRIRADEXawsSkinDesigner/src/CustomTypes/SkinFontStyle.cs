/*
 * Describes a font as a family name, an integer size, bold, italic and underline flags and a
 * color, identified by the Id from SkinStyleBase. Every setter compares the new value with the
 * field and hands the assignment to FirePropertyChangedIfChanged under the property's name, which
 * lets bound editors follow each change. The constructor fills the fields directly instead of
 * going through the setters.
 */
using System;
using System.Windows;
using System.Windows.Media;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class SkinFontStyle : SkinStyleBase
    {
        #region Properties

        public String FontFamily
        {
            get => _fontFamily;
            // String != compares contents, so assigning an equal family name from another string
            // instance does not count as a change.
            set => FirePropertyChangedIfChanged(value != _fontFamily, () => _fontFamily = value, "FontFamily");
        }

        public Int32 FontSize
        {
            get => _fontSize;
            // No range check is made, so zero or negative sizes are stored unchanged.
            set => FirePropertyChangedIfChanged(value != _fontSize, () => _fontSize = value, "FontSize");
        }

        public Boolean IsBold
        {
            get => _isBold;
            set => FirePropertyChangedIfChanged(value != _isBold, () => _isBold = value, "IsBold");
        }

        public Boolean IsItalic
        {
            get => _isItalic;
            set => FirePropertyChangedIfChanged(value != _isItalic, () => _isItalic = value, "IsItalic");
        }

        public Boolean IsUnderlined
        {
            get => _isUnderlined;
            set => FirePropertyChangedIfChanged(value != _isUnderlined, () => _isUnderlined = value, "IsUnderlined");
        }

        public Color Color
        {
            get => _color;
            set => FirePropertyChangedIfChanged(value != _color, () => _color = value, "Color");
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Takes every value up front, so a complete font description exists from construction on
        /// and no property is left at its default.
        /// </summary>
        public SkinFontStyle(String id, String fontFamily, Int32 fontSize, Boolean isBold, Boolean isItalic, Boolean isUnderlined, Color color)
        {
            Id = id;
            _fontFamily = fontFamily;
            _fontSize = fontSize;
            _isBold = isBold;
            _isItalic = isItalic;
            _isUnderlined = isUnderlined;
            _color = color;
        }

        #endregion

        #region Class members

        private String _fontFamily;
        private Int32 _fontSize;
        private Boolean _isBold;
        private Boolean _isItalic;
        private Boolean _isUnderlined;
        private Color _color;

        #endregion
    }
}
