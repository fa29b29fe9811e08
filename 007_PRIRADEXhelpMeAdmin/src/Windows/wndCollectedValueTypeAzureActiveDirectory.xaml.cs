/*
 * Runs a dialog that creates or edits an Azure Active Directory collected value. One constructor
 * starts with no value; the other takes an existing value and sets IsEditing. SetUp builds the
 * view model from that value, with validation switched off and display-name visibility taken from
 * the caller, and writes the preview-limit text. On load it sets focus. For an edit, it copies the
 * attribute name into the view model and then clears HasChanges. Saving and closing follow the
 * same Save-by-ref and unsaved-changes prompt pattern as the other dialogs. The remaining handlers
 * open suggestion drop-downs while typing, show load errors and refresh the preview.
 */
using PRIRADEX.helpMe.Admin.ViewModels.wndCollectedValueTypeAzureActiveDirectory;

using System;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndCollectedValueTypeAzureActiveDirectory.xaml
    /// </summary>
    public partial class wndCollectedValueTypeAzureActiveDirectory : Window
    {
        #region DependencyProperties
     
        /// <summary>
        /// Dependency property, so replacing the view model in SetUp raises change notification for
        /// anything bound to it.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            nameof(ViewModel),
            typeof(wndCollectedValueTypeAzureActiveDirectoryViewModel),
            typeof(wndCollectedValueTypeAzureActiveDirectory),
            new PropertyMetadata(default(wndCollectedValueTypeAzureActiveDirectoryViewModel)));




        public wndCollectedValueTypeAzureActiveDirectoryViewModel ViewModel
        {
            get => (wndCollectedValueTypeAzureActiveDirectoryViewModel) GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }
        
        /// <summary>
        /// True only when the window was built from an existing value; the other constructor leaves
        /// the default false.
        /// </summary>
        public static readonly DependencyProperty IsEditingProperty = DependencyProperty.Register(
            nameof(IsEditing),
            typeof(bool),
            typeof(wndCollectedValueTypeAzureActiveDirectory),
            new PropertyMetadata(default(bool)));




        public bool IsEditing
        {
            get => (bool) GetValue(IsEditingProperty);
            set => SetValue(IsEditingProperty, value);
        }

        #endregion
        
        #region Felder

        /// <summary>
        /// Stays null for a new entry until Save fills it through the ref parameter; CollectedValue
        /// exposes the result afterwards.
        /// </summary>
        private AzureActiveDirectoryCollectedValue _collectedValue;

        #endregion
        #region Eigenschaften

        public AzureActiveDirectoryCollectedValue CollectedValue => _collectedValue;
        #endregion
        
        #region Konstruktoren
        
        public wndCollectedValueTypeAzureActiveDirectory(bool showDisplayName)
        {
            InitializeComponent();

            // Null marks creation; SetUp hands this null to the view model.
            _collectedValue = null;

            SetUp(showDisplayName);
        }
        
        public wndCollectedValueTypeAzureActiveDirectory(AzureActiveDirectoryCollectedValue collectedValue, bool showDisplayName)
        {
            InitializeComponent();

            this.IsEditing = true;

            // Assigned before SetUp, because SetUp passes CollectedValue to the view model.
            _collectedValue = collectedValue;

            SetUp(showDisplayName);
        }
        

        #endregion
        #region Funktionen

        private void SetUp(bool showDisplayName)
        {
            try
            {
                // The initializer assigns these two properties after the view-model constructor
                // has already run with CollectedValue.
                this.ViewModel = new wndCollectedValueTypeAzureActiveDirectoryViewModel(CollectedValue)
                {
                    IsValidationActive = false, 
                    ShowDisplayName = showDisplayName
                };

                // Only this text carries the number 100; nothing in this window passes it to the
                // view model.
                this.txtMaximumPreviewItems.Text =
                    string.Format(Properties.Resources.PreviewMaximumEntries, 100);
            }
            catch (Exception e)
            {
                ErrorDialog.ShowError(e, "C388", true);
            }
        }
        
        private bool TryToSave()
        {
            try
            {
                // When Save returns false, DialogResult stays unset and the window remains open.
                if (!this.ViewModel.Save(ref this._collectedValue)) return false;

                // Setting DialogResult closes the window, and the following Closing check lets it
                // go without a prompt.
                this.DialogResult = true;

                return true;
            }
            catch (Exception e)
            {
                ErrorDialog.ShowError(e, "E2F1");
                return false;
            }
        }

        private bool AskForSaveOrCancel()
        {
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

        #region EventHandlers

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            if (ViewModel.ShowDisplayName)
                txtDisplayName.FocusTextbox();
            else
                cmbSource.Focus();
            
            // Only for an edit. HasChanges is cleared after the attribute name is assigned, so
            // whatever that assignment marks does not trigger the unsaved-changes prompt on close.
            if (this.CollectedValue != null)
            {
                this.ViewModel.AttributeName = this.CollectedValue.AttributeName;
                
                this.ViewModel.HasChanges = false;
            }
        }
        
        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            this.TryToSave();
        }

        private void root_Closing(object sender, CancelEventArgs e)
        {
            if (!this.AskForSaveOrCancel())
            {
                e.Cancel = true;
            }
        }

        private void cmbDeviceAttributes_PreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            // The drop-down opens only while Device is the selected source and at least one device
            // attribute suggestion is loaded; with a null or empty list, typing leaves it closed.
            if (ViewModel.Source == AzureActiveDirectorySource.Device && ViewModel.AvailableDeviceAttributes != null && ViewModel.AvailableDeviceAttributes.Any())
            {
                cmbDeviceAttributes.IsDropDownOpen = true;
            }
        }
        
        private void cmbUserAttributes_PreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            // Mirrors the device handler for the User source and the user attribute suggestions.
            if (ViewModel.Source == AzureActiveDirectorySource.User && ViewModel.AvailableUserAttributes != null && ViewModel.AvailableUserAttributes.Any())
            {
                cmbUserAttributes.IsDropDownOpen = true;
            }
        }
        
        private void lnkConnectionFailed_Click(object sender, RoutedEventArgs e)
        {
            // Shows the exception kept by the view model from loading attribute suggestions.
            ErrorDialog.ShowError(ViewModel.AzureAttributesLoadingException, "8CB5", false, Properties.Resources.ErrorLoadingAzureAttributeSuggestions);
        }

        private void entriesPreviewErrorLink_Click(object sender, RoutedEventArgs e)
        {
            // Shows the exception kept by the view model from loading the preview entries.
            ErrorDialog.ShowError(ViewModel.AzureEntriesLoadingException, "CBE1", false, Properties.Resources.ErrorLoadingAzureAttributeSuggestions);
        }

        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            ViewModel.RefreshPreview();
        }

        #endregion
    }
}
