/*
 * Converts a button style object into the WPF brush used to paint a button background. A style
 * with a usable background image becomes a stretched image brush; otherwise its background color
 * is turned into a solid brush.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Media;
using PRIRADEX.aws.SkinDesigner.CustomTypes;

namespace PRIRADEX.aws.SkinDesigner.Converters
{
    public class ButtonStyleToBackgroundConverter : IValueConverter
    {
        //*******************************************************************************************************
        #region Converter methods

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // A null value is rejected with an exception instead of falling back to a default
            // brush, so a binding that delivers null fails loudly.
            if (value == null)
                throw new Exception($"{nameof(ButtonStyleToBackgroundConverter)} value is null");

            // A direct cast, so any value that is not a SkinButtonStyle throws
            // InvalidCastException.
            var buttonStyle = (SkinButtonStyle)value;
            var brushConverter = new BrushConverter();

            // The image branch runs only when an image object exists and its path is non-empty; a
            // missing image object or a null or empty path both fall back to the color.
            if (buttonStyle.BackgroundImage == null || string.IsNullOrEmpty(buttonStyle.BackgroundImage.ImagePath))
            {
                // The color's string form is parsed by BrushConverter, so it must produce text
                // that BrushConverter accepts, such as a color name or a hex value.
                return (Brush)brushConverter.ConvertFromString(buttonStyle.BackgroundColor.ToString());
            }
            else
            {
                // Stretch.Fill scales the bitmap to the button's full size without keeping its
                // aspect ratio, and the alignment anchors it to the top-left corner.
                return new ImageBrush(buttonStyle.BackgroundImage.BitmapImage)
                {
                    Stretch = Stretch.Fill,
                    AlignmentX = AlignmentX.Left,
                    AlignmentY = AlignmentY.Top
                };
            }
        }
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }

        #endregion
        //*******************************************************************************************************
    }
}
