/*
 * Supplies the fixed list of known XML file versions through one lazily created shared instance.
 * Its LoadVersionHistory override hands each version to AddVersion, newest first.
 */
using System;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Data
{
    class XmlFileVersionHistory : VersionHistory
    {
        public static readonly Version FirstAdminVersion = new Version(2, 1);

        private static XmlFileVersionHistory _instance;

        public static XmlFileVersionHistory Instance
        {
            get
            {
                // The instance is built on first access, and every later call returns that same
                // object.
                if (_instance == null)
                {
                    _instance = new XmlFileVersionHistory();
                }
                return _instance;
            }
        }

        protected override void LoadVersionHistory()
        {
            //add new versions here
            AddVersion(new Version(2, 4));
            AddVersion(new Version(2, 3));
            AddVersion(new Version(2, 2));
            AddVersion(new Version(2, 1));
        }
    }
}
