/*
 * Lets the user edit a connection's login setting through a view model built from its username and
 * password. The Save button passes the setting by reference to the view model's Save, and a
 * successful save sets DialogResult, which closes the window. Closing in any other way asks
 * through CheckForUnsavedChanges whether to save, discard or stay. Error changes for the two
 * password properties are copied into the view model's HasErrors flags on the UI thread.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Data;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Edits the given loginsetting of a connection in place; the values are taken over on save.
    /// </summary>
    public partial class wndLoginSetting : Window
    {
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            nameof(ViewModel), typeof(wndLoginSettingViewModel), typeof(wndLoginSetting), new PropertyMetadata(null));

        /// <summary>
        /// Passed by reference to the view model's Save, so it may be replaced; LoginSetting
        /// returns whatever it holds afterwards.
        /// </summary>
        private LoginSetting _loginSetting;

        public wndLoginSettingViewModel ViewModel
        {
            get => (wndLoginSettingViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public LoginSetting LoginSetting => _loginSetting;

        public wndLoginSetting(LoginSetting setting)
        {
            InitializeComponent();
            _loginSetting = setting;

            // A failing view model ends in the error dialog instead of the constructor throwing.
            try
            {
                // The view model starts from the setting's current username and password; this
                // class writes the setting back only through Save.
                ViewModel = new wndLoginSettingViewModel(LoginSetting.Username, LoginSetting.Password);
                ViewModel.ErrorsChanged += ViewModelOnErrorsChanged;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "A1C4", true);
            }
        }

        private bool TryToSave()
        {
            try
            {
                // A false result leaves DialogResult unset, so the window stays open.
                if (!ViewModel.Save(ref _loginSetting)) return false;
                DialogResult = true;
                return true;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "A1C5");
                return false;
            }
        }

        private bool AskForSaveOrCancel()
        {
            // Set after a successful save, so the Closing that setting DialogResult raises passes
            // without asking again.
            if (DialogResult == true) return true;

            switch (new CheckForUnsavedChanges().AskForSaveOrCancel(ViewModel))
            {
                case SaveBeforExitResults.Save:
                    // A failed save returns false, which cancels the close.
                    return TryToSave();
                case SaveBeforExitResults.DontSave:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Both flags are recomputed together, whichever of the two properties raised the change.
        /// </summary>
        private void UpdateAllPasswordBoxes()
        {
            ViewModel.HasErrorsPassword = pbPassword.HasErrors(nameof(ViewModel.Password), ViewModel);
            ViewModel.HasErrorsControlPassword = pbControlPassword.HasErrors(nameof(ViewModel.ControlPassword), ViewModel);
        }

        private void ViewModelOnErrorsChanged(object sender, DataErrorsChangedEventArgs e)
        {
            if (e.PropertyName != nameof(ViewModel.Password) && e.PropertyName != nameof(ViewModel.ControlPassword)) return;
            // ErrorsChanged may come from another thread, and the controls belong to the
            // dispatcher's thread, so the update is queued there.
            if (!Dispatcher.CheckAccess())
                Dispatcher.BeginInvoke(new Action(UpdateAllPasswordBoxes));
            else
                UpdateAllPasswordBoxes();
        }

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            txtUsername.Focus();
        }

        private void root_Closing(object sender, CancelEventArgs e)
        {
            if (!AskForSaveOrCancel()) e.Cancel = true;
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            TryToSave();
        }
    }
}
