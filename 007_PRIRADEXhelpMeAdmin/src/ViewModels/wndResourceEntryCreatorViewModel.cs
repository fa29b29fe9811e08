/*
 * Builds an XML resource entry from a key and a value as they are typed. Each change to either
 * field validates, and when the key is present, the markup of a string element with an id
 * attribute is placed in ResourceString. Errors are kept in a per-property dictionary and reported
 * through INotifyDataErrorInfo; the only rule is that ResourceKey is mandatory.
 */
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndResourceEntryCreatorViewModel : BaseNotifyProperty, INotifyDataErrorInfo
    {
        private string _resourceKey;
        private string _resourceValue;
        private string _resourceString;

        public string ResourceKey
        {
            get => _resourceKey;
            set => NotifyIf(
                _resourceKey != value,
                () =>
                {
                    _resourceKey = value;
                    UpdateResourceString();
                });
        }

        public string ResourceValue
        {
            get => _resourceValue;
            set => NotifyIf(
                _resourceValue != value,
                () =>
                {
                    _resourceValue = value;
                    UpdateResourceString();
                });
        }

        public string ResourceString
        {
            get => _resourceString;
            set => NotifyIf(
                _resourceString != value, 
                () => 
                { 
                    _resourceString = value; 
                });
        }


        // Interface INotifyDataErrorInfo

        private readonly Dictionary<string, List<ErrorInfo>> _errorsByPropertyName = new Dictionary<string, List<ErrorInfo>>();

        /// <summary>
        /// Properties with no recorded error return null rather than an empty list.
        /// </summary>
        public IEnumerable GetErrors(string propertyName)
        {
            if (!_errorsByPropertyName.ContainsKey(propertyName))
                return null;

            return _errorsByPropertyName[propertyName];
        }

        /// <summary>
        /// True while any property has an entry; entries are created only when an error is added,
        /// so an empty list never stays behind.
        /// </summary>
        public bool HasErrors => _errorsByPropertyName.Any();

        public event System.EventHandler<DataErrorsChangedEventArgs> ErrorsChanged;

        /// <summary>
        /// Clears all errors and raises ErrorsChanged for each property that had one, so bindings
        /// drop stale messages before the check re-adds any.
        /// </summary>
        public void Validate()
        {
            var oldKeys = _errorsByPropertyName.Keys.ToList();
            _errorsByPropertyName.Clear();

            foreach (var oldKey in oldKeys)
            {
                OnErrorsChanged(oldKey);
            }

            if (string.IsNullOrWhiteSpace(ResourceKey))
            {
                AddError(nameof(ResourceKey), Resources.ErrorMessageMandatoryField);
            }
        }

        private void AddError(string propertyName, string errorText)
        {
            if (!_errorsByPropertyName.ContainsKey(propertyName))
                _errorsByPropertyName[propertyName] = new List<ErrorInfo>();

            _errorsByPropertyName[propertyName].Add(new ErrorInfo { ErrorMessage = errorText });
            OnErrorsChanged(propertyName);
        }

        private void OnErrorsChanged(string propertyName)
        {
            ErrorsChanged?.Invoke(this, new DataErrorsChangedEventArgs(propertyName));
        }


        // Private methods

        private void UpdateResourceString()
        {
            // only validate if something actually changed
            if (string.IsNullOrEmpty(ResourceKey) && string.IsNullOrEmpty(ResourceValue)) 
                return;

            // When only the key is blank, validation fails and ResourceString keeps its last
            // generated text.
            Validate();

            // exit here if there are still errors
            if (HasErrors) 
                return;

            // create a new element for the desired resource string
            var newElement = new XElement("string");
            newElement.SetAttributeValue("id", ResourceKey);

            var sb = new StringBuilder();
            // add a NewLine before the first value character if there is not already one
            if (ResourceValue?.StartsWith(System.Environment.NewLine) != true)
            {
                // The surrounding newlines put the value on its own lines between the tags; a null
                // value gets both, leaving content of just two newlines.
                sb.Append(System.Environment.NewLine);
            }

            sb.Append(ResourceValue);

            // add a NewLine behind the last value character if there is not already one
            if (ResourceValue?.EndsWith(System.Environment.NewLine) != true)
            {
                sb.Append(System.Environment.NewLine);
            }
            newElement.Value = sb.ToString();

            // Example: key "Title" and value "Hi" give <string id="Title">, then Hi on its own
            // line, then </string>. Characters such as & and < in the key or value come out
            // escaped by XElement.
            ResourceString = newElement.ToString(SaveOptions.None);
        }
    }
}
