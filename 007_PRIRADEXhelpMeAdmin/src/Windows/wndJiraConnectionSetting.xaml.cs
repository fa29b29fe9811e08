/*
 * Code-behind for a dialog that creates or edits a Jira connection setting. The parameterless
 * constructor builds a new setting with empty incident-creation and login settings and a proxy in
 * UseDefault mode, while the other takes an existing setting and marks the window as editing; both
 * then call SetUp. SetUp builds the bound window view model from the name, incident URL and body,
 * attachment upload URL, and the objects returned by Clone for the login and proxy settings, which
 * the two sub-dialogs work on. TryToSave writes back through ViewModel.Save and closes the window,
 * and AskForSaveOrCancel guards every other close.
 */
using System;
using System.ComponentModel;
using System.Windows;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Jira;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.ViewModels;
using Types = PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Windows
{
    public partial class wndJiraConnectionSetting
    {
        /// <summary>
        /// Null until SetUp assigns it; a dependency property, so bindings update when it is set.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register(nameof(ViewModel), typeof(wndJiraConnectionSettingViewModel), typeof(wndJiraConnectionSetting),
                                        new PropertyMetadata(null));

        public wndJiraConnectionSetting()
        {
            InitializeComponent();
            // Matches the property default, so the new-item path stays non-editing.
            IsEditing = false;
            // The nested settings are created here because SetUp reads IncidentCreationSettings,
            // LoginSettings and ProxySettings directly and would throw on a null one; Name is left
            // unset.
            _jiraConnectionSetting = new JiraConnectionSetting
                                     {
                                         IncidentCreationSettings = new IncidentCreationSetting(),
                                         LoginSettings = new LoginSetting(),
                                         ProxySettings = new ProxySetting
                                                         {
                                                             Mode = Types.ProxyMode.UseDefault
                                                         }
                                     };
            SetUp();
        }

        public wndJiraConnectionSetting(JiraConnectionSetting setting)
        {
            InitializeComponent();
            IsEditing = true;
            _jiraConnectionSetting = setting;
            // Runs after the assignment because it reads _jiraConnectionSetting.
            SetUp();
        }

        public wndJiraConnectionSettingViewModel ViewModel
        {
            get => (wndJiraConnectionSettingViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public bool IsEditing
        {
            get => (bool)GetValue(IsEditingProperty);
            set => SetValue(IsEditingProperty, value);
        }

        /// <summary>
        /// Read by the caller after closing; Save gets the field by ref and may replace the
        /// instance.
        /// </summary>
        public JiraConnectionSetting JiraConnectionSetting => _jiraConnectionSetting;

        private void SetUp()
        {
            try
            {
                ViewModel = new wndJiraConnectionSettingViewModel(JiraConnectionSetting.Name,
                                                                  JiraConnectionSetting.IncidentCreationSettings.Url,
                                                                  JiraConnectionSetting.IncidentCreationSettings.Body,
                                                                  JiraConnectionSetting.AttachmentUploadRequestUrl,
                                                                  (LoginSetting)JiraConnectionSetting.LoginSettings.Clone(),
                                                                  (ProxySetting)JiraConnectionSetting.ProxySettings.Clone());
            }
            catch (Exception e)
            {
                // On failure ViewModel stays null when called from a constructor.
                ErrorDialog.ShowError(e, "7A79", true);
            }
        }

        private bool TryToSave()
        {
            try
            {
                // A false result leaves the window open and DialogResult unset.
                if (!ViewModel.Save(ref _jiraConnectionSetting))
                {
                    return false;
                }

                DialogResult = true;
                return true;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "67A4");
                return false;
            }
        }

        private bool AskForSaveOrCancel()
        {
            // TryToSave sets DialogResult, which closes the window and raises Closing again; this
            // return avoids a second prompt.
            if (DialogResult == true)
            {
                return true;
            }

            var checkForUnsavedChanges = new CheckForUnsavedChanges();
            // Save closes only if saving succeeds, DontSave closes and drops the edits, Cancel
            // keeps the window open.
            switch (checkForUnsavedChanges.AskForSaveOrCancel(ViewModel, false))
            {
                case Types.SaveBeforExitResults.Save:
                    return TryToSave();

                case Types.SaveBeforExitResults.DontSave:
                    return true;

                case Types.SaveBeforExitResults.Cancel:
                    return false;

                default:
                    throw new NotImplementedException();
            }
        }

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            txtConnectionName.FocusAndSetCaret();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // Success closes the window through DialogResult, so the result needs no check.
            TryToSave();
        }

        private void root_Closing(object sender, CancelEventArgs e)
        {
            if (!AskForSaveOrCancel())
            {
                e.Cancel = true;
            }
        }

        private void btnLoginSettings_Click(object sender, RoutedEventArgs e)
        {
            // Receives the view model's LoginSetting; the dialog's result is not checked, and
            // Owner keeps the child window above this one.
            var window = new wndLoginSetting(ViewModel.LoginSetting)
                         {
                             Owner = GetWindow(this)
                         };
            window.ShowDialog();
        }

        private void btnProxySettings_Click(object sender, RoutedEventArgs e)
        {
            // Receives the view model's ProxySetting; as with the login dialog, its result is not
            // checked here.
            var window = new wndProxySetting(ViewModel.ProxySetting)
                         {
                             Owner = GetWindow(this)
                         };
            window.ShowDialog();
        }

        public static readonly DependencyProperty IsEditingProperty =
            DependencyProperty.Register(nameof(IsEditing), typeof(bool), typeof(wndJiraConnectionSetting),
                                        new PropertyMetadata(false));

        /// <summary>
        /// Not readonly because Save receives it by ref.
        /// </summary>
        private JiraConnectionSetting _jiraConnectionSetting;
    }
}
