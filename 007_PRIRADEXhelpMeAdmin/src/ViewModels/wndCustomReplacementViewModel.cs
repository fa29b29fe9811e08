/*
 * Dialog view model for a CustomReplacement key/value pair. Setters store the text, mark the
 * dialog changed and revalidate that property. Save copies both strings into the object passed in
 * once TryToSave passes.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCustomReplacementViewModel : BaseDialogNotifyAndValidation<CustomReplacement>
    {
        private string _key;
        private string _value;

        public string Key
        {
            get => _key;
            set
            {
                NotifyIf(value != _key, () =>
                {
                    _key = value;
                    HasChanges = true;
                    Validate(nameof(Key));
                });
            }
        }

        public string Value
        {
            get => _value;
            set
            {
                NotifyIf(value != _value, () =>
                {
                    _value = value;
                    HasChanges = true;
                    Validate(nameof(Value));
                });
            }
        }

        public wndCustomReplacementViewModel(string key, string value)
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

            switch (propName)
            {
                // Key must pass the mandatory check and then, trimmed, must not appear in the
                // static ServicePortalCustomReplacementsViewModel.UsedIds set. Value has no case,
                // so it never reports an error.
                case nameof(Key):
                    errorInfo = Validations.CheckForMandatory(Key);
                    // The uniqueness lookup runs only when the mandatory check returned no error,
                    // so Trim is reached only for a key that passed that check.
                    if (errorInfo == null && ServicePortalCustomReplacementsViewModel.UsedIds.Contains(Key.Trim()))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageNotUniqueId" };
                    break;
            }

            return errorInfo;
        }

        public override bool Save(ref CustomReplacement customReplacement)
        {
            if (!TryToSave(this))
                return false;

            // The passed object must already exist, since Save has no branch that creates one; Key
            // is stored as typed, not trimmed.
            customReplacement.Key = Key;
            customReplacement.Value = Value;

            return true;
        }
    }
}
