/*
 * Keeps a WPF Color and its "#RRGGBB" text in step in both directions. Setting Color rewrites the
 * hex text. Setting the text validates it and, only when valid, parses it back into Color. The
 * loop stops once parsing gives back the current color, because the Color setter does nothing for
 * an equal value. The text carries no alpha, so a color with alpha below FF is replaced by its
 * opaque form after one round trip.
 */
using System;
using System.Windows.Media;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels
{
    public class ColorPickerViewModel : PropertyChangedNotifyBase
    {
        #region Fields

        private string _colorHexString;
        private Color _color;

        #endregion Fields

        #region Constructor

        public ColorPickerViewModel(Color color)
        {
            Color = color;
            // This line is needed because the Color setter skips its work when color equals the
            // field's default value. For opaque red, ToString gives "#FFFF0000"; removing three
            // characters leaves "FF0000", which becomes "#FF0000".
            ColorHexString = "#" + color.ToString().Remove(0, 3);
        }

        #endregion Constructor

        #region Properties

        public string ColorHexString
        {
            get => _colorHexString;
            // Passing true makes every assignment validate and notify, even when the same text is
            // set again.
            set => FirePropertyChangedIfChanged(true, () =>
            {
                _colorHexString = value;

                Validate(nameof(ColorHexString));
                if (!HasErrors)
                {
                    Color = (Color)ColorConverter.ConvertFromString(_colorHexString);
                }
            }, nameof(ColorHexString));
        }
        
        public Color Color 
        { 
            get => _color;
            set => FirePropertyChangedIfChanged(value != _color, () => 
            {
                _color = value;
                ColorHexString = "#" + value.ToString().Remove(0, 3);
            }, nameof(Color));
        }

        #endregion Properties

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo returnValue = null;
            if (propName == nameof(ColorHexString))
            {
                // Only the seven-character "#RRGGBB" form passes, so shorter or alpha-bearing
                // forms are rejected here even if ColorConverter would accept them.
                if (ColorHexString.Length != 7 || !ColorHexString.StartsWith("#"))
                {
                    returnValue = new ErrorInfo { ErrorMessage = Resources.ValidationInvalidValue };
                }
                else
                {
                    try
                    {
                        // The parse only checks that the converter accepts the text. For example,
                        // "#GG0000" passes the length check but throws here.
                        var c = (Color) ColorConverter.ConvertFromString(_colorHexString);
                    }
                    catch (Exception)
                    {
                        returnValue = new ErrorInfo { ErrorMessage = Resources.ValidationInvalidValue };
                    }
                }
            }
            return returnValue;
        }
    }
}
