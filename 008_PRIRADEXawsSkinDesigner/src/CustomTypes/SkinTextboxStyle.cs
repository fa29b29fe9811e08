/*
 * Describes a text box as a font style and a text alignment. The nested Alignment enum hides any
 * outer type of the same name inside this class, so TextAlignment and the constructor parameter
 * always use Left, Center and Right. Setters report a change only when the value differs.
 */
using System;
using System.Windows;
using static PRIRADEX.aws.SkinDesigner.Extensions.EnumExtensions;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class SkinTextboxStyle : SkinStyleBase
    {
        #region Properties

        public SkinFontStyle FontStyle
        {
            get => _fontStyle;
            // Compared by reference, so edits inside the same SkinFontStyle instance are not
            // reported here.
            set => FirePropertyChangedIfChanged(value != _fontStyle, () => _fontStyle = value, "FontStyle");
        }

        public Alignment TextAlignment
        {
            get => _textAlignment;
            set => FirePropertyChangedIfChanged(!(Equals(value, _textAlignment)), () => _textAlignment = value, "TextAlignment");
        }

        #endregion

        #region Nested Types, Enums

        /// <summary>
        /// Explicit numbers keep each member's value fixed, and the LocalizeAs keys name the
        /// display resources.
        /// </summary>
        public enum Alignment
        {
            [LocalizeAs("TextBoxTextAlignmentLeft")]
            Left = 0,

            [LocalizeAs("TextBoxTextAlignmentCenter")]
            Center = 1,

            [LocalizeAs("TextBoxTextAlignmentRight")]
            Right = 2
        }

        #endregion

        #region Constructor

        public SkinTextboxStyle(String id, SkinFontStyle fontStyle, Alignment textAlignment)
        {
            Id = id;
            _fontStyle = fontStyle;
            _textAlignment = textAlignment;
        }

        #endregion

        #region Class members

        private SkinFontStyle _fontStyle;
        private Alignment _textAlignment;

        #endregion
    }
}
