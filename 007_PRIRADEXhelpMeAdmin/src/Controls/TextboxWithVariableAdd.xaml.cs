using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel;
using PRIRADEX.helpMe.Admin.Windows;
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PRIRADEX.helpMe.Admin.Properties;
using InputType = PRIRADEX.helpMe.Admin.Types.InputType;

namespace PRIRADEX.helpMe.Admin.Controls
{
    /// <summary>
    /// Interaktionslogik für TextboxWithVariableAdd.xaml
    /// </summary>
    public partial class TextboxWithVariableAdd : UserControl
    {
        #region <<<<<<<<<<<<<<<<<<<< Properties >>>>>>>>>>>>>>>>>>>>
        /// <summary>
        /// The text of the control
        /// </summary>
        public string Text
        {
            get { return (string)GetValue(TextProperty); }
            set { SetValue(TextProperty, value); }
        }

        /// <summary>
        /// Registered with plain PropertyMetadata, so bindings on Text are one-way unless the host
        /// sets Mode=TwoWay. Without it, typed or inserted placeholders never reach the host's
        /// source.
        /// </summary>
        public static readonly DependencyProperty TextProperty = DependencyProperty.Register("Text", typeof(string), typeof(TextboxWithVariableAdd), new PropertyMetadata(null));



        /// <summary>
        /// If set, the control will show an entry for active directory variables
        /// </summary>
        public bool ShowActiveDirectory
        {
            get { return (bool)GetValue(ShowActiveDirectoryProperty); }
            set { SetValue(ShowActiveDirectoryProperty, value); }
        }

        /// <summary>
        /// All menu entries default to visible. Setting a Show* property to false collapses that
        /// entry through BooleanToVisibility.
        /// </summary>
        public static readonly DependencyProperty ShowActiveDirectoryProperty = DependencyProperty.Register("ShowActiveDirectory", typeof(bool), typeof(TextboxWithVariableAdd), new PropertyMetadata(true));



        /// <summary>
        /// If set, the control will show an entry for azure active directory variables
        /// </summary>
        public bool ShowAzureActiveDirectory
        {
            get { return (bool)GetValue(ShowAzureActiveDirectoryProperty); }
            set { SetValue(ShowAzureActiveDirectoryProperty, value); }
        }

        public static readonly DependencyProperty ShowAzureActiveDirectoryProperty = DependencyProperty.Register("ShowAzureActiveDirectory", typeof(bool), typeof(TextboxWithVariableAdd), new PropertyMetadata(true));



        /// <summary>
        /// If set, the control will show an entry for the input fields
        /// </summary>
        public bool ShowInputField
        {
            get { return (bool)GetValue(ShowInputFieldProperty); }
            set { SetValue(ShowInputFieldProperty, value); }
        }

        public static readonly DependencyProperty ShowInputFieldProperty = DependencyProperty.Register("ShowInputField", typeof(bool), typeof(TextboxWithVariableAdd), new PropertyMetadata(true));



        /// <summary>
        /// If set, the control will show an entry for local variables
        /// </summary>
        public bool ShowLocal
        {
            get { return (bool)GetValue(ShowLocalProperty); }
            set { SetValue(ShowLocalProperty, value); }
        }

        public static readonly DependencyProperty ShowLocalProperty = DependencyProperty.Register("ShowLocal", typeof(bool), typeof(TextboxWithVariableAdd), new PropertyMetadata(true));



        /// <summary>
        /// If set, the control will show an entry for postdata variables
        /// </summary>
        public bool ShowPostData
        {
            get { return (bool)GetValue(ShowPostDataProperty); }
            set { SetValue(ShowPostDataProperty, value); }
        }

        public static readonly DependencyProperty ShowPostDataProperty = DependencyProperty.Register("ShowPostData", typeof(bool), typeof(TextboxWithVariableAdd), new PropertyMetadata(true));



        /// <summary>
        /// If set, the control will show an entry for resources
        /// </summary>
        public bool ShowResource
        {
            get { return (bool)GetValue(ShowResourceProperty); }
            set { SetValue(ShowResourceProperty, value); }
        }

        public static readonly DependencyProperty ShowResourceProperty = DependencyProperty.Register("ShowResource", typeof(bool), typeof(TextboxWithVariableAdd), new PropertyMetadata(true));
        
        /// <summary>
        /// If set, TextBox is enabled.
        /// </summary>
        public bool IsTextBoxEnabled
        {
            get { return (bool)GetValue(IsTextBoxEnabledProperty); }
            set { SetValue(IsTextBoxEnabledProperty, value); }
        }

