/*
 * Dialog for creating or editing a distribution profile. Each constructor stores a profile in a
 * backing field, a blank one for a new entry, and SetUp copies its values into a separate
 * wndDistributionProfileViewModel that the XAML binds to. Email recipients are added, edited and
 * removed through a child wndEmailRecipient dialog and the list view. Saving passes the backing
 * field by reference to the view model's Save, records the id in the shared UsedIds set and sets
 * DialogResult, which closes the window. Closing the window any other way first asks whether to
 * save, discard or stay.
 */
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using System;
using System.Collections.Generic;
using System.Windows;

namespace PRIRADEX.helpMe.Admin.Windows {
    /// <summary>
    /// Interaktionslogik für wndDistributionProfile.xaml
    /// </summary>
    public partial class wndDistributionProfile : Window {
        /// <summary>
        /// Registered as a dependency property so XAML bindings pick up the view model that SetUp
        /// assigns after InitializeComponent has run.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            nameof(ViewModel),
            typeof(wndDistributionProfileViewModel),
            typeof(wndDistributionProfile)
        );
        public wndDistributionProfileViewModel ViewModel {
            get { return (wndDistributionProfileViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        public static readonly DependencyProperty IsValidatingProperty = DependencyProperty.Register(
                    name: nameof(IsValidating),
                    propertyType: typeof(bool),
                    ownerType: typeof(wndDistributionProfile),
                    typeMetadata: new PropertyMetadata(false));
        public bool IsValidating {
            get { return (bool)GetValue(IsValidatingProperty); }
            set { SetValue(IsValidatingProperty, ViewModel?.IsValidating); }
        }

        /// <summary>
        /// False for a new profile and true when an existing one is passed in; the default of false
        /// matches the first constructor.
        /// </summary>
        public static readonly DependencyProperty IsEditingProperty = DependencyProperty.Register(
                    name: nameof(IsEditing),
                    propertyType: typeof(bool),
                    ownerType: typeof(wndDistributionProfile),
                    typeMetadata: new PropertyMetadata(false));
        public bool IsEditing {
            get { return (bool)GetValue(IsEditingProperty); }
            set { SetValue(IsEditingProperty, value); }
        }


        /// <summary>
        /// A dependency property so the XAML can bind to the connection settings; SetUp fills it
        /// from the constructor argument.
        /// </summary>
        public static readonly DependencyProperty ConnectionSettingsViewModelProperty = DependencyProperty.Register(
                    name: nameof(ConnectionSettingsViewModel),
                    propertyType: typeof(ConnectionSettingsViewModel),
                    ownerType: typeof(wndDistributionProfile)
        );
        public ConnectionSettingsViewModel ConnectionSettingsViewModel {
            get { return (ConnectionSettingsViewModel)GetValue(ConnectionSettingsViewModelProperty); }
            set { SetValue(ConnectionSettingsViewModelProperty, value); }
        }


        /// <summary>
        /// A plain field because TryToSave passes it by ref to ViewModel.Save, which may assign it;
        /// DistributionProfile then returns whatever Save left there.
        /// </summary>
        private DistributionProfileViewModel _distributionProfile;
        public DistributionProfileViewModel DistributionProfile { get { return _distributionProfile; } }

        /// <summary>
        /// Shared with the caller; a successful save adds the id here, so later dialogs given the
        /// same set see that id as taken.
        /// </summary>
        public HashSet<string> UsedIds { get; }

        /// <summary>
        /// New-profile mode starts from an empty profile with DeliveryTypes.None, no connection and
        /// an empty recipient collection. The field must be set before SetUp, which reads every
        /// value from DistributionProfile.
        /// </summary>
        public wndDistributionProfile(HashSet<string> usedIds, ConnectionSettingsViewModel connectionSettingsViewModel) {
            InitializeComponent();

            _distributionProfile = new(null, DeliveryTypes.None, null, null, null, false, new NotifyPropertyChangedObservableCollection<EmailRecipient>());
            UsedIds = usedIds;
            IsEditing = false;
            SetUp(connectionSettingsViewModel);
        }

        /// <summary>
        /// Edit mode keeps the given profile as the backing field; it changes only through
        /// ViewModel.Save.
        /// </summary>
        public wndDistributionProfile(DistributionProfileViewModel distributionProfile, HashSet<string> usedIds, ConnectionSettingsViewModel connectionSettingsViewModel) {
            InitializeComponent();

            IsEditing = true;
            _distributionProfile = distributionProfile;
            UsedIds = usedIds;
            SetUp(connectionSettingsViewModel);
        }

        /// <summary>
        /// When DialogResult is already true, the window is closing after a successful save, so no
        /// prompt is shown. Save returns the result of TryToSave, so a failed save keeps the window
        /// open; DontSave lets it close and Cancel keeps it open.
        /// </summary>
        private bool AskForSaveOrCancel() {
            if(DialogResult == true) return true;
            CheckForUnsavedChanges ask = new();
            SaveBeforExitResults result = ask.AskForSaveOrCancel(viewModel: ViewModel, isSave: false);

            switch(result) {
                case SaveBeforExitResults.Save:
                    return TryToSave();
                case SaveBeforExitResults.DontSave:
                    return true;
                case SaveBeforExitResults.Cancel:
                    return false;
                default:
                    throw new ArgumentOutOfRangeException(nameof(result));
            }
        }

        /// <summary>
        /// Needs InitializeComponent to have run, because DeliveryTypeViewSource is a XAML resource
        /// and FindResource throws if it is missing.
        /// </summary>
        private void SetUp(ConnectionSettingsViewModel connectionSettingsViewModel) {
            ConnectionSettingsViewModel = connectionSettingsViewModel;

            var deliveryTypeViewSource = (System.Windows.Data.CollectionViewSource)FindResource("DeliveryTypeViewSource");
            deliveryTypeViewSource.Source = EnumExtensions.GetItemList<DeliveryTypes>();

            // Only the connection's name goes to the view model, and for a new profile that name
            // is null. The recipient collection passed is the result of Clone() cast back to its
            // collection type; the cast throws if Clone returns anything else.
            ViewModel = new(
                id: DistributionProfile.Id,
                deliveryType: DistributionProfile.DeliveryType,
                deliveryConnection: DistributionProfile.DeliveryConnection?.Name,
                emailSubjectTemplate: DistributionProfile.EmailSubjectTemplate,
                emailContentTemplatePath: DistributionProfile.EmailContentTemplatePath,
                sendCopyToSender: DistributionProfile.SendCopyToSender,
                emailRecipients: (NotifyPropertyChangedObservableCollection<EmailRecipient>)DistributionProfile.EmailRecipients.Clone(),
                usedIds: UsedIds,
                connectionSettingsViewModel: connectionSettingsViewModel
            );
        }

        /// <summary>
        /// Returns false and leaves the window open when Save reports failure or throws; an
        /// exception is shown rather than passed on.
        /// </summary>
        private bool TryToSave() {
            try {
                if(!ViewModel.Save(ref _distributionProfile)) return false;

                // HashSet.Add leaves the set unchanged when the id is already present, for example
                // when an edited profile keeps its id.
                UsedIds.Add(ViewModel.Id);
                // Setting DialogResult closes the dialog, and the Closing event that follows
                // passes through AskForSaveOrCancel without a prompt.
                DialogResult = true;
                return true;
            } catch(Exception ex) {
                Controls.ErrorDialog.ShowError(ex, "5245", false);
                return false;
            }
        }

        /// <summary>
        /// Only a confirmed result (DialogResult true) is added; the new recipient is then selected
        /// and focused in the list.
        /// </summary>
        private void AddEmailRecipient() {
            try {
                wndEmailRecipient wndEmailRecipient = new() { Owner = this };
                wndEmailRecipient.ShowDialog();
                if(wndEmailRecipient.DialogResult != true) return;

                ViewModel.EmailRecipients.Add(wndEmailRecipient.EmailRecipient);
                lvwEmailRecipient.SelectedItem = wndEmailRecipient.EmailRecipient;
                lvwEmailRecipient.FocusSelectedItem();
            } catch(Exception ex) {
                Controls.ErrorDialog.ShowError(ex, "3243", false);
            }
        }

        /// <summary>
        /// Does nothing unless an EmailRecipient is selected. The selected instance is handed to
        /// the dialog and the list itself is not changed here, so DialogResult is not checked.
        /// </summary>
        private void EditSelectedEmailRecipient() {
            try {
                if(lvwEmailRecipient.SelectedItem is not EmailRecipient selectedEmailRecipient) return;

                wndEmailRecipient wndEmailRecipient = new(selectedEmailRecipient) { Owner = this };
                wndEmailRecipient.ShowDialog();

                lvwEmailRecipient.FocusSelectedItem();
            } catch(Exception ex) {
                Controls.ErrorDialog.ShowError(ex, "B9EE", false);
            }
        }

        /// <summary>
        /// Does nothing without a selection; RemoveAndUpdateSelectedItem handles both the removal
        /// from ViewModel.EmailRecipients and the new selection.
        /// </summary>
        private void DeleteSelectedEmailRecipient() {
            try {
                if(lvwEmailRecipient.SelectedItem == null) return;
                lvwEmailRecipient.RemoveAndUpdateSelectedItem(ViewModel.EmailRecipients);
            } catch(Exception ex) {
                Controls.ErrorDialog.ShowError(ex, "8447", false);
            }
        }

        /// <summary>
        /// Enter edits and Delete removes the selected recipient; e.Handled is not set, so these
        /// keys keep routing, and all other keys are ignored.
        /// </summary>
        private void lvwEmailRecipient_PreviewKeyDown(object sender, System.Windows.Input.KeyEventArgs e) {
            switch(e.Key) {
                case System.Windows.Input.Key.Return:
                    EditSelectedEmailRecipient();
                    break;
                case System.Windows.Input.Key.Delete:
                    DeleteSelectedEmailRecipient();
                    break;
            }
        }



        #region Form Events

        private void root_Loaded(object sender, RoutedEventArgs e) {
            txtId.FocusAndSetCaret();
        }

        #endregion

        #region Button Events

        private void btnSave_Click(object sender, RoutedEventArgs e) {
            TryToSave();
        }

        #endregion

        #region MenuItem

        private void btnAddEmailRecipient_Click(object sender, RoutedEventArgs e) {
            AddEmailRecipient();
        }

        private void miAddEmailRecipient_Click(object sender, RoutedEventArgs e) {
            AddEmailRecipient();
        }

        private void btnEditEmailRecipient_Click(object sender, RoutedEventArgs e) {
            EditSelectedEmailRecipient();
        }
        private void miEdit_Click(object sender, RoutedEventArgs e) {
            EditSelectedEmailRecipient();
        }

        private void btnDeleteEmailRecipient_Click(object sender, RoutedEventArgs e) {
            DeleteSelectedEmailRecipient();
        }
        private void miDelete_Click(object sender, RoutedEventArgs e) {
            DeleteSelectedEmailRecipient();
        }

        #endregion MenuItem

        #region ListView


        private void lvwEmailRecipient_MouseDoubleClick(object sender, System.Windows.Input.MouseButtonEventArgs e) {
            EditSelectedEmailRecipient();
        }

        #endregion //ListView

        /// <summary>
        /// Cancels closing when the user picks Cancel or when a chosen save fails.
        /// </summary>
        private void root_Closing(object sender, System.ComponentModel.CancelEventArgs e) {
            if(!AskForSaveOrCancel()) e.Cancel = true;
        }
    }
}
