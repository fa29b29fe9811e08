/*
 * Builds localized documentation links and opens them in the default handler. A link is made of a
 * fixed base address, a topic slug taken from the enum member's Description attribute, the
 * product's major.minor version and the current UI language code.
 */
using PRIRADEX.helpMe.Admin.Extensions;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace PRIRADEX.helpMe.Admin.Models
{
    public class Help
    {
        private const string URL_RELOCATOR_ADDRESS = "https://go.vendor-docs.example";

        /// <summary>
        /// Cached after the first call to GenerateHelpLink and reused by every later call.
        /// </summary>
        private static string _version;

        public enum HelpLinkType
        {
            Undefined,

            [Description("helpme-documentation")]
            Documentation,

            [Description("helpme-certificate-encryption-setup")]
            CertificateEncryptionSetup,

            [Description("helpme-startparameter-failoverconfiguration")]
            FailoverConfiguration,
        }

        /// <summary>
        /// Any failure to start the process is caught and ignored, so a missing browser or no
        /// network access never surfaces to the user.
        /// </summary>
        public static void ShowHelp(HelpLinkType linkType)
        {
            try
            {
                Process.Start(GenerateHelpLink(linkType));
            }
            catch (Exception)
            {
                // no documentation access
            }
        }

        public static string GenerateHelpLink(HelpLinkType linkType)
        {
            // Undefined carries no Description attribute, so it is mapped to Documentation before
            // the attribute is read.
            if (linkType == HelpLinkType.Undefined)
            {
                linkType = HelpLinkType.Documentation;
            }

            if (string.IsNullOrWhiteSpace(_version))
            {
                _version = string.Join(".", Application.ProductVersion.Split('.').Take(2));
            }

            // For example, FailoverConfiguration under a German UI yields
            // base/helpme-startparameter-failoverconfiguration/4.2/de.
            return $"{URL_RELOCATOR_ADDRESS}/{linkType.GetAttribute<DescriptionAttribute>().Description}/{_version}/{CultureInfo.CurrentUICulture.TwoLetterISOLanguageName}";
        }
    }
}
