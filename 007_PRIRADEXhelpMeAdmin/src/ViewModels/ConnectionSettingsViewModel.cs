/*
 * Exposes the list of connection settings to the UI and resolves a setting by name. Collection
 * changes re-raise notifications for ConnectionSettings and for HasSmtpConnection, which is
 * computed on each read and has no backing field to raise it otherwise.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.SMTP;
using PRIRADEX.helpMe.Admin.Types;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class ConnectionSettingsViewModel : BaseSelectableAndValidatableViewModel
    {

        #region Properties

        /// <summary>
        /// Static, so one set is shared across every instance of this class.
        /// </summary>
        public static HashSet<string> UsedNames { get; set; } = new HashSet<string>();

        public NotifyPropertyChangedObservableCollection<BaseConnectionSetting> ConnectionSettings { get; }

        public bool HasSmtpConnection => ConnectionSettings?.Any(c => c is SmtpConnectionSetting) ?? false;

        #endregion



        public ConnectionSettingsViewModel(NotifyPropertyChangedObservableCollection<BaseConnectionSetting> connectionSettings)
        {
            ConnectionSettings = connectionSettings;
            ConnectionSettings.CollectionChanged += ConnectionSettingsOnCollectionChanged;
        }

        /// <summary>
        /// Null or blank names return null. Otherwise Single throws when no setting, or more than
        /// one, has exactly that name.
        /// </summary>
        public BaseConnectionSetting GetConnectionFromName(string name)
        {
            if (!string.IsNullOrWhiteSpace(name))
            {
                return ConnectionSettings.Single(c => c.Name == name);
            }
            return null;
        }

        private void ConnectionSettingsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
           OnPropertyChanged("ConnectionSettings");
           OnPropertyChanged("HasSmtpConnection");
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            return null;
        }

    }
}
