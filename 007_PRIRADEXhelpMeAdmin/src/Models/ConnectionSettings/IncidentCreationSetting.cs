/*
 * Holds an incident-creation URL and body, each raising a change notification only when the new
 * value differs from the current one.
 */
using System;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings
{
    public class IncidentCreationSetting : BaseNotifyProperty, ICloneable
    {
        private string _url;
        private string _body;
        
        public string Url
        {
            get => _url;
            set => NotifyIf(_url != value, () => { _url = value; });
        }

        public string Body
        {
            get => _body;
            set => NotifyIf(_body != value, () => { _body = value; });
        }

        /// <summary>
        /// Both values are strings, so this copy shares nothing mutable with the source.
        /// </summary>
        public object Clone()
        {
            return new IncidentCreationSetting { Url = Url, Body = Body };
        }
    }
}
