/*
 * Base for the form elements of a support case, with an id, caption, default value, description
 * and validators. Subclasses fix the element Type and implement Clone. The ShouldSerialize methods
 * follow Json.NET's convention, so empty optional values are left out of the serialized JSON.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PRIRADEX.helpMe.Admin.Types;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel
{
    public abstract class BaseHtmlItem : BaseNotifyProperty, ICloneable
    {
        private string _id;
        private string _caption;
        private string _defaultValue;
        private HashSet<Validator> _validators;
        private string _description;

        /// <summary>
        /// Json.NET writes the element type as its enum name instead of its number.
        /// </summary>
        [JsonConverter(typeof(StringEnumConverter))]
        public abstract HtmlElementType Type { get; }

        public abstract object Clone();

        public string Id
        {
            get => _id;
            set => NotifyIf(_id != value, () => { _id = value; });
        }

        public string Caption
        {
            get => _caption;
            set => NotifyIf(_caption != value, () => { _caption = value; });
        }

        public string DefaultValue
        {
            get => _defaultValue;
            set => NotifyIf(_defaultValue != value, () => { _defaultValue = value; });
        }
        public HashSet<Validator> Validators
        {
            get => _validators;
            // The comparison is by reference. Adding to or removing from the existing set does not
            // raise a notification; only assigning a different set does.
            set => NotifyIf(_validators != value, () => { _validators = value; });
        }

        public string Description
        {
            get => _description;
            set => NotifyIf(_description != value, () => { _description = value; });
        }

        /// <summary>
        /// Values go through the setters, in the order shown, to reach the private fields.
        /// </summary>
        protected BaseHtmlItem(string id, string caption, string defaultValue, string description, HashSet<Validator> validators)
        {
            Id = id;
            Caption = caption;
            Validators = validators;
            DefaultValue = defaultValue;
            Description = description;
        }

        /// <summary>
        /// Both null and an empty set leave the validators out of the JSON.
        /// </summary>
        public bool ShouldSerializeValidators()
        {
            return _validators != null && _validators.Any();
        }

        /// <summary>
        /// Only null is left out; an empty string default is still written.
        /// </summary>
        public bool ShouldSerializeDefaultValue()
        {
            return _defaultValue != null;
        }

        /// <summary>
        /// Null, empty and whitespace-only descriptions are all left out.
        /// </summary>
        public bool ShouldSerializeDescription()
        {
            return !string.IsNullOrWhiteSpace(_description);
        }
    }
}
