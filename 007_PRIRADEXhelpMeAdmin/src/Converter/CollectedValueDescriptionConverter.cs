/*
 * Turns a CollectedValue into a display string for one-way WPF bindings. The switch on the value's
 * Type picks the format: Active Directory and Azure Active Directory values show "localized type -
 * localized source", and every other type shows only the localized type. Anything that is not a
 * CollectedValue, null included, yields DependencyProperty.UnsetValue, so the binding falls back
 * to its fallback value. ConvertBack always throws.
 */
using System;
using System.Windows;
using System.Windows.Data;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.Converter
{
    /// <summary>
    /// A converter class that provides a more detailed, readable description of a CollectedValue instance.
    /// </summary>
    public class CollectedValueDescriptionConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter,
            System.Globalization.CultureInfo culture)
        {
            CollectedValue collectedValue = value as CollectedValue;

            if (collectedValue == null)
            {
                return DependencyProperty.UnsetValue;
            }

            switch (collectedValue.Type)
            {
                case Types.CollectedValueType.ActiveDirectory:
                    // The cast assumes Type matches the concrete class, so a value whose Type says
                    // ActiveDirectory but which is another subclass throws InvalidCastException.
                    ActiveDirectoryCollectedValue activeDirectoryCollectedValue = (ActiveDirectoryCollectedValue) collectedValue;
                    return
                        $"{activeDirectoryCollectedValue.Type.Localize()} - {activeDirectoryCollectedValue.Source.Localize()}";
                case Types.CollectedValueType.AzureActiveDirectory:
                    AzureActiveDirectoryCollectedValue azureActiveDirectoryCollectedValue = (AzureActiveDirectoryCollectedValue)collectedValue;
                    return $"{azureActiveDirectoryCollectedValue.Type.Localize()} - {azureActiveDirectoryCollectedValue.Source.Localize()}";
            }

            return collectedValue.Type.Localize();
        }

        public object ConvertBack(object value, Type targetType, object parameter,
            System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
