/*
 * Builds the display text for an ErrorInfo by treating its ErrorMessage and each parameter as
 * resource keys, using the raw text when a key has no entry, then formatting the parameters into
 * the message.
 */
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Types;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Windows;
using System.Windows.Data;

namespace PRIRADEX.helpMe.Admin.Converter {

    public class ErrorInfoConverter : IMultiValueConverter{

        public object Convert(object?[] values, Type targetType, object parameter, CultureInfo culture) {

            // Only the first bound value is used; anything other than an ErrorInfo gives
            // UnsetValue.
            if (!(values[0] is ErrorInfo))
                return DependencyProperty.UnsetValue;

            ErrorInfo value = (ErrorInfo)values[0];

            string message = Resources.ResourceManager.GetString(value.ErrorMessage) ?? value.ErrorMessage;

            // Without parameters the message is returned unformatted, so literal braces stay as
            // they are; with parameters, a placeholder index beyond the parameter count makes
            // string.Format throw FormatException.
            if(value.Parameters is not null) {
                List<object> localizedParameters = new List<object>();
                foreach (string errorMessageParameter in value.Parameters) {
                    string localizedParameter = Resources.ResourceManager.GetString(errorMessageParameter);
                    localizedParameters.Add(localizedParameter ?? errorMessageParameter);
                }
                // One pass fills {0}, {1}, ... with the parameters in their order.
                message = string.Format(message, localizedParameters.ToArray());
            }

            return message;
        }

        public object?[] ConvertBack(object value, Type[] targetTypes, object parameter, CultureInfo culture) {
            throw new NotImplementedException();
        }
    }
}
