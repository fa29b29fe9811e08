/*
 * Reports whether a customer id is on a fixed block list. It encrypts the id with
 * SensitiveDataSecurity.Encrypt and looks the result up among stored encrypted strings.
 */
using System.Collections.Generic;
using Security;

namespace PRIRADEX.helpMe.Admin.Security.Licence
{
	static class LicenceBlackList
    {
        private static readonly HashSet<string> BlackList;

        static LicenceBlackList()
        {
            BlackList = new HashSet<string>();
            BlackList.Add("jVSCoVA6ix2OnQMWNJXvpQ==");
            BlackList.Add("Eepb1C6JQYM3I2Fm9Vyzbg==");
        }

        internal static bool Contains(string customerId)
        {
            var encrypted = SensitiveDataSecurity.Encrypt(customerId);
            return BlackList.Contains(encrypted);
        }
    }
}
