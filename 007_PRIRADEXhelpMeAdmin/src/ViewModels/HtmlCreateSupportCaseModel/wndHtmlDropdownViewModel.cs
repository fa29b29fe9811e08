/*
 * Backs the dropdown edit dialog with editable copies of a dropdown's id, caption, description,
 * validator flags and default value. Each setter marks the dialog changed and revalidates only its
 * own property. GenerateErrorMessage supplies the per-property rules the base class asks for. Save
 * writes the values onto the target dropdown only after the base TryToSave check passes. Id
 * uniqueness is judged against the shared UsedIds table using the parent's path.
 */
using System;
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel
{
    public class wndHtmlDropdownViewModel: BaseDialogNotifyAndValidation<HtmlDropdownViewModel>
    {

        private string _id;
        private string _caption;
        private string _description;
        private bool _notEmptyValidator;
        private bool _emailValidator;
        private string _defaultValue;
        /// <summary>
        /// Each setter hands NotifyIf the inequality test, the property name and an action. The
        /// action stores the value, sets HasChanges and revalidates that one property.
        /// </summary>
        public string Id
        {
            get { return _id; }
            set { NotifyIf(_id != value, () =>
            {
                _id = value;
                HasChanges = true;
                Validate(nameof(Id));
            }, nameof(Id));}
        }

        public string Caption
        {
            get{ return _caption; }
            set { NotifyIf(_caption != value, () =>
            {
                _caption = value;
                HasChanges = true;
                Validate(nameof(Caption));
            }, nameof(Caption));}
        }
        public string Description
        {
            get{ return _description; }
            set { NotifyIf(_description != value, () =>
            {
                _description = value;
                HasChanges= true;
                Validate(nameof(Description));
            }, nameof(Description));}
        }
        public bool NotEmptyValidator
        {
            get{ return _notEmptyValidator; }
            set { NotifyIf(_notEmptyValidator != value, () =>
            {
                _notEmptyValidator = value;
                HasChanges = true;
                Validate(nameof(NotEmptyValidator));
            }, nameof(NotEmptyValidator));}
        }
        public bool EmailValidator
        {
            get{ return _emailValidator; }
            set { NotifyIf(_emailValidator != value, () =>
            {_emailValidator = value;
                HasChanges = true;
                Validate(nameof(EmailValidator));
            }, nameof(EmailValidator));}
        }
        public string DefaultValue
        {
            get{ return _defaultValue; }
            set { NotifyIf(_defaultValue != value, () =>
            {
                _defaultValue = value;
                HasChanges = true;
                Validate(nameof(DefaultValue));
            }, nameof(DefaultValue)); }
        }

        /// <summary>
        /// Source of the path used by the id rule. It is private and set once in the constructor.
        /// </summary>
        private IParentService Parent { get; }

        /// <summary>
        /// Fields are assigned directly, so construction neither sets HasChanges nor runs
        /// validation. The id is trimmed, and a null id stays null.
        /// </summary>
        public wndHtmlDropdownViewModel(string id, string caption, bool notEmptyValidator, bool emailValidator, string defaultValue, string description, IParentService parent)
        {
            _id = id?.Trim();
            _caption = caption;
            _notEmptyValidator = notEmptyValidator;
            _emailValidator = emailValidator;
            _defaultValue = defaultValue;
            _description = description;
            Parent = parent;
        }        
      
        /// <summary>
        /// Validates every property. Only Id and Caption have rules; the others never produce an
        /// error.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(Id));
            Validate(nameof(Caption));
            Validate(nameof(NotEmptyValidator));
            Validate(nameof(EmailValidator));
            Validate(nameof(DefaultValue));
            Validate(nameof(Description));
        }
        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo result = null;
            switch (propName)
            {
                case nameof(Id):
                    // The mandatory test comes first and breaks on failure, so Id.Trim() below
                    // never runs on a null or blank id.
                    result = Validations.CheckForMandatory(Id);
                    if (result != null)
                    {
                        break;
                    }
                    // UsedIds is keyed by the trimmed id. An id already in use is accepted only if
                    // IsHtmlIdAllowed finds that the parent's path parts from every user's path
                    // right below a dropdown.
                    if (HtmlSupportCaseViewModel.UsedIds.ContainsKey(Id.Trim()) && !Validations.IsHtmlIdAllowed(Parent.GetPath(new List<IParentService>()), HtmlSupportCaseViewModel.UsedIds[Id.Trim()]))
                    {
                        result = new ErrorInfo {ErrorMessage = "ErrorMessageNotUniqueId"};
                    }
                    break;
                case nameof(Caption):
                    result= Validations.CheckForMandatory(Caption);
                    break;
            }

            return result;
        }
        /// <summary>
        /// The ref target is changed through its properties, not replaced. A failed TryToSave
        /// writes nothing. On success the id is stored trimmed and IsAutomaticlyRenamed is cleared.
        /// </summary>
        public override bool Save(ref HtmlDropdownViewModel dropdown)
        {
            if (!TryToSave(this))
            {
                return false;
            }

            dropdown.Id = Id.Trim();
            dropdown.Caption = Caption;
            dropdown.NotEmptyValidator = NotEmptyValidator;
            dropdown.EmailValidator = EmailValidator;
            dropdown.DefaultValue = DefaultValue;
            dropdown.Description = Description;
            dropdown.IsAutomaticlyRenamed = false;

            return true;
        }


    }
}
