/*
 * Edits one ServiceNow connection setting in a modal window. The setting is either a new one,
 * built with empty sub-settings and the default proxy mode, or an existing one passed in. Both
 * constructors store the setting and then call SetUp, which copies its values into a view model
 * that the window works against. Saving hands the stored setting to the view model by reference
 * and, on success, sets DialogResult, which closes the window. Closing asks about unsaved changes
 * unless DialogResult is already true, and the login and proxy buttons open child dialogs on the
 * view model's own setting objects.
 */
#region

using System;
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.ServiceNow;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Windows;

#endregion

namespace PRIRADEX.helpMe.Admin.Windows
{
    public partial class wndServiceNowConnectionSetting : Window
    {
        /// <summary>
        /// Registered as a dependency property so the window's markup can bind to the view model;
        /// it stays null until SetUp succeeds.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register("ViewModel", typeof (wndServiceNowConnectionSettingViewModel),
                typeof (wndServiceNowConnectionSetting), new PropertyMetadata(null));

        /// <summary>
        /// True when the window was opened on an existing setting, false for a new one.
        /// </summary>
        public static readonly DependencyProperty IsEditingProperty =
            DependencyProperty.Register("IsEditing", typeof (bool), typeof (wndServiceNowConnectionSetting),
                new PropertyMetadata(false));

        /// <summary>
        /// Not readonly because Save receives it by ref and may replace the instance that the
        /// ServiceNowConnectionSetting property then returns.
        /// </summary>
        private ServiceNowConnectionSetting _serviceNowConnectionSetting;

        public wndServiceNowConnectionSetting()
        {
            InitializeComponent();
            // All four sub-settings are created here because SetUp reads members of each one.
            _serviceNowConnectionSetting = new ServiceNowConnectionSetting
            {
                AttachmentUploadSettings = new ServiceNowAttachmentUploadSetting(),
                IncidentCreationSettings = new IncidentCreationSetting(),
                LoginSettings = new LoginSetting(),
                ProxySettings = new ProxySetting { Mode = Types.ProxyMode.UseDefault }
            };
            IsEditing = false;

            SetUp();
        }

        public wndServiceNowConnectionSetting(ServiceNowConnectionSetting setting)
        {
            InitializeComponent();
            // Callers read the edited result through ServiceNowConnectionSetting after the dialog
            // closes.
            _serviceNowConnectionSetting = setting;
            IsEditing = true;

            SetUp();
        }

        public wndServiceNowConnectionSettingViewModel ViewModel
        {
            get => (wndServiceNowConnectionSettingViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public bool IsEditing
        {
            get => (bool)GetValue(IsEditingProperty);
            set => SetValue(IsEditingProperty, value);
        }

        public ServiceNowConnectionSetting ServiceNowConnectionSetting => _serviceNowConnectionSetting;

        private void SetUp()
        {
            try
            {
                // The login and proxy settings are passed as the results of Clone() rather than
                // the stored instances, and those are the objects the child dialogs later receive.
                ViewModel = new wndServiceNowConnectionSettingViewModel(
                    ServiceNowConnectionSetting.Name,
                    ServiceNowConnectionSetting.IncidentCreationSettings.Url,
                    ServiceNowConnectionSetting.IncidentCreationSettings.Body,
                    ServiceNowConnectionSetting.AttachmentUploadSettings.Url,
                    ServiceNowConnectionSetting.AttachmentUploadSettings.TableName,
                    (LoginSetting)ServiceNowConnectionSetting.LoginSettings.Clone(),
                    (ProxySetting)ServiceNowConnectionSetting.ProxySettings.Clone());
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "1610", true);
            }
        }

        private bool TryToSave()
        {
            try
            {
                // A false result from Save leaves the window open with DialogResult unchanged.
                if (!ViewModel.Save(ref _serviceNowConnectionSetting)) return false;

                // Setting DialogResult on a window shown with ShowDialog closes it, which raises
                // Root_Closing; AskForSaveOrCancel then returns true at once, so the user is not
                // asked again.
                DialogResult = true;
                return true;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "6B37", false);
                return false;
            }
        }

        private bool AskForSaveOrCancel()
        {
            // Returns true to let the window close and false to keep it open.
            if (DialogResult.GetValueOrDefault()) return true;

            CheckForUnsavedChanges checkForUnsavedChanges = new CheckForUnsavedChanges();
            switch (checkForUnsavedChanges.AskForSaveOrCancel(ViewModel, false))
            {
                case Types.SaveBeforExitResults.Save:
                    // If the save fails, false is returned and the close is cancelled, so the user
                    // can correct the input.
                    return TryToSave();

                case Types.SaveBeforExitResults.DontSave:
                    return true;

                case Types.SaveBeforExitResults.Cancel:
                    return false;

                default:
                    // Reached only for a result value outside the three handled ones.
                    throw new ArgumentOutOfRangeException();
            }
        }

        #region Event-Handlers

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            txtConnectionName.FocusAndSetCaret();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            TryToSave();
        }

        private void Root_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Cancelling here keeps the window open after the user chose Cancel or a save attempt
            // failed.
            if (!AskForSaveOrCancel()) e.Cancel = true;
        }

        #endregion Event-Handlers

        #region Events

        private void BtnLoginSettings_Click(object sender, RoutedEventArgs e)
        {
            // The child dialog gets the view model's LoginSetting object and its ShowDialog result
            // is ignored, so any change it makes has to be made on that object; Window.GetWindow
            // supplies the owner, which keeps the child above this window.
            wndLoginSetting window = new wndLoginSetting(ViewModel.LoginSetting)
            {
                Owner = Window.GetWindow(this)
            };
            window.ShowDialog();
        }

        private void BtnProxySettings_Click(object sender, RoutedEventArgs e)
        {
            // Same pattern as the login settings, using the view model's ProxySetting object.
            wndProxySetting window = new wndProxySetting(ViewModel.ProxySetting)
            {
                Owner = Window.GetWindow(this)
            };
            window.ShowDialog();
        }

        #endregion Events
    }
}
