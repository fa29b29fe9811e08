/*
 * Backs the textarea edit dialog with editable copies of a textarea's id, caption, description,
 * validator flags, default value, row count and auto-grow flag. Every setter marks the dialog
 * changed and revalidates its own property. GenerateErrorMessage holds the rules: id and caption
 * are mandatory, a reused id must satisfy the shared-id rule, and rows must be positive. Save
 * copies all eight values onto the target textarea, but only after the base TryToSave check
 * succeeds.
 */
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel
{
    public class wndHtmlTextareaViewModel : BaseDialogNotifyAndValidation<HtmlTextareaViewModel>
    {

        private string _id;
        private string _caption;
        private string _description;
        private bool _notEmptyValidator;
        private bool _emailValidator;
        private string _defaultValue;
        private int _rows;
        private bool _autoGrow;
        /// <summary>
        /// All eight setters follow one pattern. Each passes NotifyIf the inequality test, the
        /// property name and an action that stores the value, sets HasChanges and revalidates just
        /// that property.
        /// </summary>
        public string Id
        {
            get { return _id; }
            set
            {
                NotifyIf(_id != value, () =>
                {
                    _id = value;
                    HasChanges = true;
                    Validate(nameof(Id));
                }, nameof(Id));
            }
        }

        public string Caption
        {
            get { return _caption; }
            set
            {
                NotifyIf(_caption != value, () =>
                {
                    _caption = value;
                    HasChanges = true;
                    Validate(nameof(Caption));
                }, nameof(Caption));
            }
        }
        public string Description
        {
            get { return _description; }
            set
            {
                NotifyIf(_description != value, () =>
                {
                    _description = value;
                    HasChanges = true;
                    Validate(nameof(Description));
                }, nameof(Description));
            }
        }
        public bool NotEmptyValidator
        {
            get { return _notEmptyValidator; }
            set
            {
                NotifyIf(_notEmptyValidator != value, () =>
                {
                    _notEmptyValidator = value;
                    HasChanges = true;
                    Validate(nameof(NotEmptyValidator));
                }, nameof(NotEmptyValidator));
            }
        }
        public bool EmailValidator
        {
            get { return _emailValidator; }
            set
            {
                NotifyIf(_emailValidator != value, () =>
                {
                    _emailValidator = value;
                    HasChanges = true;
                    Validate(nameof(EmailValidator));
                }, nameof(EmailValidator));
            }
        }
        public string DefaultValue
        {
            get { return _defaultValue; }
            set
            {
                NotifyIf(_defaultValue != value, () =>
                {
                    _defaultValue = value;
                    HasChanges = true;
                    Validate(nameof(DefaultValue));
                }, nameof(DefaultValue));
            }
        }

        public int Rows
        {
            get { return _rows; }
            set
            {
                NotifyIf(_rows != value, () =>
                {
                    _rows = value;
                    HasChanges = true;
                    Validate(nameof(Rows));
                }, nameof(Rows));
            }
        }

        /// <summary>
        /// AutoGrow is revalidated like the rest but has no rule, so it always validates clean.
        /// </summary>
        public bool AutoGrow
        {
            get { return _autoGrow; }
            set
            {
                NotifyIf(_autoGrow != value, () =>
                {
                    _autoGrow = value;
                    HasChanges = true;
                    Validate(nameof(AutoGrow));
                }, nameof(AutoGrow));
            }
        }

        /// <summary>
        /// This is public and settable, so the path used by the id rule can change after
        /// construction. It is read on every Id validation.
        /// </summary>
        public IParentService Parent { get;  set; }
        /// <summary>
        /// Fields are written directly, bypassing the setters, so a new dialog starts with no
        /// changes flagged and no validation run. A null id stays null; any other id is trimmed.
        /// </summary>
        public wndHtmlTextareaViewModel(string id, string caption, bool notEmptyValidator, bool emailValidator, string defaultValue, string description, int rows, bool autoGrow, IParentService parent)
        {
            _id = id?.Trim(); 
            _caption = caption;
            _notEmptyValidator = notEmptyValidator;
            _emailValidator = emailValidator;
            _defaultValue = defaultValue;
            _description = description;
            _rows = rows;
            _autoGrow = autoGrow;
            Parent = parent;
        }

        /// <summary>
        /// Only Id, Caption and Rows carry rules. The other five properties never produce an error.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(Id));
            Validate(nameof(Caption));
            Validate(nameof(NotEmptyValidator));
            Validate(nameof(EmailValidator));
            Validate(nameof(DefaultValue));
            Validate(nameof(Description));
            Validate(nameof(Rows));
            Validate(nameof(AutoGrow));
        }
        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo result = null;
            switch (propName)
            {
                case nameof(Id):
                    // Checking mandatory first and breaking on failure keeps Id.Trim() below from
                    // running on a null or blank id.
                    result = Validations.CheckForMandatory(Id);
                    if (result != null)
                    {
                        break;
                    }
                    // The id is looked up trimmed in UsedIds. If it is taken, it is still allowed
                    // when the parent's path and each existing user's path part right below a
                    // dropdown.
                    if (HtmlSupportCaseViewModel.UsedIds.ContainsKey(Id.Trim()) && !Validations.IsHtmlIdAllowed(Parent.GetPath(new List<IParentService>()), HtmlSupportCaseViewModel.UsedIds[Id.Trim()]))
                    {
                        result = new ErrorInfo { ErrorMessage = "ErrorMessageNotUniqueId" };
                    }
                    break;
                case nameof(Caption):
                    result = Validations.CheckForMandatory(Caption);
                    break;
                case nameof(Rows):
                    // Rows must be positive: 0 or -1 give ErrorMessageInvalidValue, while 3
                    // passes. No upper bound is checked.
                    if (Rows <= 0)
                    {
                        result = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidValue" };
                    }
                    break;
            }

            return result;
        }
        /// <summary>
        /// Only the properties of the ref target are set; the reference itself is not replaced.
        /// When TryToSave fails the target is untouched. When it succeeds the trimmed id is stored
        /// and IsAutomaticlyRenamed is reset to false.
        /// </summary>
        public override bool Save(ref HtmlTextareaViewModel textarea)
        {
            if (!TryToSave(this))
            {
                return false;
            }

            textarea.Id = Id.Trim();
            textarea.Caption = Caption;
            textarea.NotEmptyValidator = NotEmptyValidator;
            textarea.EmailValidator = EmailValidator;
            textarea.DefaultValue = DefaultValue;
            textarea.Description = Description;
            textarea.AutoGrow = AutoGrow;
            textarea.Rows = Rows;
            textarea.IsAutomaticlyRenamed = false;

            return true;
        }


    }
}
