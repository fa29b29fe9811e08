/*
 * Wraps a shared, observable list of connection settings and resolves a setting from its name. The
 * constructor hooks the list's CollectionChanged event, so every add, remove or reset is re-raised
 * as a change of ConnectionSettings itself and bindings on the whole list refresh. Other view
 * models, such as the distribution settings, hold a reference to this object and call
 * GetConnectionFromName to turn a selected name back into its setting.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;

using static System.String;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class ConnectionSettingsView : BaseSelectableAndValidatableViewModel
    {
        public static HashSet<string> UsedNames { get; set; } = new HashSet<string>();

        #region Properties

        public NotifyPropertyChangedObservableCollection<BaseConnectionSetting> ConnectionSettings { get; }

        #endregion

        #region Constructors

        public ConnectionSettingsView(NotifyPropertyChangedObservableCollection<BaseConnectionSetting> connectionSettings)
        {
            ConnectionSettings = connectionSettings;
            ConnectionSettings.CollectionChanged += ConnectionSettingsOnCollectionChanged;
        }

        #endregion

        #region Methods

        /// <summary>
        /// A null, empty or whitespace name returns null, so a cleared selection maps to no
        /// connection. Any other name must match exactly one setting, because Single throws
        /// InvalidOperationException on zero or several matches.
        /// </summary>
        public BaseConnectionSetting GetConnectionFromName(string name)
        {
            if (!IsNullOrWhiteSpace(name))
            {
                return ConnectionSettings.Single(c => c.Name == name);
            }

            return null;
        }

        #endregion

        #region EventHandling

        private void ConnectionSettingsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            OnPropertyChanged(nameof(ConnectionSettings));
        }

        #endregion

        protected override ErrorInfo GetErrorMessage(string propName) {
            return null;
        }
    }
}
