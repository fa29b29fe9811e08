/*
 * Holds licence details and checks whether they still match the current desktop-client licence.
 */
using Security;

namespace PRIRADEX.helpMe.Admin.Models
{
    public class LicenceInfo
    {
        public string Type { get; set; }
        public string RegisteredName { get; set; }
        public string CustomerId { get; set; }

        /// <summary>
        /// Returns true only when the type, the licensee name and the customer id all match. The
        /// stored CustomerId is compared against the encrypted form of the licence's customer id.
        /// </summary>
        public bool IsUpToDate()
        {
            var licence = Licence.GetLicence(Licence.ProductType.DesktopClients);
            return Type == licence.LicenceType
                && RegisteredName == licence.Licencee
                && CustomerId == SensitiveDataSecurity.Encrypt(licence.CustomerId);
        }
    }
}
