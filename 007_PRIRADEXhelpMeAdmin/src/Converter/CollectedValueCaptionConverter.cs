/*
 * Turns a collected value into the caption a WPF binding displays, choosing the text by the
 * value's Type tag and casting to the matching subclass.
 */
using System;
using System.Windows;
using System.Globalization;
using System.Windows.Data;

using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.Extensions;


namespace PRIRADEX.helpMe.Admin.Converter
{
    public class CollectedValueCaptionConverter : IValueConverter
    {
        #region Implemented Interfaces

        #region IValueConverter

        public object? Convert(object? value, Type targetType, object? parameter, CultureInfo culture) {

            // Anything that is not a CollectedValue, including null, yields UnsetValue, so the
            // binding falls back to its fallback or default value.
            if (!(value is CollectedValue collectedValue))
                return DependencyProperty.UnsetValue;

            // Each cast assumes the Type tag matches the runtime class; a mismatch throws
            // InvalidCastException.
            switch(collectedValue.Type) {
                case CollectedValueType.Local:
                    return ((LocalCollectedValue)collectedValue).Value.Localize();
                case CollectedValueType.ActiveDirectory:
                    return ((ActiveDirectoryCollectedValue)collectedValue).DisplayName;
                case CollectedValueType.AzureActiveDirectory:
                    return ((AzureActiveDirectoryCollectedValue)collectedValue).DisplayName;
                case CollectedValueType.Static:
                    return ((StaticCollectedValue)collectedValue).Value;
                default:
                    // A Type with no case here throws, with the unhandled member's name as the
                    // message.
                    throw new NotImplementedException(collectedValue.Type.ToString());
            }
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) {
            
            throw new NotImplementedException();
        }

        #endregion

        #endregion
    }
}
