/*
 * Holds the Cherwell template name and body used for a new incident, raising PropertyChanged only
 * when a value really changes.
 */
using System;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell
{
    public class CherwellIncidentCreationSetting : BaseNotifyProperty, ICloneable
    {
        private string _templateName;
        private string _body;

        public string TemplateName
        {
            get => _templateName;
            set => NotifyIf(_templateName != value, () => { _templateName = value; });
        }

        public string Body
        {
            get => _body;
            set => NotifyIf(_body != value, () => { _body = value; });
        }

        /// <summary>
        /// A separate copy with no subscribers; the strings are shared, since strings are
        /// immutable.
        /// </summary>
        public object Clone()
        {
            return new CherwellIncidentCreationSetting { TemplateName = TemplateName, Body = Body };
        }
    }
}
