/*
 * Code-behind for a dialog that creates or edits one textarea field of an HTML form. The
 * constructor chooses the textarea (a new one made with the given parent, or an existing one
 * marked as editing), and SetUp copies its settings, including Rows and AutoGrow, into a separate
 * window view model bound by the XAML. The textarea itself changes only through ViewModel.Save in
 * TryToSave, which closes the window by setting DialogResult. Closing always passes through
 * AskForSaveOrCancel, which lets a saved window go and otherwise asks the user to save, discard or
 * stay.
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
    public partial class wndHtmlTextarea
    {
        /// <summary>
        /// Null until SetUp assigns it; as a dependency property, bindings refresh when it is set.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register(nameof(ViewModel), typeof(wndHtmlTextareaViewModel), typeof(wndHtmlTextarea), new PropertyMetadata(null));

        public wndHtmlTextarea(IParentService parent)
        {
            InitializeComponent();
            // Blank new textarea: text values null, flags false, and the given parent passed in so
            // SetUp can hand it on.
            _textarea = new HtmlTextareaViewModel(null,
                                                  null,
                                                  null,
                                                  null, 
                                                  false,
                                                  false,
                                                  6,
                                                  false,
                                                  parent);
            SetUp();
        }

        public wndHtmlTextarea(HtmlTextareaViewModel textarea)
        {
            InitializeComponent();
            IsEditing = true;
            _textarea = textarea;
            // SetUp runs last because it reads the assigned _textarea.
            SetUp();
        }

        public wndHtmlTextareaViewModel ViewModel
        {
            get => (wndHtmlTextareaViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public bool IsEditing
        {
            get => (bool)GetValue(IsEditingProperty);
            set => SetValue(IsEditingProperty, value);
        }

        /// <summary>
        /// Read by the caller after closing; since Save gets the field by ref, it may hold a new
        /// instance.
        /// </summary>
        public HtmlTextareaViewModel Textarea => _textarea;

        private void SetUp()
        {
            try
            {
                // Only values and Parent are passed, not the textarea, so edits made in the window
                // stay off the textarea until Save.
                ViewModel = new wndHtmlTextareaViewModel(Textarea.Id,
                                                         Textarea.Caption,
                                                         Textarea.NotEmptyValidator,
                                                         Textarea.EmailValidator,
                                                         Textarea.DefaultValue,
                                                         Textarea.Description,
                                                         Textarea.Rows,
                                                         Textarea.AutoGrow,
                                                         Textarea.Parent) { IsValidationActive = false };
            }
            catch (Exception ex)
            {
                // On failure ViewModel keeps its previous value, which is null when called from a
                // constructor.
                ErrorDialog.ShowError(ex, "52D8");
            }
        }

        private bool AskForSaveOrCancel()
        {
            // Setting DialogResult in TryToSave closes the window and raises Closing again; this
            // return skips a second prompt.
            if (DialogResult == true)
            {
                return true;
            }

            var checkForUnsavedChanges = new CheckForUnsavedChanges();
            // Save closes only if saving succeeds, DontSave closes and discards, Cancel keeps the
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
                // A false result keeps the window open and leaves DialogResult unset.
                if (!ViewModel.Save(ref _textarea))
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
            // Success closes the window through DialogResult, so the result is not checked.
            TryToSave();
        }

        private void root_Closing(object sender, CancelEventArgs e)
        {
            if (!AskForSaveOrCancel())
            {
                // Cancelling here covers every way of closing the window.
                e.Cancel = true;
            }
        }

        public static readonly DependencyProperty IsEditingProperty =
            DependencyProperty.Register(nameof(IsEditing), typeof(bool), typeof(wndHtmlTextarea),
                                        new PropertyMetadata(false));

        /// <summary>
        /// Not readonly because Save receives it by ref.
        /// </summary>
        private HtmlTextareaViewModel _textarea;
    }
}
