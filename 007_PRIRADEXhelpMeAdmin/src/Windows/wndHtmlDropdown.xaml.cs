/*
 * Dialog for creating or editing an HTML dropdown definition. Either a blank HtmlDropdownViewModel
 * with the given parent or an existing one is kept in a backing field, and its values are copied
 * into a wndHtmlDropdownViewModel that the XAML binds to. Saving passes the field by reference to
 * the view model's Save and, on success, sets DialogResult, which closes the window. Closing the
 * window any other way first asks whether to save, discard or stay.
 */
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;

namespace PRIRADEX.helpMe.Admin.Windows {
    /// <summary>
    /// Interaktionslogik für wndHtmlDropdown.xaml
    /// </summary>
    public partial class wndHtmlDropdown : Window {
        /// <summary>
        /// A dependency property so XAML bindings follow the view model that SetUp creates.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            nameof(ViewModel),
            typeof(wndHtmlDropdownViewModel),
            typeof(wndHtmlDropdown)
        );
        public wndHtmlDropdownViewModel ViewModel {
            get { return (wndHtmlDropdownViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        public static readonly DependencyProperty IsEditingProperty = DependencyProperty.Register(
                    name: nameof(IsEditing),
                    propertyType: typeof(bool),
                    ownerType: typeof(wndHtmlDropdown),
                    typeMetadata: new PropertyMetadata(false));
        public bool IsEditing {
            get { return (bool)GetValue(IsEditingProperty); }
            set { SetValue(IsEditingProperty, value); }
        }


        /// <summary>
        /// Passed by ref to ViewModel.Save, so Dropdown returns whatever Save leaves in this field.
        /// </summary>
        private HtmlDropdownViewModel _dropdown;
        public HtmlDropdownViewModel Dropdown { get { return _dropdown; } }


        /// <summary>
        /// New mode sets all text values to null, both validator flags to false, and starts with an
        /// empty item collection and an empty id set, keeping the given parent; IsEditing stays
        /// false.
        /// </summary>
        public wndHtmlDropdown(IParentService parent) {
            InitializeComponent();

            _dropdown = new(null, null, null, null, false, false, new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItemViewModel>(), new HashSet<string>(), parent);
            SetUp();
        }

        public wndHtmlDropdown(HtmlDropdownViewModel dropdown) {
            InitializeComponent();

            IsEditing = true;
            _dropdown = dropdown;
            SetUp();
        }


        /// <summary>
        /// Only the scalar fields and the parent are copied to the view model, not the items, and
        /// validation starts out inactive. If construction throws, the error is shown and ViewModel
        /// stays unset.
        /// </summary>
        private void SetUp() {
            try {
                ViewModel = new(
                    id: Dropdown.Id,
                    caption: Dropdown.Caption,
                    notEmptyValidator: Dropdown.NotEmptyValidator,
                    emailValidator: Dropdown.EmailValidator,
                    defaultValue: Dropdown.DefaultValue,
                    description: Dropdown.Description,
                    parent: Dropdown.Parent
                ) {
                    IsValidationActive = false
                };
            } catch(Exception ex) {
                Controls.ErrorDialog.ShowError(ex, "ABEF", false);
            }
        }

        /// <summary>
        /// No prompt is shown when DialogResult is already true after a successful save. Save keeps
        /// the window open if TryToSave fails, Cancel keeps it open and DontSave lets it close.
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
        /// Returns false and leaves the window open when Save reports failure or throws.
        /// </summary>
        private bool TryToSave() {
            try {
                if(!ViewModel.Save(ref _dropdown)) return false;

                DialogResult = true;
                return true;
            } catch(Exception ex) {
                Controls.ErrorDialog.ShowError(ex, "5245", false);
                return false;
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

        /// <summary>
        /// Cancels closing when the user picks Cancel or when a chosen save fails.
        /// </summary>
        private void root_Closing(object sender, CancelEventArgs e) {
            if(!AskForSaveOrCancel()) e.Cancel = true;
        }
    }
}
