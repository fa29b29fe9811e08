/*
 * Multi-binding converter that localizes the first bound enum value, with an option to show a
 * separate caption when the delivery type is empty.
 */
using System;
using System.Windows;
using System.Globalization;
using System.Windows.Data;

using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Types;

using PRIRADEX.helpMe.Admin.Properties;


namespace PRIRADEX.helpMe.Admin.Converter
{
    public class EnumLocalizationConverter : IMultiValueConverter
    {
        #region Implemented Interfaces

        #region IMultiValueConverter

        public object Convert(object?[] values, Type targetType, object parameter, CultureInfo culture) {
            // Only values[0] is read and any further bound values are ignored; a null or non-enum
            // first value gives UnsetValue.
            if (!(values[0] is Enum))
                return DependencyProperty.UnsetValue;

            // Any exception from the resource lookup or localization is swallowed and turned into
            // UnsetValue.
            try {
                Enum value = (Enum)values[0];

                // A parameter whose text parses to 1, such as "1", selects the resource caption
                // for DeliveryTypes.None; other parameters use plain localization.
                if(parameter != null && int.TryParse(parameter.ToString(), out int option) && option == 1) {
                    if (value is DeliveryTypes && (DeliveryTypes)value == DeliveryTypes.None)
                        return Resources.ResourceManager.GetString("WindowDistributionProfileDeliveryTypeNullOption");

                }

                return value.Localize();
            }
            catch (Exception) {
                return DependencyProperty.UnsetValue;

            }
        }

        public object[] ConvertBack(object? value, Type[] targetTypes, object parameter, CultureInfo culture) {

            throw new NotImplementedException();
        }

        #endregion

        #endregion
    }
}
