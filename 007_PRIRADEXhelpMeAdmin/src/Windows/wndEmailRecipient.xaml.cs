/*
 * Runs a dialog that creates or edits an e-mail recipient. The parameterless constructor starts
 * from a new recipient with SendingType.To and no address. The other constructor takes an existing
 * recipient and sets IsEditing. SetUp builds the view model from the send type and address and
 * fills the sending-type list from the enum. Saving passes the recipient field by ref to the view
 * model's Save and accepts the dialog; closing prompts about unsaved changes unless the dialog was
 * already accepted.
 */
using System;
using System.ComponentModel;
using System.Windows;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndEmailRecipient.xaml
    /// </summary>
    public partial class wndEmailRecipient : Window
    {
        #region DependencyProperties
        
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            nameof(ViewModel),
            typeof(wndEmailRecipientViewModel),
            typeof(wndEmailRecipient),
            new PropertyMetadata(default(wndEmailRecipientViewModel)));




        public wndEmailRecipientViewModel ViewModel
        {
            get => (wndEmailRecipientViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        /// <summary>
        /// True only when an existing recipient was passed in; the parameterless constructor leaves
        /// the default false.
        /// </summary>
        public static readonly DependencyProperty IsEditingProperty = DependencyProperty.Register(
            nameof(IsEditing),
            typeof(bool),
            typeof(wndEmailRecipient),
            new PropertyMetadata(default(bool)));




        public bool IsEditing
        {
            get => (bool) GetValue(IsEditingProperty);
            set => SetValue(IsEditingProperty, value);
        }
        
        #endregion
        
        #region Felder

        #endregion
        #region Eigenschaften

        /// <summary>
        /// Passed by ref to Save, so after a successful save EmailRecipient returns the result.
        /// </summary>
        private EmailRecipient _emailRecipient;
        public EmailRecipient EmailRecipient => _emailRecipient;
        #endregion

        public wndEmailRecipient()
        {
            InitializeComponent();

            // A new recipient starts as a To recipient with a null address.
            _emailRecipient = new EmailRecipient(SendingType.To, null);
            
            SetUp();
        }
        
        public wndEmailRecipient(EmailRecipient emailRecipient)
        {
            InitializeComponent();

            this.IsEditing = true;
            _emailRecipient = emailRecipient;
            
            SetUp();
        }

        #region Funktionen

        private void SetUp()
        {
            //ViewModel
            this.ViewModel = new wndEmailRecipientViewModel(EmailRecipient.SendType, EmailRecipient.Email, false);
            
            ((System.Windows.Data.CollectionViewSource) this.FindResource("SendingTypesViewSource")).Source = Enum.GetValues(typeof(SendingType));
        }

        private bool TryToSave()
        {
            try
            {
                // When Save returns false, DialogResult stays unset and the window remains open.
                if(!this.ViewModel.Save(ref this._emailRecipient)) return false;

                this.DialogResult = true;

                return true;
            }
            catch (Exception e)
            {
                ErrorDialog.ShowError(e, "AC14");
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
        #endregion
        #region EventHandler

        private void root_Closing(object sender, CancelEventArgs e)
        {
            if (!this.AskForSaveOrCancel())
            {
                // Cancelling the event keeps the window open.
                e.Cancel = true;
            }
        }
        
        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            // Puts focus and the caret in the e-mail box once the window is shown.
            this.txtEmail.FocusAndSetCaret();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            this.TryToSave();
        }

        #endregion
    }
}
