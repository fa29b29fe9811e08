/*
 * Describes a text label by reference to a SkinFontStyle, a text alignment and two flags: one for
 * showing line breaks and one for showing a tooltip when the text overflows. The setters report a
 * change only when the value differs: the font style is compared with !=, and the alignment and
 * flags with Equals. The constructor sets all four values directly on the fields.
 */
using System;
using System.Windows;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class SkinLabelStyle : SkinStyleBase
    {
        #region Properties

        public SkinFontStyle FontStyle
        {
            get => _fontStyle;
            // Compared by reference, so changing a property inside the shared SkinFontStyle does
            // not raise FontStyle here.
            set => FirePropertyChangedIfChanged(value != _fontStyle, () => _fontStyle = value, "FontStyle");
        }

        public Alignment TextAlignment
        {
            get => _textAlignment;
            set => FirePropertyChangedIfChanged(!(Equals(value, _textAlignment)), () => _textAlignment = value, "TextAlignment");
        }

        public Boolean ShowLineBreaks
        {
            get => _showLineBreaks;
            set => FirePropertyChangedIfChanged(!(Equals(value, _showLineBreaks)), () => _showLineBreaks = value, "ShowLineBreaks");
        }

        public Boolean ShowOverflowTooltip
        {
            get => _showOverflowTooltip;
            set => FirePropertyChangedIfChanged(!(Equals(value, _showOverflowTooltip)), () => _showOverflowTooltip = value, "ShowOverflowTooltip");
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Every value is supplied here, so the true initializers on the two flag fields always get
        /// overwritten by the constructor arguments.
        /// </summary>
        public SkinLabelStyle(String id, SkinFontStyle fontStyle, Alignment textAlignment, Boolean showLineBreaks, Boolean showOverflowTooltip)
        {
            Id = id;
            _fontStyle = fontStyle;
            _textAlignment = textAlignment;
            _showLineBreaks = showLineBreaks;
            _showOverflowTooltip = showOverflowTooltip;
        }

        #endregion

        #region Class members

        private SkinFontStyle _fontStyle;
        private Alignment _textAlignment;
        private Boolean _showLineBreaks = true;
        private Boolean _showOverflowTooltip = true;

        #endregion
    }
}
