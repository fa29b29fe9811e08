/*
 * Holds only the body text for creating a TopDesk incident. The body raises a change notification
 * when it changes, and Clone copies it.
 */
using System;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings.TopDesk
{
    public class TopDeskIncidentCreationSetting : BaseNotifyProperty, ICloneable
    {
        private string _body;
        
        public string Body
        {
            get => _body;
            set => NotifyIf(_body != value, () => { _body = value; });
        }

        public object Clone()
        {
            return new TopDeskIncidentCreationSetting { Body = Body };
        }
    }
}