        /// <summary>
        /// Only the inner TextBox is disabled. The "+" menu stays usable and still inserts
        /// placeholders, because insertion writes txtInput.Text directly.
        /// </summary>
        public static readonly DependencyProperty IsTextBoxEnabledProperty = DependencyProperty.Register("IsTextBoxEnabled", typeof(bool), typeof(TextboxWithVariableAdd), new PropertyMetadata(true));
      
        
        #endregion <<<<<<<<<<<<<<<<<<<< Properties >>>>>>>>>>>>>>>>>>>>
        #region <<<<<<<<<<<<<<<<<<<< Constructor >>>>>>>>>>>>>>>>>>>>
        /// <summary>
        /// Constructor to initialize control.
        /// </summary>
        public TextboxWithVariableAdd()
        {
            // Init control
            InitializeComponent();
        }
        #endregion <<<<<<<<<<<<<<<<<<<< Constructor >>>>>>>>>>>>>>>>>>>>
        #region <<<<<<<<<<<<<<<<<<<< Public methods >>>>>>>>>>>>>>>>>>>>
        /// <summary>
        /// Focuses the textbox that is used for variable input.
        /// </summary>
        public void FocusTextbox()
        {
            txtInput.FocusAndSetCaret();
        }
        #endregion <<<<<<<<<<<<<<<<<<<< Public methods >>>>>>>>>>>>>>>>>>>>
        #region <<<<<<<<<<<<<<<<<<<< Private methods >>>>>>>>>>>>>>>>>>>>
        /// <summary>
        /// Opens a dialog to add a local variable and also inserts it to the textbox
        /// </summary>
        private void AddLocalValue()
        {
            try
            {
                // Open dialog to choose a variable
                wndCollectedValueTypeLocal dlg = new wndCollectedValueTypeLocal(false) { Owner = Window.GetWindow(this) };
                dlg.ShowDialog();

                // Insert variable at the correct cursor position
                if (dlg.DialogResult == true)
                {
                    // The chosen value is inserted verbatim, without escaping. Example: "Name"
                    // becomes "{%Local.Name%}".
                    var attr = "{%Local." + dlg.CollectedValue.Value + "%}";
                    InsertTextToBodyAtCarretPosition(attr);
                }
            }
            catch (Exception exc)
            {
                ErrorDialog.ShowError(exc, "9C74", false);
            }
        }

        /// <summary>
        /// Opens a dialog to add an active directory variable and also inserts it to the textbox
        /// </summary>
        private void AddActiveDirectoryValue()
        {
            try
            {
                // Open dialog to choose a variable
                wndCollectedValueTypeActiveDirectory dlg = new wndCollectedValueTypeActiveDirectory(false) { Owner = Window.GetWindow(this) };
                dlg.ShowDialog();

                // Insert variable at the correct cursor position
                if (dlg.DialogResult == true)
                {
                    // The doubled braces produce literal braces, e.g.
                    // "{%ActiveDirectory.<Source>.<AttributeName>%}", with Source in its string
                    // form.
                    var attr = $"{{%ActiveDirectory.{dlg.CollectedValue.Source}.{dlg.CollectedValue.AttributeName}%}}";
                    InsertTextToBodyAtCarretPosition(attr);
                }
            }
            catch (Exception exc)
            {
                ErrorDialog.ShowError(exc, "CA5D", false);
            }
        }

        /// <summary>
        /// Opens a dialog to add a azure active directory variable and also inserts it to the textbox
        /// </summary>
        private void AddAzureActiveDirectoryValue()
        {
            try
            {
                // Open dialog to choose a variable
                wndCollectedValueTypeAzureActiveDirectory dlg = new wndCollectedValueTypeAzureActiveDirectory(false) { Owner = Window.GetWindow(this) };
                dlg.ShowDialog();

                // Insert variable at the correct cursor position
                if (dlg.DialogResult == true)
                {
                    var attr = $"{{%AzureActiveDirectory.{dlg.CollectedValue.Source}.{dlg.CollectedValue.AttributeName}%}}";
                    InsertTextToBodyAtCarretPosition(attr);
                }
            }
            catch (Exception exc)
            {
                ErrorDialog.ShowError(exc, "7B9F", false);
            }
        }

