/*
 * Describes a main window: the size and background settings inherited from SkinWindowStyleBase,
 * plus a header style, a window alignment, a border flag, a resize flag and a footer style. The
 * setters report a change only when the value differs, using Equals for the alignment and flags
 * and != for the nested styles. The constructor sets the inherited values through their property
 * setters and writes this class's own fields directly.
 */
using System;
using System.Windows;
using System.Windows.Media;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class SkinWindowStyle : SkinWindowStyleBase
    {
        #region Properties

        public SkinHeaderStyle HeaderStyle
        {
            get => _headerStyle;
            set => FirePropertyChangedIfChanged(value != _headerStyle, () => _headerStyle = value, "HeaderStyle");
        }

        /// <summary>
        /// Inside this class, Alignment is both the property name and its type; C# resolves the
        /// type name here, so the declaration compiles.
        /// </summary>
        public Alignment Alignment
        {
            get => _alignment;
            set => FirePropertyChangedIfChanged(!(Equals(value, _alignment)), () => _alignment = value, "Alignment");
        }

        public Boolean ShowWindowBorder
        {
            get => _showWindowBorder;
            // Defaults to true from its initializer, but the constructor always overwrites it with
            // the showWindowBorder argument.
            set => FirePropertyChangedIfChanged(!(Equals(value, _showWindowBorder)), () => _showWindowBorder = value, "ShowWindowBorder");
        }

        public Boolean IsResizable
        {
            get => _isResizable;
            set => FirePropertyChangedIfChanged(!(Equals(value, _isResizable)), () => _isResizable = value, "IsResizable");
        }

        public SkinFooterStyle Footer
        {
            get => _footer;
            set => FirePropertyChangedIfChanged(value != _footer, () => _footer = value, "Footer");
        }

        #endregion

        #region Constructors

        /// <summary>
        /// The same Alignment type serves both for placing the window and for positioning its
        /// background image; the two arguments are independent.
        /// </summary>
        public SkinWindowStyle(String id, WindowSize windowSize, SkinHeaderStyle headerStyle, Alignment alignment,
            ImageViewModel backgroundImage, Color backgroundColor,
            Alignment backgroundPosition, BackgroundStretch backgroundStretch,
            Boolean showWindowBorder, Boolean isResizable, SkinFooterStyle footer)
        {
            Id = id;
            this.WindowSize = windowSize;
            this.BackgroundImage = backgroundImage;
            this.BackgroundColor = backgroundColor;
            this.BackgroundPosition = backgroundPosition;
            this.BackgroundStretch = backgroundStretch;
            // Nested header and footer styles are stored by reference, so the caller's instances
            // stay linked to this window style.
            _headerStyle = headerStyle;
            _alignment = alignment;
            _showWindowBorder = showWindowBorder;
            _isResizable = isResizable;
            _footer = footer;
        }

        #endregion

        #region Class members

        private SkinHeaderStyle _headerStyle;
        private Alignment _alignment;
        private Boolean _showWindowBorder = true;
        private Boolean _isResizable;
        private SkinFooterStyle _footer;

        #endregion
    }
}
