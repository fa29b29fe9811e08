/*
 * Describes a window that is inserted onto the screen. The window size and background settings
 * come from SkinWindowStyleBase, and this class adds the screen alignment, the entry animation
 * with its duration, the border color and thickness, and a docking flag. The setters raise a
 * change notification only when the value differs: Equals compares enums and integers by value,
 * and != compares the Color. The constructor sets the inherited values and Alignment through their
 * property setters, and writes the other values to their fields directly.
 */
using System;
using System.Windows.Media;
using static PRIRADEX.aws.SkinDesigner.Extensions.EnumExtensions;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class SkinInsertionStyle : SkinWindowStyleBase
    {
        #region Properties

        public InsertionAlignment Alignment
        {
            get => _alignment;
            // Equals boxes both enum values, so the comparison is by value and not by reference.
            set => FirePropertyChangedIfChanged(!(Equals(value, _alignment)), () => _alignment = value, "Alignment");
        }

        public AnimationType Animation
        {
            get => _animation;
            set => FirePropertyChangedIfChanged(!(Equals(value, _animation)), () => _animation = value, "Animation");
        }

        public Int32 AnimationDuration
        {
            get => _animationDuration;
            // No unit or range is enforced, so any int, including zero or a negative number, is
            // stored.
            set => FirePropertyChangedIfChanged(!(Equals(value, _animationDuration)), () => _animationDuration = value, "AnimationDuration");
        }

        /// <summary>
        /// Farbe der Linie um das Insertion Window
        /// </summary>
        public Color BorderColor
        {
            get => _borderColor;
            set => FirePropertyChangedIfChanged(value != _borderColor, () => _borderColor = value, "BorderColor");
        }

        /// <summary>
        /// Umrandung in Pixel um das Insertion Window
        /// </summary>
        public Int32 BorderThickness
        {
            get => _borderThickness;
            set => FirePropertyChangedIfChanged(!(Equals(value, _borderThickness)), () => _borderThickness = value, "BorderThickness");
        }

        public Boolean IsDocked
        {
            get => _isDocked;
            set => FirePropertyChangedIfChanged(!(Equals(value, _isDocked)), () => _isDocked = value, "IsDocked");
        }

        #endregion

        #region Nested Types, Enums

        /// <summary>
        /// Each member has an explicit number, so reordering the members does not change their
        /// values. The LocalizeAs key names the resource used to display each member.
        /// </summary>
        public enum InsertionAlignment
        {
            [LocalizeAs("InsertionAlignmentBottomRight")]
            BottomRight = 0,

            [LocalizeAs("InsertionAlignmentBottomCenter")]
            BottomCenter = 1,

            [LocalizeAs("InsertionAlignmentBottomLeft")]
            BottomLeft = 2,

            [LocalizeAs("InsertionAlignmentTopRight")]
            TopRight = 3,

            [LocalizeAs("InsertionAlignmentTopCenter")]
            TopCenter = 4,

            [LocalizeAs("InsertionAlignmentTopLeft")]
            TopLeft = 5,
        }

        /// <summary>
        /// Two entry effects; the numbers are fixed explicitly, and each has a LocalizeAs display
        /// key.
        /// </summary>
        public enum AnimationType
        {
            [LocalizeAs("InsertionAnimationTypeRollIn")]
            RollIn = 0,

            [LocalizeAs("InsertionAnimationTypeFadeIn")]
            FadeIn = 1,
        }

        #endregion

        #region Constructors

        public SkinInsertionStyle(String id, WindowSize windowSize, InsertionAlignment alignment, ImageViewModel backgroundImage, Color backgroundColor,
            AnimationType animation, int animationDuration, Color borderColor, int borderThickness, BackgroundStretch backgroundStretch,
            Alignment backgroundPosition, bool isDocked)
        {
            this.Id = id;
            this.WindowSize = windowSize;
            // Goes through the setter, unlike the values below. Because the field starts at
            // BottomRight (0), passing BottomRight is not treated as a change.
            this.Alignment = alignment;
            this.BackgroundImage = backgroundImage;
            this.BackgroundColor = backgroundColor;
            this.BackgroundStretch = backgroundStretch;
            this.BackgroundPosition = backgroundPosition;
            // The remaining values are written straight to the fields, so no change notification
            // is raised for them during construction.
            _animation = animation;
            _animationDuration = animationDuration;
            _borderColor = borderColor;
            _borderThickness = borderThickness;
            _isDocked = isDocked;
        }

        #endregion

        #region Class members

        private InsertionAlignment _alignment;
        private AnimationType _animation;
        private int _animationDuration = 400;
        private Color _borderColor;
        private int _borderThickness;
        private bool _isDocked;

        #endregion
    }
}
