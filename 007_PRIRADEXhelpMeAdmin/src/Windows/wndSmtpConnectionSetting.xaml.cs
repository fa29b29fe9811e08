/*
 * Edits one SMTP connection setting in a modal window. The setting is either a new one, with
 * secure Windows authentication as its defaults, or an existing one passed in. SetUp fills the
 * authentication type list, builds a view model from the setting's fields and subscribes to the
 * view model's ErrorsChanged event. From then on the password boxes' error flags follow the view
 * model's validation, and the update is moved onto the UI thread when needed. Save passes the
 * setting by reference to the view model and, on success, sets DialogResult to close the window;
 * any other close first asks about unsaved changes.
 */
#region

using System;
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.SMTP;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Windows;

#endregion

namespace PRIRADEX.helpMe.Admin.Windows
{
    public partial class wndSmtpConnectionSetting : Window
    {
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register("ViewModel", typeof(wndSmtpConnectionSettingViewModel),
                typeof(wndSmtpConnectionSetting), new PropertyMetadata(null));

        public static readonly DependencyProperty IsEditingProperty =
            DependencyProperty.Register("IsEditing", typeof(bool), typeof(wndSmtpConnectionSetting),
                new PropertyMetadata(false));

        /// <summary>
        /// Not readonly because Save takes it by ref and may replace the instance returned by
        /// SmtpConnectionSetting.
        /// </summary>
        private SmtpConnectionSetting _smtpConnectionSetting;

        public wndSmtpConnectionSetting()
        {
            InitializeComponent();
            // Defaults for a new connection: secure authentication on and Windows as the
            // authentication type.
            _smtpConnectionSetting = new SmtpConnectionSetting
            {
                UseSecureAuthentication = true,
                AuthenticationType = Types.SmtpAuthenticationType.Windows
            };
            IsEditing = false;

            SetUp();
        }

        public wndSmtpConnectionSetting(SmtpConnectionSetting smtpConnectionSetting)
        {
            InitializeComponent();
            _smtpConnectionSetting = smtpConnectionSetting;
            // Callers read the edited result through SmtpConnectionSetting after the dialog
            // closes.
            IsEditing = true;

            SetUp();
        }

        public wndSmtpConnectionSettingViewModel ViewModel
        {
            get => (wndSmtpConnectionSettingViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public bool IsEditing
        {
            get => (bool)GetValue(IsEditingProperty);
            set => SetValue(IsEditingProperty, value);
        }

        public SmtpConnectionSetting SmtpConnectionSetting => _smtpConnectionSetting;

        private void SetUp()
        {
            // The authentication type list is assigned to the AuthenticationTypeViewSource
            // resource before the view model exists; FindResource throws if that resource is
            // missing, which lands in the catch below.
            try
            {
                ((System.Windows.Data.CollectionViewSource)this.FindResource("AuthenticationTypeViewSource")).Source = EnumExtensions.GetItemList<Types.SmtpAuthenticationType>();

                // AlternativePort is nullable: ?.ToString() passes null when no port is set and
                // otherwise its text, so 587 becomes "587" and the view model holds the port as a
                // string.
                ViewModel = new wndSmtpConnectionSettingViewModel(
                    SmtpConnectionSetting.Name,
                    SmtpConnectionSetting.Url,
                    SmtpConnectionSetting.Domain,
                    SmtpConnectionSetting.Username,
                    SmtpConnectionSetting.Password,
                    SmtpConnectionSetting.UseSecureAuthentication,
                    SmtpConnectionSetting.AlternativePort?.ToString(),
                    SmtpConnectionSetting.AuthenticationType);
                // The password boxes cannot show validation errors by themselves. This subscription
                // pushes the error state to them.
                ViewModel.ErrorsChanged += viewModelOnErrorsChanged;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "2487", true);
            }
        }

        private bool TryToSave()
        {
            try
            {
                // A false result from Save leaves the window open with DialogResult unchanged.
                if (!ViewModel.Save(ref _smtpConnectionSetting)) return false;

                // Setting DialogResult closes the modal window and raises root_Closing, where
                // AskForSaveOrCancel returns true at once because DialogResult is already true.
                DialogResult = true;
                return true;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "35E8", false);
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
                    // A failed save returns false, so the close is cancelled and the input stays
                    // editable.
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

        /// <summary>
        /// Both flags are recomputed whichever of the two properties raised the event, each from
        /// the HasErrors extension on its own password box and property name.
        /// </summary>
        private void UpdateAllPasswordBoxes()
        {
            ViewModel.HasErrorsPassword = pbConnectionPassword.HasErrors(nameof(ViewModel.Password), ViewModel);
            ViewModel.HasErrorsControlPassword = pbConnectionControlPassword.HasErrors(nameof(ViewModel.ControlPassword), ViewModel);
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

        private void root_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Cancelling here keeps the window open after the user chose Cancel or a save attempt
            // failed.
            if (!AskForSaveOrCancel()) e.Cancel = true;
        }

        private void viewModelOnErrorsChanged(object sender, System.ComponentModel.DataErrorsChangedEventArgs e)
        {
            // Errors on other properties are ignored, because only the two password properties
            // have boxes that need updating.
            if(e.PropertyName == nameof(ViewModel.Password) || e.PropertyName == nameof(ViewModel.ControlPassword))
            {
                // When ErrorsChanged arrives off the UI thread, the update is queued with
                // BeginInvoke, which does not wait. The method then returns, so the password boxes
                // are touched only from the dispatcher's thread.
                if(!Dispatcher.CheckAccess())
                {
                    Dispatcher.BeginInvoke(new Action(UpdateAllPasswordBoxes));
                    return;
                }
                UpdateAllPasswordBoxes();
            }

        }

        #endregion Event-Handlers


    }
}
