/*
 * Turns an enum value into display text for multi-bindings. It uses the resource string named by
 * the value's LocalizeAs attribute, falls back to the value's own name, and returns UnsetValue
 * whenever it cannot produce text.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using PRIRADEX.aws.SkinDesigner.Extensions;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.Converters
{
    /// <summary>
    /// Only the first bound value is read; any further values in the multi-binding are ignored.
    /// </summary>
    public class EnumLocalizationConverter : IMultiValueConverter
    {
        public object Convert(object[] values, Type targetType, object parameter, CultureInfo culture)
        {
            // Any exception, including an empty values array or a failed attribute lookup, ends in
            // the catch below.
            try
            {
                // don't even try to do anything unless the first value is an enum
                if (!(values[0] is Enum))
                {
                    // UnsetValue tells WPF this converter produced no value, so the binding falls
                    // back to its FallbackValue or the property default.
                    return DependencyProperty.UnsetValue;
                }
                // Declared dynamic so the generic GetAttribute call is resolved at runtime against
                // the value's actual enum type.
                dynamic enumvalue = values[0];

                // Get the localization attribute of the enum
                var localizeAsAttribute = EnumExtensions.GetAttribute<EnumExtensions.LocalizeAsAttribute>(enumvalue);
                var resourceId = localizeAsAttribute?.ResourceId;

                if (resourceId != null)
                {
                    // ResourceManager.GetString returns null when no resource has this id, so a
                    // wrong id shows as empty text rather than the enum name.
                    return Resources.ResourceManager.GetString(resourceId);
                }
                else
                {
                    // item has no localization attribute.
                    return enumvalue.ToString(); 
                }
            }
            catch (Exception)
            {
                return DependencyProperty.UnsetValue;
            }
        }

        public object[] ConvertBack(object value, Type[] targetTypes, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }
    }
}
