/*
 * Minimal INotifyPropertyChanged base class for view models that raise change notifications from
 * their property setters.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace PRIRADEX.aws.SkinDesigner.CustomClasses
{
    public class PropertyChangedBase : INotifyPropertyChanged
    {
        #region Events

        //Property Changed
        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// The caller decides whether the value changed; only then does the action run, typically
        /// the field assignment, and the event fires afterwards so handlers read the new value.
        /// </summary>
        protected void FirePropertyChangedIfChanged(bool shouldNotify, Action action, [CallerMemberName] string propertyName = null)
        {
            if (!shouldNotify)
                return;
            action();
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        /// <summary>
        /// CallerMemberName fills in the calling property's name when it is called from a setter
        /// without arguments.
        /// </summary>
        protected void FirePropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        #endregion
    }
}
