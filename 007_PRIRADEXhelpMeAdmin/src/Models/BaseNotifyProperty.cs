using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace PRIRADEX.helpMe.Admin.Models
{
    /// <summary>
    /// Base of all models and view models: raises PropertyChanged after a change was applied.
    /// </summary>
    public abstract class BaseNotifyProperty : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Runs the change and raises PropertyChanged for the property, only when the condition holds.
        /// </summary>
        protected void NotifyIf(bool condition, Action change, [CallerMemberName] string propertyName = null)
        {
            if (!condition)
            {
                return;
            }

            change?.Invoke();
            OnPropertyChanged(propertyName);
        }

        protected void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
