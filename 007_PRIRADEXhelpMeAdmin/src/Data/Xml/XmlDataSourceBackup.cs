/*
 * Identifies an XML backup by its creation date and the full path of the file that XmlDataProvider
 * saves, lists and restores.
 */
using System;

namespace PRIRADEX.helpMe.Admin.Data.Xml
{
    public class XmlDataSourceBackup : DataSourceBackup
    {
        private string _fileName;
        public string FileName => _fileName;

        public XmlDataSourceBackup(DateTime creationDate, string fileName) : base(creationDate)
        {
            _fileName = fileName;
        }
    }
}
