using System;

namespace PRIRADEX.helpMe.Admin.Extensions
{
    /// <summary>
    /// Names the resource key whose text shows an enum value in the user interface.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field)]
    public class LocalizeAsAttribute : Attribute
    {
        public string ResourceKey { get; }

        public LocalizeAsAttribute(string resourceKey)
        {
            ResourceKey = resourceKey;
        }
    }

    /// <summary>
    /// Names the text an enum value is stored as in the configuration.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field)]
    public class SerializeAsAttribute : Attribute
    {
        public string Value { get; }

        public SerializeAsAttribute(string value)
        {
            Value = value;
        }
    }
}
