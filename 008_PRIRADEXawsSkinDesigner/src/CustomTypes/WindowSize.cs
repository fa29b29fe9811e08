/*
 * Holds a window's height and width and the share of the display the window takes in each
 * direction. The Height setter also recomputes EditableHeight through
 * GlobalHelper.GetEditableHeight, using the template type fixed at construction. EditableHeight
 * has no notification of its own, so it changes only together with a "Height" notification.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.Helper;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class WindowSize : PropertyChangedBase
    {
        #region Properties

        public int Height
        {
            get => _height;
            set => FirePropertyChangedIfChanged(value != _height, () =>
            {
                _height = value;
                // EditableHeight is derived from the new height and the stored template type, so
                // it always follows the latest Height set through this property.
                EditableHeight = GlobalHelper.GetEditableHeight(value, _remarkTemplateType);
            }, "Height");
        }
        public int EditableHeight { get; private set; }

        public int Width
        {
            get => _width;
            set => FirePropertyChangedIfChanged(value != _width, () => _width = value, "Width");
        }

        public int PercentualDisplayHeight
        {
            get => _percentualDisplayHeight;
            set => FirePropertyChangedIfChanged(value != _percentualDisplayHeight, () => _percentualDisplayHeight = value, "PercentualDisplayHeight");
        }

        public int PercentualDisplayWidth
        {
            get => _percentualDisplayWidth;
            set => FirePropertyChangedIfChanged(value != _percentualDisplayWidth, () => _percentualDisplayWidth = value, "PercentualDisplayWidth");
        }
        #endregion

        #region Constructors

        public WindowSize(int height, int width, int percentualDisplayHeight, int percentualDisplayWidth, RemarkTemplateType remarkTemplateType)
        {
            _remarkTemplateType = remarkTemplateType;
            // Must come after _remarkTemplateType is assigned, because the setter's calculation
            // reads it. With a height of 0 the changed-check sees no difference from the field's
            // initial 0, so EditableHeight stays 0 and GetEditableHeight is not called.
            Height = height;
            // Unlike Height, these values go straight to their fields, since nothing is derived
            // from them.
            _width = width;
            _percentualDisplayHeight = percentualDisplayHeight;
            _percentualDisplayWidth = percentualDisplayWidth;
        }

        #endregion

        #region Class members

        /// <summary>
        /// Readonly: it is fixed for the object's life, so every later EditableHeight calculation
        /// uses the template type given at construction.
        /// </summary>
        private readonly RemarkTemplateType _remarkTemplateType;
        private int _height;
        private int _width;
        private int _percentualDisplayHeight;
        private int _percentualDisplayWidth;

        #endregion
    }
}
