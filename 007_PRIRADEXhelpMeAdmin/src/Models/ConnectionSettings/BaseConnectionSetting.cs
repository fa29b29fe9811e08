/*
 * Base for named connection settings. Each subclass fixes its delivery type through Type and
 * supplies its own Clone, and Name raises a change notification only when the value actually
 * differs.
 */
using System;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings
{
    public abstract class BaseConnectionSetting : BaseNotifyProperty, ICloneable
    {
        private string _name;

        public abstract DeliveryTypes Type { get; }

        public abstract object Clone();

        public string Name
        {
            get => _name;
            set => NotifyIf(_name != value, () => { _name = value; });
        }
    }
}
