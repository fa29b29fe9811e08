/*
 * Maps a font family name to one of the system's installed font families so a bound name can drive
 * a WPF FontFamily property.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Data;
using System.Windows.Media;

namespace PRIRADEX.aws.SkinDesigner.Converters
{
    public class FontFamilyConverter : IValueConverter
    {
        //*******************************************************************************************************
        #region Converter Methods

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Pattern matching also filters out non-string values, which fall through to the
            // default below like null and empty strings.
            if (value is string fontFamily && !string.IsNullOrEmpty(fontFamily))
            {
                // String.Equals here is ordinal and case-sensitive, so "arial" does not match
                // "Arial" and the result is null when nothing matches.
                return Fonts.SystemFontFamilies.FirstOrDefault(font => font.Source.Equals(fontFamily));
            }
            // The default is the first family in the system enumeration, so which font appears
            // depends on the machine.
            return Fonts.SystemFontFamilies.FirstOrDefault();
        }
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }

        #endregion
        //*******************************************************************************************************
    }
}
