/*
 * Holds one shared set of configuration XML file versions, 2.1 through 2.7.1, built by the base
 * history from the list below, plus two marker versions that are also in that list.
 */
using System;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Data.Configuration {
    internal class ConfigurationXmlFileVersionHistory : VersionHistory {

        public static readonly Version FirstAdminVersion = new Version(2,2);
        public static readonly Version FirstDataXmlVersion = new Version(2, 6);

        private static ConfigurationXmlFileVersionHistory _instance;

        /// <summary>
        /// The instance is created on first read and the same object is returned on every later
        /// read.
        /// </summary>
        public static ConfigurationXmlFileVersionHistory Instance {
            get {
                if (_instance == null) {
                    _instance = new ConfigurationXmlFileVersionHistory();
                }

                return _instance;
            }
        }

        protected override void LoadVersionHistory() {
            // Versions are added from newest to oldest.
            AddVersion(new Version(2,7,1));
            AddVersion(new Version(2,7));
            AddVersion(new Version(2,6));
            AddVersion(new Version(2,5));
            AddVersion(new Version(2,4));
            AddVersion(new Version(2,3));
            AddVersion(new Version(2,2));
            AddVersion(new Version(2,1));
        }
    }
}
