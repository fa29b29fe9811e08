using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Windows;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Interaction logic for DistributionProfiles.xaml
    /// </summary>
    public partial class DistributionProfiles
    {
        public DistributionProfiles()
        {
            InitializeComponent();
        }

        #region Properties

        /// <summary>
        /// The ListView binds to ViewModel.DistributionProfiles through ElementName=root, so the
        /// list stays empty until this property is set.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(nameof(ViewModel),
            typeof(DistributionProfilesViewModel), typeof(DistributionProfiles), new PropertyMetadata(null));

        public DistributionProfilesViewModel ViewModel
        {
            get { return (DistributionProfilesViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        /// <summary>
        /// This property must be set before a delete runs, because DeleteSelectedItem calls it to
        /// find dropdown items that refer to the profile.
        /// </summary>
        public static readonly DependencyProperty HtmlSupportCaseViewModelProperty = DependencyProperty.Register(
            nameof(HtmlSupportCaseViewModel),
            typeof(HtmlSupportCaseViewModel), typeof(DistributionProfiles), new PropertyMetadata(null));

        public HtmlSupportCaseViewModel HtmlSupportCaseViewModel
        {
            get { return (HtmlSupportCaseViewModel)GetValue(HtmlSupportCaseViewModelProperty); }
            set { SetValue(HtmlSupportCaseViewModelProperty, value); }
        }

        /// <summary>
        /// The value is handed on to every wndDistributionProfile opened from this view, for both
        /// add and edit.
        /// </summary>
        public static readonly DependencyProperty ConnectionSettingsViewModelProperty =
            DependencyProperty.Register(nameof(ConnectionSettingsViewModel), typeof(ConnectionSettingsViewModel),
                typeof(DistributionProfiles), new PropertyMetadata(null));

        public ConnectionSettingsViewModel ConnectionSettingsViewModel
        {
            get { return (ConnectionSettingsViewModel)GetValue(ConnectionSettingsViewModelProperty); }
            set { SetValue(ConnectionSettingsViewModelProperty, value); }
        }

        #endregion

        #region new EventHandlers
        /// <summary>
        /// This sub is used, if the user clicks an item or the edit button.
        /// </summary>
        private void EditSelected()
        {
            // UsedIds is static on DistributionProfilesViewModel, so every instance of this view
            // shares the same set of ids.
            try
            {
                // Check if the distribution profile is selected
                if (!(lvwDistributionProfiles.SelectedItem is DistributionProfileViewModel selectedDistributionProfile))
                    return;

                // Remove the id from the list of the presently used ids.
                DistributionProfilesViewModel.UsedIds.Remove(selectedDistributionProfile.Id);

                // Else display the wndDistributionProfile
                var wndDistribution = new wndDistributionProfile(selectedDistributionProfile, DistributionProfilesViewModel.UsedIds, ConnectionSettingsViewModel)
                {
                    Owner = Window.GetWindow(this)
                };
                // The id was taken out of UsedIds before the dialog, so the dialog can keep its
                // own id without it counting as taken. It is added back afterwards whether or not
                // the dialog was confirmed, so UsedIds ends up holding the profile's id again.
                wndDistribution.ShowDialog();

                // Add the id - Remember: No check is made. Remember for a feature, store the used ids in the original instance!
                DistributionProfilesViewModel.UsedIds.Add(wndDistribution.DistributionProfile.Id);

                // Focus on the list to update the selected profile in the window to be able to edit it again.
                lvwDistributionProfiles.FocusSelectedItem();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "9A35", false);
            }
        }

        /// <summary>
        /// This sub is used for adding a Distribution Profile.
        /// </summary>
        private void AddProfile()
        {
            // The new profile and its id are added only when DialogResult is true. A cancelled
            // dialog leaves both the list and UsedIds unchanged.
            try
            {

                // The window for creating a DistributionProfile
                var wndDistribution = new wndDistributionProfile(DistributionProfilesViewModel.UsedIds, ConnectionSettingsViewModel)
                {
                    Owner = Window.GetWindow(this)
                };
                wndDistribution.ShowDialog();

                // Do nothing if the user cancels the dialog
                if (wndDistribution.DialogResult != true)
                    return;

                // Add the new DistributionProfile 
                ViewModel.DistributionProfiles.Add(wndDistribution.DistributionProfile);

                // Remember: No check is made. Remember for a feature, store the used ids in the original instance!
                DistributionProfilesViewModel.UsedIds.Add(wndDistribution.DistributionProfile.Id);

                // Select the new DistributionProfile, so one change the names etc. without scrolling..
                lvwDistributionProfiles.SelectedItem = wndDistribution.DistributionProfile;

                // Focus on the ListView - necessary to be able to edit the new profile without moving the cursors..
                lvwDistributionProfiles.FocusSelectedItem();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "F621", false);
            }
        }

        /// <summary>
        /// If the delete button is pressed. The selected item should be deleted.
        /// </summary>
        private void DeleteSelectedItem()
        {
            // Each step below returns early without changing anything. Only the final two steps
            // change UsedIds and the list.
            try
            {
                // Check if there is even a selected item that can be deleted.
                if (lvwDistributionProfiles.SelectedItem == null)
                    return;

                // Ask the user if it is corrct to delete this distribution profile.
                if (MessageBoxHelper.ShowCentered(Properties.Resources.MessageBoxDeleteQuestionDescription,
                        Properties.Resources.MessageBoxDeleteQuestionCaption, MessageBoxButton.OKCancel,
                        MessageBoxImage.Question, Window.GetWindow(this)) == MessageBoxResult.Cancel)
                {
                    // The result is compared only with Cancel, so any other result from the
                    // message box continues with the delete.
                    return;
                }

                // If is - like updating - even editable.
                if (!((IEditableCollectionView)lvwDistributionProfiles.Items).CanRemove)
                    return;

                // Check if this profile is referenced at least one item. Ask if the user want to remove the reference.
                var selectedDistributionProfile = lvwDistributionProfiles.SelectedItem as DistributionProfileViewModel;

                // Display all items that reference this profile - using a new list to prevent exception while iterating and changing the same list.
                var allItems = HtmlSupportCaseViewModel.GetAllDropDownItemsWithReferenceToProfil(selectedDistributionProfile);

                // When no dropdown item refers to the profile, the second dialog is skipped. The
                // delete then goes ahead on the earlier OK alone.
                if (allItems.Any())
                {
                    // Initialize the wndAskBeforeDeleteDistributionProfil and display it
                    var wndAskDelete = new wndAskBeforeDeleteDistributionProfile(allItems) { Owner = Window.GetWindow(this) };
                    wndAskDelete.ShowDialog();

                    // Cancel if user clicks cancels..
                    if (wndAskDelete.DialogResult != true)
                        return;

                    // Remove references from all items!
                    foreach (var item in allItems)
                    {
                        // Clearing each reference before the profile is removed keeps no dropdown
                        // item pointing at a profile that is no longer in the list. This only runs
                        // after the user confirmed in wndAskBeforeDeleteDistributionProfile.
                        // Cancelling there returns before any reference or id is touched.
                        item.DistributionProfile = null;
                    }
                }

                // Remove the id from the list of the presently used ids.
                DistributionProfilesViewModel.UsedIds.Remove(selectedDistributionProfile.Id);

                // Remove the selected item and update the selection.
                lvwDistributionProfiles.RemoveAndUpdateSelectedItem(ViewModel.DistributionProfiles);
            }
            catch (Exception ex)
            {
                // The third argument is false here, the same as in the other handlers of this
                // view.
                ErrorDialog.ShowError(ex, "0828", false);
            }
        }
        #endregion

        #region Eventhandlers

        #region Events of the ListView

        /// <summary>
        /// Edit the selected item on MouseDoubleClick
        /// </summary>
        private void lvwDistributionProfiles_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            // The handler is attached to each ListViewItem through the ItemContainerStyle, so a
            // double click on empty list space does not start an edit.
            EditSelected();
        }

        /// <summary>
        /// Edit the selected item on "Enter"; delete the selected on "Del"
        /// </summary>
        private void lvwDistributionProfiles_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // PreviewKeyDown is the tunnelling event, so Return and Delete reach these handlers
            // before the ListView handles the keys itself. All other keys pass through untouched.
            switch (e.Key)
            {
                case Key.Return:
                    EditSelected();
                    break;
                case Key.Delete:
                    DeleteSelectedItem();
                    break;
            }
        }
        #endregion Events of ListView

        #region Events of Menu and Button
        /// <summary>
        /// Edit Button
        /// </summary>
        private void btnEdit_Click(object sender, RoutedEventArgs e)
        {
            // The toolbar button and the context menu share EditSelected, so editing behaves the
            // same from every entry point.
            EditSelected();
        }

        /// <summary>
        /// Edit Menu
        /// </summary>
        private void miEdit_Click(object sender, RoutedEventArgs e)
        {
            EditSelected();
        }

        /// <summary>
        /// Add Button
        /// </summary>
        private void btnAdd_Click(object sender, RoutedEventArgs e)
        {
            // The toolbar button and the context menu share AddProfile.
            AddProfile();
        }

        /// <summary>
        /// Add Menu
        /// </summary>
        private void miAdd_Click(object sender, RoutedEventArgs e)
        {
            AddProfile();
        }

        /// <summary>
        /// Delete Button
        /// </summary>
        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // The toolbar button, the context menu and the Delete key all use DeleteSelectedItem,
            // so each one asks for confirmation.
            DeleteSelectedItem();
        }

        /// <summary>
        /// Delete Menu
        /// </summary>
        private void miDelete_Click(object sender, RoutedEventArgs e)
        {
            DeleteSelectedItem();
        }

        #endregion Events of Menu and Button

        #endregion EventHandlers
    }
}
