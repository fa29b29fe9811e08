/*
 * Holds the URL and table name for uploading ServiceNow attachments, raising a notification only
 * on a real change.
 */
using System;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings.ServiceNow
{
    public class ServiceNowAttachmentUploadSetting : BaseNotifyProperty, ICloneable
    {
        private string _url;
        private string _tableName;

        public string Url
        {
            get => _url;
            set => NotifyIf(_url != value, () => { _url = value; });
        }

        public string TableName
        {
            get => _tableName;
            set => NotifyIf(_tableName != value, () => { _tableName = value; });
        }

        /// <summary>
        /// Returns a copy with both strings. ServiceNowConnectionSetting.Clone calls this to
        /// deep-copy its upload part.
        /// </summary>
        public object Clone()
        {
            return new ServiceNowAttachmentUploadSetting { Url = Url, TableName = TableName };
        }
    }
}
