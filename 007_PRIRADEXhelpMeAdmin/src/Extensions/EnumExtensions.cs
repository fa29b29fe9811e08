using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Extensions
{
    public static class EnumExtensions
    {
        /// <summary>
        /// All values of the enum, in declaration order, for the lists of the combo boxes.
        /// </summary>
        public static ObservableCollection<T> GetItemList<T>() where T : struct, Enum
        {
            return new ObservableCollection<T>(Enum.GetValues(typeof(T)).Cast<T>());
        }

        public static T GetAttribute<T>(this Enum value) where T : Attribute
        {
            var field = value.GetType().GetField(value.ToString());
            return field == null ? null : (T)Attribute.GetCustomAttribute(field, typeof(T));
        }

        /// <summary>
        /// The text of the value's LocalizeAs resource key, else of the resource named like the value, else the value's name.
        /// </summary>
        public static string Localize(this Enum value)
        {
            var key = value.GetAttribute<LocalizeAsAttribute>()?.ResourceKey ?? value.ToString();
            return Resources.ResourceManager.GetString(key, Resources.Culture) ?? value.ToString();
        }

        /// <summary>
        /// Parses the text (case-insensitive); throws when it names no value.
        /// </summary>
        public static T ToEnum<T>(this string value) where T : struct, Enum
        {
            return (T)Enum.Parse(typeof(T), value, true);
        }

        public static T ToEnumOrDefault<T>(this string value, T defaultValue) where T : struct, Enum
        {
            return !string.IsNullOrWhiteSpace(value) && Enum.TryParse(value, true, out T result) && Enum.IsDefined(typeof(T), result)
                ? result
                : defaultValue;
        }

        /// <summary>
        /// Maps a stored validator text (its SerializeAs value, e.g. "not-empty") back to the validator.
        /// </summary>
        public static bool TryParseValidatorString(this string value, out Validator validator)
        {
            foreach (Validator candidate in Enum.GetValues(typeof(Validator)))
            {
                if (string.Equals(candidate.GetAttribute<SerializeAsAttribute>()?.Value, value, StringComparison.OrdinalIgnoreCase))
                {
                    validator = candidate;
                    return true;
                }
            }

            validator = default;
            return false;
        }

        /// <summary>
        /// Validators of a field that is optional (none) or mandatory (NotEmpty).
        /// </summary>
        public static HashSet<Validator> GenerateValidators(this bool isOptional)
        {
            return isOptional ? new HashSet<Validator>() : new HashSet<Validator> { Validator.NotEmpty };
        }
    }
}
