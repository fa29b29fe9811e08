using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Types;
using System;
using System.Globalization;
using System.Text;
using System.Windows;
using System.Windows.Data;

namespace PRIRADEX.helpMe.Admin.Converter {

    public class ErrorInfoConverter : IMultiValueConverter{

        /// <summary>
        /// Only the first bound value is read; it must be an ErrorInfo, otherwise UnsetValue is
        /// returned.
        /// </summary>
        public object Convert(object?[] values, Type targetType, object parameter, CultureInfo culture) {

            if (!(values[0] is ErrorInfo))
                return DependencyProperty.UnsetValue;

            ErrorInfo value = (ErrorInfo)values[0];

            // ErrorMessage is tried as a resource key first and used as literal text if no
            // resource exists.
            string message = Resources.ResourceManager.GetString(value.ErrorMessage) ?? value.ErrorMessage;

            if(value.Parameters is not null)
                foreach (string errorMessageParameter in value.Parameters) {
                    string localizedParameter = Resources.ResourceManager.GetString(errorMessageParameter);
                    // Each pass formats the result of the previous one, so every parameter fills
                    // {0} in turn; a message without {0} is left unchanged by its pass.
                    message = string.Format(message, localizedParameter ?? errorMessageParameter);
                }

            return message;
        }

        public object?[] ConvertBack(object value, Type[] targetTypes, object parameter, CultureInfo culture) {
            throw new NotImplementedException();
        }
    }
}
