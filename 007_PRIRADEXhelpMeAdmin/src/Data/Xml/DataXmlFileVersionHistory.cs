/*
 * Provides one lazily created version history for the data XML file; its version-loading override
 * registers a single version, 1.0.
 */
using System;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Data.Xml
{
    internal class DataXmlFileVersionHistory : VersionHistory
    {
        private static DataXmlFileVersionHistory _instance;
        public static DataXmlFileVersionHistory Instance
        {
            get
            {
                if (_instance == null)
                {
                    // Created on the first read of Instance and returned unchanged on every later
                    // read.
                    _instance = new DataXmlFileVersionHistory();
                }
                return _instance;
            }
        }

        protected override void LoadVersionHistory()
        {
            AddVersion(new Version(1, 0));
        }
    }
}
