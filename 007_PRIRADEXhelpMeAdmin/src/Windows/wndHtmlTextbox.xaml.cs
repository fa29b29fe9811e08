/*
 * Code-behind for a dialog that creates or edits one single-line textbox field of an HTML form. A
 * constructor picks either a new textbox tied to the given parent or an existing one, marking the
 * latter as editing, and SetUp then builds the bound window view model from the textbox's id,
 * caption, validator flags, default value, description and parent. Edits reach the textbox only
 * when TryToSave calls ViewModel.Save and, on success, sets DialogResult to close the window.
 * root_Closing runs AskForSaveOrCancel on every close, so unsaved edits lead to a save, discard or
 * stay prompt.
 */
using System;
using System.ComponentModel;
using System.Windows;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel;
using Types = PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Windows
{
    public partial class wndHtmlTextbox
    {
        /// <summary>
        /// Starts null and is filled by SetUp; bindings follow it because it is a dependency
        /// property.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register(nameof(ViewModel), typeof(wndHtmlTextboxViewModel), typeof(wndHtmlTextbox), new PropertyMetadata(null));

        public wndHtmlTextbox(IParentService parent)
        {
            InitializeComponent();
            // New textbox with null text values and both flags false, linked to the given parent.
            _textbox = new HtmlTextboxViewModel(null,
                                                null,
                                                null,
                                                null,
                                                false,
                                                false,
                                                parent);
            SetUp();
        }

        public wndHtmlTextbox(HtmlTextboxViewModel textbox)
        {
            InitializeComponent();
            IsEditing = true;
            _textbox = textbox;
            // Must follow the assignment above, since SetUp reads _textbox.
            SetUp();
        }

        public wndHtmlTextboxViewModel ViewModel
        {
            get => (wndHtmlTextboxViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public bool IsEditing
        {
            get => (bool)GetValue(IsEditingProperty);
            set => SetValue(IsEditingProperty, value);
        }

        /// <summary>
        /// The caller reads this after closing; Save gets the field by ref, so it can point to a
        /// replaced instance.
        /// </summary>
        public HtmlTextboxViewModel Textbox => _textbox;

        private void SetUp()
        {
            try
            {
                // The window view model gets values, not the textbox, so the textbox is untouched
                // until Save.
                ViewModel = new wndHtmlTextboxViewModel(Textbox.Id,
                                                        Textbox.Caption,
                                                        Textbox.NotEmptyValidator,
                                                        Textbox.EmailValidator,
                                                        Textbox.DefaultValue,
                                                        Textbox.Description,
                                                        Textbox.Parent) { IsValidationActive = false };
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "52D8");
            }
        }

        private bool AskForSaveOrCancel()
        {
            // After a successful save, DialogResult is true and the close caused by setting it
            // must not prompt again.
            if (DialogResult == true)
            {
                return true;
            }

            var checkForUnsavedChanges = new CheckForUnsavedChanges();
            // Save closes only when saving works, DontSave closes without saving, Cancel keeps the
            // window open.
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

        private bool TryToSave()
        {
            try
            {
                // When Save returns false the window stays open and false is returned.
                if (!ViewModel.Save(ref _textbox))
                {
                    return false;
                }

                DialogResult = true;
                return true;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "89BF");
                return false;
            }
        }

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            txtId.FocusAndSetCaret();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // The result is ignored because success already closes the window.
            TryToSave();
        }

        private void root_Closing(object sender, CancelEventArgs e)
        {
            if (!AskForSaveOrCancel())
            {
                // Cancelling the event keeps the window open for any close route.
                e.Cancel = true;
            }
        }

        public static readonly DependencyProperty IsEditingProperty =
            DependencyProperty.Register(nameof(IsEditing), typeof(bool), typeof(wndHtmlTextbox),
                                        new PropertyMetadata(false));

        /// <summary>
        /// Not readonly because it is passed by ref to Save.
        /// </summary>
        private HtmlTextboxViewModel _textbox;
    }
}