        /// <summary>
        /// Opens a dialog to add a string variable and also inserts it to the textbox
        /// </summary>
        private void AddStaticValue()
        {
            try
            {
                // Open dialog to choose a variable
                wndCollectedValueTypeStatic dlg = new wndCollectedValueTypeStatic(false) { Owner = Window.GetWindow(this), WindowType = InputType.Resource };
                dlg.ShowDialog();
             
                if (dlg.DialogResult == true)
                {
                    // The "Resource" menu entry inserts a placeholder with the "String." prefix,
                    // not "Resource.".
                    var attr = "{%String." + dlg.CollectedValue.Value + "%}";
                    InsertTextToBodyAtCarretPosition(attr);
                }
            }
            catch (Exception exc)
            {
                ErrorDialog.ShowError(exc, "DADB", false);
            }
        }

        /// <summary>
        /// Opens a dialog to add an input field variable and also inserts it to the textbox
        /// </summary>
        private void AddInputValue()
        {
            try
            {
                // Check if any input fields are avaible
                var inputIds = HtmlSupportCaseViewModel.UsedIds?.Keys.ToList();

                // if no fields are avaible give a message to the user
                if (inputIds?.Any() != true)
                {
                    MessageBoxHelper.ShowCentered(global::PRIRADEX.helpMe.Admin.Properties.Resources.WarningNoInputFieldsYetDescription, global::PRIRADEX.helpMe.Admin.Properties.Resources.WarningNoInputFieldsYetCaption, MessageBoxButton.OK, MessageBoxImage.Information, Window.GetWindow(this));
                    return;
                }

                // Open dialog to choose a variable
                var dlg = new wndCollectedValueInput(inputIds) { Owner = Window.GetWindow(this) };
                dlg.ShowDialog();

                // Insert variable at the correct cursor position
                if (dlg.DialogResult == true)
                {
                    // The placeholder is built from the selected input field id, not from a
                    // CollectedValue.
                    var attr = "{%Input." + dlg.ViewModel.SelectedHtmlSupportCaseId + "%}";
                    InsertTextToBodyAtCarretPosition(attr);
                }
            }
            catch (Exception exc)
            {
                ErrorDialog.ShowError(exc, "C1BC", false);
            }
        }

        /// <summary>
        /// Opens a dialog to add a PostData string variable and also inserts it to the textbox
        /// </summary>
        private void AddPostDataValue()
        {
            try
            {
                // Open dialog to choose a variable
                wndCollectedValueTypeStatic dlg = new wndCollectedValueTypeStatic(false) { Owner = Window.GetWindow(this), WindowType = InputType.PostData };
                dlg.ShowDialog();
                if (dlg.DialogResult == true)
                {
                    var attr = "{%PostData." + dlg.CollectedValue.Value + "%}";
                    InsertTextToBodyAtCarretPosition(attr);
                }
            }
            catch (Exception exc)
            {
                ErrorDialog.ShowError(exc, "0A64", false);
            }
        }

        /// <summary>
        /// Inserts text at current cursor position
        /// </summary>
        /// <param name="attr">Text to insert</param>
        private void InsertTextToBodyAtCarretPosition(string attr)
        {
            // The target caret index is taken before Text is replaced, because assigning Text
            // moves the caret back to the start. Example: caret at 5 and "{%Local.Name%}" (14
            // chars) gives a caret at 19, right after the inserted placeholder.
            var caretPos = txtInput.CaretIndex + attr.Length;
            // TextBox.Text binds two-way by default, and the trigger is PropertyChanged, so this
            // assignment also updates the control's Text property at once.
            txtInput.Text = txtInput.Text.Insert(txtInput.CaretIndex, attr);
            txtInput.CaretIndex = caretPos;
        }
        #endregion <<<<<<<<<<<<<<<<<<<< Private methods >>>>>>>>>>>>>>>>>>>>
        #region <<<<<<<<<<<<<<<<<<<< Events >>>>>>>>>>>>>>>>>>>>
        private void btnCreateLocalCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddLocalValue();
        }
        
        private void btnCreateActiveDirectoryCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddActiveDirectoryValue();
        }
        
        private void btnCreateAzureActiveDirectoryCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddAzureActiveDirectoryValue();
        }

        private void btnCreateStaticCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddStaticValue();
        }

        private void btnCreateInputCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddInputValue();
        }

        private void btnCreatePostDataCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddPostDataValue();
        }

        #endregion <<<<<<<<<<<<<<<<<<<< Events >>>>>>>>>>>>>>>>>>>>
    }
}
