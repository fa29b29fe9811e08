/*
 * Backs a dialog that edits one custom replacement, a key and value pair. Setters flag changes and
 * revalidate the property that was edited. Key must be present, and its trimmed form must not
 * already appear in the shared UsedIds set of ServicePortalCustomReplacementsViewModel. Save
 * writes both strings into the passed replacement once TryToSave accepts the dialog.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCustomReplacement : BaseDialogNotifyAndValidation<CustomReplacement>
    {
        private string _key;
        private string _value;
        
        public string Key
        {
            get { return _key; }
            set
            {
                NotifyIf(_key != value, () =>
                {
                    _key = value;
                    HasChanges = true;
                    Validate(nameof(Key));
                }, nameof(Key));
            }
        }

        public string Value
        {
            get { return _value; }
            set
            {
                NotifyIf(_value != value, () =>
                {
                    _value = value;
                    HasChanges = true;
                    Validate(nameof(Value));
                }, nameof(Value));
            }
        }

        public wndCustomReplacement(string key, string value)
        {
            _key = key;
            _value = value;
        }

        protected override void ValidateAll()
        {
            Validate(nameof(Key));
            Validate(nameof(Value));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;

            // Key is the only property with a rule here, so validating Value always yields null.
            if (propName == nameof(Key))
            {
                errorInfo = Validations.CheckForMandatory(Key);

                // The uniqueness test runs only after the mandatory check has passed, and it
                // compares the trimmed key. For example, with "abc" already used, " abc " is
                // rejected.
                if (errorInfo == null &&
                    ServicePortalCustomReplacementsViewModel.UsedIds.Contains(Key.Trim()))
                {
                    errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageNotUniqueId" };
                }
            }

            return errorInfo;
        }

        public override bool Save(ref CustomReplacement customReplacement)
        {
            if (!TryToSave(this)) return false;

            customReplacement.Key = Key;
            customReplacement.Value = Value;
            return true;
        }
    }
}
