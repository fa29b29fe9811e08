/*
 * Pairs a delivery type with a connection name and raises notifications when either one changes.
 */
using System;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models
{
    public class Delivery : BaseNotifyProperty, ICloneable
    {
        private DeliveryTypes _type;
        private string _connection;

        public DeliveryTypes Type
        {
            get => _type;
            set => NotifyIf(_type != value, () => { _type = value; });
        }

        public string Connection
        {
            get => _connection;
            set => NotifyIf(_connection != value, () => { _connection = value; });
        }
        /// <summary>
        /// The constructor writes the fields directly, so building the object raises no
        /// notification. The connection defaults to null when it is not given.
        /// </summary>
        public Delivery(DeliveryTypes type, string connection = null)
        {
            _type = type;
            _connection = connection;
        }

        /// <summary>
        /// Both values are immutable, so the copy is independent of the source.
        /// </summary>
        public object Clone()
        {
            return new Delivery(Type, Connection);
        }
    }
}
