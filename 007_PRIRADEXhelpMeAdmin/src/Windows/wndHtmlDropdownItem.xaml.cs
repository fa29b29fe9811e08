/*
 * Code-behind for a dialog that creates or edits one dropdown item of an HTML form. Either
 * constructor fixes the item being worked on (a new blank item attached to the given parent, or an
 * existing one) and then calls SetUp, which fills the distribution-profile list and builds a
 * separate window view model from the item's current values. The window binds to ViewModel, and
 * changes reach the item only when TryToSave calls ViewModel.Save, which also sets DialogResult.
 * Every close goes through root_Closing and AskForSaveOrCancel, so a close after a successful save
 * passes, while any other close asks whether to save, discard or stay.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Data;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel;

namespace PRIRADEX.helpMe.Admin.Windows
{
    public partial class wndHtmlDropdownItem
    {
        /// <summary>
        /// Dependency property so XAML bindings notice when SetUp replaces the view model; it stays
        /// null until then.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register(nameof(ViewModel), typeof(wndHtmlDropdownItemViewModel), typeof(wndHtmlDropdownItem),
                new PropertyMetadata(null));

        public wndHtmlDropdownItem(IParentService parent,
                                   DistributionProfilesViewModel distributionProfilesViewModel)
        {
            InitializeComponent();
            // New-item path: text values start null and the child collection empty, and Parent is
            // set here because SetUp later casts it to HtmlDropdownViewModel.
            _htmlDropdownItem = new HtmlDropdownItemViewModel(null,
                                                              null,
                                                              null,
                                                              null,
                                                              new NotifySpecificPropertyChangedObservableCollection<
                                                                  BaseHtmlItemViewModel>(),
                                                              null,
                                                              false)
                                {
                                    Parent = parent
                                };
            // SetUp must run after _htmlDropdownItem is assigned, since it reads the item's values
            // and its Parent.
            SetUp(distributionProfilesViewModel);
        }

        public wndHtmlDropdownItem(HtmlDropdownItemViewModel cbItem,
                                   DistributionProfilesViewModel distributionProfilesViewModel)
        {
            InitializeComponent();
            IsEditing = true;
            // The caller's own item is kept, so a successful save changes or replaces the object
            // the caller holds.
            _htmlDropdownItem = cbItem;
            SetUp(distributionProfilesViewModel);
        }

        public wndHtmlDropdownItemViewModel ViewModel
        {
            get => (wndHtmlDropdownItemViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public bool IsEditing
        {
            get => (bool)GetValue(IsEditingProperty);
            set => SetValue(IsEditingProperty, value);
        }

        /// <summary>
        /// Read by the caller after the dialog closes; because Save takes the field by ref, this
        /// can be a different instance from the one passed in.
        /// </summary>
        public HtmlDropdownItemViewModel HtmlDropdownItem => _htmlDropdownItem;

        public DistributionProfilesViewModel DistributionProfilesViewModel { get; set; }

        /// <summary>
        /// Returns true when the window may close. A successful TryToSave sets DialogResult, which
        /// closes the modal window and raises Closing again, so the early return stops the user
        /// being asked a second time.
        /// </summary>
        private bool AskForSaveOrCancel()
        {
            if (DialogResult == true)
            {
                return true;
            }

            var checkForUnsavedChanges = new CheckForUnsavedChanges();
            // Save closes only if saving succeeds; DontSave closes and drops the edits in
            // ViewModel; Cancel keeps the window open.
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

        private void SetUp(DistributionProfilesViewModel distributionProfilesViewModel)
        {
            try
            {
                DistributionProfilesViewModel = distributionProfilesViewModel;
                var viewSource = (CollectionViewSource)FindResource("DistributionProfilesViewSource");
                // Keys are the shown text and values the profile id; the first entry maps the
                // localized no-profile text to null, matching a null DistributionProfile. For
                // UsedIds "A","B" the list becomes (no-profile text, null), ("A","A"), ("B","B").
                // A repeated id makes Add throw, which the catch below reports.
                var items = new Dictionary<string, string>
                {
                    { Properties.Resources.WindowGeneralUseNoDistributionProfile, null }
                };
                foreach (var id in DistributionProfilesViewModel.UsedIds)
                {
                    items.Add(id, id);
                }
                viewSource.Source = items;
                // Throws, and is reported below, if Parent is not an HtmlDropdownViewModel.
                var parent = (HtmlDropdownViewModel)HtmlDropdownItem.Parent;
                ViewModel = new wndHtmlDropdownItemViewModel(HtmlDropdownItem.Id,
                                                             HtmlDropdownItem.Caption,
                                                             HtmlDropdownItem.Description,
                                                             HtmlDropdownItem.Information,
                                                             HtmlDropdownItem.DistributionProfile?.Id,
                                                             parent.UsedDropDownItemIds)
                            {
                                IsValidationActive = false,
                                DistributionProfilesViewModel = distributionProfilesViewModel
                            };
            } 
            catch (Exception e)
            {
                ErrorDialog.ShowError(e, "6EFE", true);
            }
        }

        /// <summary>
        /// Returns false and keeps the window open when Save rejects the input or throws; on
        /// success DialogResult = true closes the window and tells the ShowDialog caller the item
        /// was saved.
        /// </summary>
        private bool TryToSave()
        {
            try
            {
                if (!ViewModel.Save(ref _htmlDropdownItem))
                {
                    return false;
                }

                DialogResult = true;
                return true;
            }
            catch (Exception e)
            {
                ErrorDialog.ShowError(e, "5245");
                return false;
            }
        }

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            txtId.FocusAndSetCaret();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // The result is not needed: success closes the window, failure leaves it open for
            // correction.
            TryToSave();
        }

        private void root_Closing(object sender, CancelEventArgs e)
        {
            // Cancelling the event keeps the window open for every close route, including the
            // title-bar button.
            if (!AskForSaveOrCancel())
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Defaults to false, so only the editing constructor turns it on.
        /// </summary>
        public static readonly DependencyProperty IsEditingProperty =
            DependencyProperty.Register(nameof(IsEditing), typeof(bool), typeof(wndHtmlDropdownItem),
                                        new PropertyMetadata(false));

        /// <summary>
        /// Not readonly because it is passed by ref to ViewModel.Save.
        /// </summary>
        private HtmlDropdownItemViewModel _htmlDropdownItem;
    }
}
