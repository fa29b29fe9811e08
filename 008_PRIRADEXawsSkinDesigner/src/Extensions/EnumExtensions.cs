using System;
using System.Linq;

namespace PRIRADEX.aws.SkinDesigner.Extensions
{
    public static class EnumExtensions
    {
        /// <summary>
        /// Names the resource that holds the text shown for an enum member.
        /// </summary>
        [AttributeUsage(AttributeTargets.Field)]
        public class LocalizeAsAttribute : Attribute
        {
            public LocalizeAsAttribute(string resourceId) => ResourceId = resourceId;

            public string ResourceId { get; }
        }

        /// <summary>
        /// Returns the attribute of type T on the enum member of the value, or null.
        /// </summary>
        public static T GetAttribute<T>(this Enum value) where T : Attribute
        {
            var field = value.GetType().GetField(value.ToString());
            return field?.GetCustomAttributes(typeof(T), false).OfType<T>().FirstOrDefault();
        }
    }
}
