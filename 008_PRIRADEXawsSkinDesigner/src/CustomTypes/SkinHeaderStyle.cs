/*
 * Describes a window header: its height, a background color and image with position and stretch
 * settings, and two nested button styles, one for the selected tab and one for the unselected
 * tabs. The setters raise change notifications under their property names, and only for values
 * that differ from the stored ones. The constructor fills all fields directly, which builds the
 * style without going through the setters.
 */
using System;
using System.Windows;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class SkinHeaderStyle : SkinStyleBase
    {
        #region Properties

        public Alignment BackgroundPosition
        {
            get => _backgroundPosition;
            // Equals(object, object) boxes both enum values and compares them by value, so
            // reassigning the current position is not reported as a change.
            set => FirePropertyChangedIfChanged(!(Equals(value, _backgroundPosition)), () => _backgroundPosition = value, "BackgroundPosition");
        }

        public BackgroundStretch BackgroundStretch
        {
            get => _backgroundStretch;
            set => FirePropertyChangedIfChanged(!(Equals(value, _backgroundStretch)), () => _backgroundStretch = value, "BackgroundStretch");
        }

        public Int32 Height
        {
            get => _height;
            // Height is stored as given, with no lower or upper bound.
            set => FirePropertyChangedIfChanged(!(Equals(value, _height)), () => _height = value, "Height");
        }

        public System.Windows.Media.Color BackgroundColor
        {
            get => _backgroundColor;
            set => FirePropertyChangedIfChanged(value != _backgroundColor, () => _backgroundColor = value, "BackgroundColor");
        }

        public ImageViewModel BackgroundImage
        {
            get => _backgroundImage;
            set => FirePropertyChangedIfChanged(value != _backgroundImage, () => _backgroundImage = value, "BackgroundImage");
        }

        /// <summary>
        /// The property name SelectedTab differs from the field name _selectedTabButtonStyle; the
        /// string passed to the notification must match the property name, or bindings will miss
        /// the update.
        /// </summary>
        public SkinButtonStyle SelectedTab
        {
            get => _selectedTabButtonStyle;
            set => FirePropertyChangedIfChanged(value != _selectedTabButtonStyle, () => _selectedTabButtonStyle = value, "SelectedTab");
        }

        /// <summary>
        /// The two tab styles are separate references, so the same SkinButtonStyle instance may
        /// serve both, and editing it then changes both tabs.
        /// </summary>
        public SkinButtonStyle UnselectedTab
        {
            get => _unselectedTabButtonStyle;
            set => FirePropertyChangedIfChanged(value != _unselectedTabButtonStyle, () => _unselectedTabButtonStyle = value, "UnselectedTab");
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Nested styles are kept by reference, not copied, so the caller's instances become part
        /// of this header.
        /// </summary>
        public SkinHeaderStyle(String id, Int32 height, System.Windows.Media.Color backgroundColor, ImageViewModel backgroundImage,
            Alignment backgroundPosition, BackgroundStretch backgroundStretch,
            SkinButtonStyle selectedTabButtonStyle, SkinButtonStyle unselectedTabButtonStyle)
        {
            Id = id;
            _height = height;
            _backgroundColor = backgroundColor;
            _backgroundImage = backgroundImage;
            _backgroundPosition = backgroundPosition;
            _backgroundStretch = backgroundStretch;
            _selectedTabButtonStyle = selectedTabButtonStyle;
            _unselectedTabButtonStyle = unselectedTabButtonStyle;
        }

        #endregion

        #region Class members

        private Alignment _backgroundPosition;
        private BackgroundStretch _backgroundStretch;
        private Int32 _height;
        private System.Windows.Media.Color _backgroundColor;
        private ImageViewModel _backgroundImage;
        private SkinButtonStyle _selectedTabButtonStyle;
        private SkinButtonStyle _unselectedTabButtonStyle;

        #endregion
    }
}
