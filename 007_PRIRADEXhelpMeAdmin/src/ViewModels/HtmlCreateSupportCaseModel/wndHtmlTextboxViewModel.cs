using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel
{
    /// <summary>
    /// Backs the textbox edit dialog with editable copies of a textbox's id, caption, description,
    /// validator flags and default value. Setters mark the dialog changed and revalidate the edited
    /// property. GenerateErrorMessage requires id and caption and checks a reused id against the
    /// shared-id rule. Save transfers the values to the target textbox once the base TryToSave
    /// check passes.
    /// </summary>
    public class wndHtmlTextboxViewModel : BaseDialogNotifyAndValidation<HtmlTextboxViewModel>
    {

        private string _id;
        private string _caption;
        private string _description;
        private bool _notEmptyValidator;
        private bool _emailValidator;
        private string _defaultValue;
        /// <summary>
        /// Every setter gives NotifyIf the inequality test, the property name and an action. The
        /// action stores the value, sets HasChanges and revalidates only this property.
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

        /// <summary>
        /// This is public and settable, and it is read on every Id validation to build the path for
        /// the shared-id rule.
        /// </summary>
        public IParentService Parent { get;set; }
        /// <summary>
        /// Fields are set without the setters, so construction leaves HasChanges untouched and runs
        /// no validation. The id is trimmed unless it is null.
        /// </summary>
        public wndHtmlTextboxViewModel(string id, string caption, bool notEmptyValidator, bool emailValidator, string defaultValue, string description, IParentService parent)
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
        /// Id and Caption are the only properties with rules. The rest always validate without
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
                    // A missing or blank id fails here and breaks out before Id.Trim() below could
                    // be called on it.
                    result = Validations.CheckForMandatory(Id);
                    if (result != null)
                    {
                        break;
                    }
                    // The trimmed id is looked up in UsedIds. A taken id passes only if the
                    // parent's path splits from each existing user's path directly beneath a
                    // dropdown; otherwise ErrorMessageNotUniqueId is reported.
                    if (HtmlSupportCaseViewModel.UsedIds.ContainsKey(Id.Trim()) && !Validations.IsHtmlIdAllowed(Parent.GetPath(new List<IParentService>()), HtmlSupportCaseViewModel.UsedIds[Id.Trim()]))
                    {
                        result = new ErrorInfo {ErrorMessage = "ErrorMessageNotUniqueId"};
                    }
                    break;
                case nameof(Caption):
                    result = Validations.CheckForMandatory(Caption);
                    break;
            }

            return result;
        }
        /// <summary>
        /// The ref target keeps its identity; only its properties change. Nothing is written when
        /// TryToSave fails. On success the id goes in trimmed and IsAutomaticlyRenamed becomes
        /// false.
        /// </summary>
        public override bool Save(ref HtmlTextboxViewModel textbox)
        {
            if (!TryToSave(this))
            {
                return false;
            }

            textbox.Id = Id.Trim();
            textbox.Caption = Caption;
            textbox.NotEmptyValidator = NotEmptyValidator;
            textbox.EmailValidator = EmailValidator;
            textbox.DefaultValue = DefaultValue;
            textbox.Description = Description;
            textbox.IsAutomaticlyRenamed = false;

            return true;
        }


    }
}
