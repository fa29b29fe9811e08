/*
 * Creates or edits a Cherwell connection setting in a dialog. The parameterless constructor builds
 * a new setting with default incident, login, proxy and customer-mapping values. The other
 * constructor takes an existing setting. Both then wrap the setting in a view model through SetUp.
 * Saving goes through ViewModel.Save, which gets the field by ref. A successful save sets
 * DialogResult to true, and the Closing handler lets the window close without asking. Any other
 * close goes through the unsaved-changes prompt. The proxy and login buttons open child dialogs on
 * the view model's sub-settings.
 */
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Exceptions;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Jira;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using System;
using System.ComponentModel;
using System.Windows;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndCherwellConnectionSetting.xaml
    /// </summary>
    public partial class wndCherwellConnectionSetting : Window
    {
        /// <summary>
        /// This field is passed by ref to ViewModel.Save, so after a save the
        /// CherwellConnectionSetting property returns whatever Save left in it.
        /// </summary>
        private CherwellConnectionSetting _cherwellConnectionSetting;


        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            nameof(ViewModel),
            typeof(wndCherwellConnectionSettingViewModel),
            typeof(wndCherwellConnectionSetting), new PropertyMetadata(null));
        public wndCherwellConnectionSettingViewModel ViewModel
        {
            get { return (wndCherwellConnectionSettingViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        /// <summary>
        /// IsEditing is false for a new setting and true when an existing setting was passed in.
        /// </summary>
        public static readonly DependencyProperty IsEditingProperty = DependencyProperty.Register(nameof(IsEditing), typeof(bool), typeof(wndCherwellConnectionSetting), new PropertyMetadata(false));
        public bool IsEditing
        {
            get { return (bool)GetValue(IsEditingProperty); }
            set { SetValue(IsEditingProperty, value); }
        }

        public CherwellConnectionSetting CherwellConnectionSetting
        {
            get
            { return _cherwellConnectionSetting; }
        }

        public wndCherwellConnectionSetting()
        {
            InitializeComponent();
            this.IsEditing = false;

            // The defaults take their template names and customer-mapping field values from
            // DefaultValues. The login uses internal authentication and the proxy uses its default
            // mode.
            _cherwellConnectionSetting = new CherwellConnectionSetting
            {
                IncidentCreationSettings = new CherwellIncidentCreationSetting
                {
                    Body = "[]",
                    TemplateName = DefaultValues.STANDARD_CHERWELL_INCIDENT_TEMPLATE_NAME
                },
                LoginSettings = new CherwellLoginSetting
                {
                    AuthenticationMode = CherwellAuthenticationMode.Internal
                },
                ProxySettings = new ProxySetting
                {
                    Mode = ProxyMode.UseDefault
                },
                CustomerMapping = new CherwellCustomerMapping
                {
                    TemplateName = DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_TEMPLATE_NAME,
                    FieldName = DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_FIELD_NAME,
                    FieldValue = DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_FIELD_VALUE
                }
            };

            // SetUp must run after the field is assigned, because the view model is built from
            // CherwellConnectionSetting.
            this.SetUp();
        }

        public wndCherwellConnectionSetting(CherwellConnectionSetting setting)
        {
            InitializeComponent();
            IsEditing = true;

            // The caller's setting is stored as given and handed to the view model in SetUp.
            _cherwellConnectionSetting = setting;
            SetUp();
        }

        private void SetUp()
        {
            try
            {
                // If building the view model throws, the error is shown under code "7A79" and
                // ViewModel is not assigned.
                ViewModel = new wndCherwellConnectionSettingViewModel(this.CherwellConnectionSetting);
            }
            catch (Exception ex)
            {
                // Display error
                ErrorDialog.ShowError(ex, "7A79", true);
            }

        }

        private bool TryToSave()
        {
            try
            {
                // When Save returns false, the window stays open and false is returned.
                var result = ViewModel.Save(ref _cherwellConnectionSetting);

                if (result)
                {
                    // Setting DialogResult closes the modal window, which raises Closing.
                    // AskForSaveOrCancel then sees true and allows the close without prompting
                    // again.
                    DialogResult = true;
                    return true;
                }

                return false;
            }
            catch (Exception ex)
            {
                // Display error
                ErrorDialog.ShowError(ex, "67A4", false);
                // On an exception the error is shown under code "67A4" and the window stays open.
                return false;
            }
        }
        /// <summary>
        /// Returns true when the window may close and false when the close should be cancelled.
        /// </summary>
        private bool AskForSaveOrCancel()
        {
            if (this.DialogResult == true)
            {
                return true;
            }

            var checkForUnsavedChanges = new CheckForUnsavedChanges();
            // The user's choice comes from the shared unsaved-changes prompt, which is given this
            // window's view model.
            var result = checkForUnsavedChanges.AskForSaveOrCancel(ViewModel, false);
            switch (result)
            {
                case SaveBeforExitResults.Save:
                    {
                        // If the save fails, false is returned and the close is cancelled, so the
                        // user stays on the form.
                        return TryToSave();
                    }
                case SaveBeforExitResults.DontSave:
                    {
                        return true;
                    }
                case SaveBeforExitResults.Cancel:
                    {
                        return false;
                    }
                default:
                    {
                        // Any value other than the three handled results throws.
                        throw new NotImplementedException();
                    }
            }
        }
        private void btnProxySettings_Click(object sender, RoutedEventArgs e)
        {
            // The proxy dialog is modal and owned by this window. It works on the view model's
            // ProxySetting object.
            var wndProxySettings = new wndProxySetting(ViewModel.ProxySetting);
            wndProxySettings.Owner = Window.GetWindow(this);
            wndProxySettings.ShowDialog();
        }

        private void btnLoginSettings_Click(object sender, RoutedEventArgs e)
        {
            // The login dialog works the same way on the view model's LoginSetting.
            var wndCherwellLoginSettings = new wndCherwellLoginSetting(ViewModel.LoginSetting);
            wndCherwellLoginSettings.Owner = Window.GetWindow(this);
            wndCherwellLoginSettings.ShowDialog();
        }

        #region Events
        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            this.txtConnectionName.FocusAndSetCaret();
        }

        private void root_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Cancelling the event keeps the window open when the user chose Cancel or a requested
            // save failed.
            if (!AskForSaveOrCancel())
            {
                e.Cancel = true;
            }
        }

        private void SaveButton_Click(object sender, RoutedEventArgs e)
        {
            // The return value is not needed here, because a successful save already closes the
            // window through DialogResult.
            TryToSave();
        }
        #endregion
    }
}
