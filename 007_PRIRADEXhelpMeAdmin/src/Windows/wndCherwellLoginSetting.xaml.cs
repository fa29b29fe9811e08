/*
 * Runs a modal dialog that edits a Cherwell login setting. The constructor stores the setting it
 * is given. SetUp then fills the authentication-mode list from the enum and builds the view model
 * from the setting's username, password, client id and mode. Saving goes through the view model's
 * Save, which receives the _loginSetting field by reference; on success DialogResult becomes true.
 * Closing asks about unsaved changes unless the dialog was already accepted, and stays open on
 * Cancel or a failed save. Error changes for the two password properties are mirrored onto the
 * password boxes.
 */
using System;
using System.ComponentModel;
using System.Windows;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Types;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell;
using PRIRADEX.helpMe.Admin.Extensions;
using System.Windows.Data;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.SourceFiles;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndCherwellLoginSetting.xaml
    /// </summary>
    public partial class wndCherwellLoginSetting : Window
    {
        #region DependencyProperties
        
        /// <summary>
        /// Dependency property, so assigning the view model in SetUp raises change notification for
        /// anything bound to it.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            nameof(ViewModel),
            typeof(wndCherwellLoginSettingViewModel),
            typeof(wndCherwellLoginSetting),
            new PropertyMetadata(default(wndCherwellLoginSettingViewModel)));

        
        public wndCherwellLoginSettingViewModel ViewModel
        {
            get => (wndCherwellLoginSettingViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        #endregion

        #region Felder

        /// <summary>
        /// A field rather than an auto-property because TryToSave passes it by ref to the view
        /// model's Save; LoginSetting then exposes whatever Save left there.
        /// </summary>
        private CherwellLoginSetting _loginSetting;

        #endregion

        #region Eigenschaften

        public CherwellLoginSetting LoginSetting
        {
            get => _loginSetting;
            set => _loginSetting = value;
        }
        
        #endregion
        #region Konstruktoren
        
        public wndCherwellLoginSetting(CherwellLoginSetting setting)
        {
            // Must run before SetUp, which looks up a XAML resource and relies on the named
            // controls existing.
            InitializeComponent();

            // SetUp reads LoginSetting, so it has to be assigned first; a null setting makes SetUp
            // throw, and the catch there shows the error instead.
            this.LoginSetting = setting;

            SetUp();
        }

        #endregion
        #region Funktionen

        private void SetUp()
        {
            try
            {
                // FindResource throws when the key is missing; the catch below reports it.
                var viewSource = (CollectionViewSource) FindResource("CherwellAuthenticationModeViewSource");

                viewSource.Source = EnumExtensions.GetItemList<CherwellAuthenticationMode>();

                //ViewModel
                this.ViewModel = new wndCherwellLoginSettingViewModel(LoginSetting.Username, LoginSetting.Password, LoginSetting.ClientId, LoginSetting.AuthenticationMode);
                // Password boxes show no validation errors by themselves, so their error state is
                // pushed from the view model's errors by hand.
                this.ViewModel.ErrorsChanged += ViewModelOnErrorsChanged;

            }
            catch (Exception e)
            {
                ErrorDialog.ShowError(e, "D5EA", true);
            }
        }

        private bool TryToSave()
        {
            try
            {
                // When Save returns false, DialogResult stays unset and the window remains open.
                if (!this.ViewModel.Save(ref this._loginSetting)) return false;

                // Setting DialogResult closes a modal window and raises Closing;
                // AskForSaveOrCancel then sees true and lets it close without prompting again.
                this.DialogResult = true;

                return true;
            }
            catch (Exception e)
            {
                ErrorDialog.ShowError(e, "47F3");
                return false;
            }
        }

        private bool AskForSaveOrCancel()
        {
            // The dialog was already accepted through TryToSave, so no prompt is needed.
            if (this.DialogResult == true) return true;

            var check = new CheckForUnsavedChanges();

            switch (check.AskForSaveOrCancel(this.ViewModel))
            {
                case SaveBeforExitResults.Save:
                    // Returns the save outcome, so a failed save keeps the window open.
                    return this.TryToSave();

                case SaveBeforExitResults.DontSave:
                    return true;

                case SaveBeforExitResults.Cancel:
                    return false;

                default:
                    // Any prompt result other than the three handled values ends in an exception.
                    throw new NotImplementedException();
            }
        }

        private void UpdateAllPasswordBoxes()
        {
            // Both flags are recomputed together, whichever of the two properties raised the
            // change.
            ViewModel.HasErrorsPassword = this.pbConnectionPassword.HasErrors(nameof(ViewModel.Password), this.ViewModel);
            ViewModel.HasErrorsControlPassword = this.pbConnectionControlPassword.HasErrors(nameof(ViewModel.ControlPassword), this.ViewModel);
        }
        
        #endregion
        #region EventHandlers

        private void ViewModelOnErrorsChanged(object sender, DataErrorsChangedEventArgs e)
        {
            // Only errors on the two password properties are handled here; error changes for any
            // other property are ignored by this handler.
            if (e.PropertyName == nameof(ViewModel.Password) || e.PropertyName == nameof(ViewModel.ControlPassword))
            {
                // When the event arrives on another thread, the update is queued asynchronously on
                // the window's dispatcher, because the password boxes may only be touched from
                // their own thread.
                if (this.Dispatcher.CheckAccess() == false)
                    this.Dispatcher.BeginInvoke(new Action(UpdateAllPasswordBoxes));
                else
                    UpdateAllPasswordBoxes();
            }
        }
        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            // Gives keyboard focus to the delivery-type combo box once the window is shown.
            cmbDeliveryType.Focus();
        }
        
        private void root_Closing(object sender, CancelEventArgs e)
        {
            if (!this.AskForSaveOrCancel())
            {
                // Cancelling the event keeps the window open.
                e.Cancel = true;
            }
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            this.TryToSave();
        }

        #endregion
    }
}
