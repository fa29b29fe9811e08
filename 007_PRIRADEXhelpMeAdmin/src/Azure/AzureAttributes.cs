/*
 * Holds two sorted string maps: one of user attributes and one of device attributes.
 */
using System.Collections.Generic;

namespace PRIRADEX.helpMe.Admin.Azure
{
    public class AzureAttributes
    {
        public SortedDictionary<string, string> UserAttributes { get; set; }
        public SortedDictionary<string, string> DeviceAttributes { get; set; }
        /// <summary>
        /// Keeps references to both maps as passed, without copying them.
        /// </summary>
        public AzureAttributes(SortedDictionary<string,string>userAttributes, SortedDictionary<string, string> deviceAttributes) {
            UserAttributes = userAttributes;
            DeviceAttributes = deviceAttributes;
        }
    }
}
