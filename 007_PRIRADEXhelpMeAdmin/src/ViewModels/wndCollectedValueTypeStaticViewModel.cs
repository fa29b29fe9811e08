/*
 * Dialog view model for a StaticCollectedValue with a display name and a value. The constructor
 * copies the model's fields without touching HasChanges. Each setter stores the new text, marks
 * the dialog changed and revalidates only its own property. Save writes back once TryToSave
 * passes.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCollectedValueTypeStaticViewModel : BaseDialogNotifyAndValidation<StaticCollectedValue>
    {
        private string _displayName;
        private string _value;

        public string DisplayName
        {
            get => _displayName;
            set
            {
                NotifyIf(_displayName != value, () =>
                {
                    _displayName = value;
                    HasChanges = true;
                    Validate(nameof(DisplayName));
                });
            }
        }

        public string Value
        {
            get => _value;
            set
            {
                NotifyIf(_value != value, () =>
                {
                    _value = value;
                    HasChanges = true;
                    Validate(nameof(Value));
                });
            }
        }

        /// <summary>
        /// Plain auto-property without change notification; it only decides whether the DisplayName
        /// rule applies.
        /// </summary>
        public bool ShowDisplayName { get; set; }

        public wndCollectedValueTypeStaticViewModel(StaticCollectedValue model)
        {
            // With a null model both fields stay null, so Value fails validation until something
            // is entered.
            if (model != null)
            {
                _displayName = model.DisplayName;
                _value = model.Value;
            }
        }

        protected override void ValidateAll()
        {
            Validate(nameof(DisplayName));
            Validate(nameof(Value));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;

            switch (propName)
            {
                case nameof(DisplayName):
                    // DisplayName is required only while ShowDisplayName is true; with it false, a
                    // blank name yields no error.
                    if (ShowDisplayName && string.IsNullOrWhiteSpace(DisplayName))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" }; break;

                case nameof(Value):
                    if (string.IsNullOrWhiteSpace(Value))
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    break;
                default:
                    break;
            }

            return errorInfo;
        }

        public override bool Save(ref StaticCollectedValue collectedValue)
        {
            if (!TryToSave(this))
                return false;

            // The ref parameter lets Save hand back a new instance when the caller passed null; a
            // non-null object is updated in place instead.
            if (collectedValue == null)
                collectedValue = new StaticCollectedValue(DisplayName, Value);
            else
            {
                collectedValue.DisplayName = DisplayName;
                collectedValue.Value = Value;
            }
            return true;
        }
    }
}
