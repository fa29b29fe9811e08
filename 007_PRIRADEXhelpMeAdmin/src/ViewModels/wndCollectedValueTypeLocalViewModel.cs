/*
 * Backs the dialog for a locally collected value: a display name and a CollectedValueLocalType
 * choice. Setters store the value, mark HasChanges and validate, and Save creates or updates the
 * model once TryToSave succeeds.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCollectedValueTypeLocalViewModel : BaseDialogNotifyAndValidation<LocalCollectedValue>
    {
        #region private fields

        private string _displayName;
        private CollectedValueLocalType _value;
        
        #endregion

        #region Public Properties

        public string DisplayName
        {
            get => _displayName;
            set => NotifyIf(
                _displayName != value,
                () =>
                {
                    _displayName = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(DisplayName));
        }

        public CollectedValueLocalType Value
        {
            get => _value;
            set => NotifyIf(
                _value != value,
                () =>
                {
                    // Setting HasChanges before the store does not change the outcome; Validate
                    // still runs after the new value is in place.
                    HasChanges = true;
                    _value = value;
                    Validate();
                },
                nameof(Value));
        }
        /// <summary>
        /// When false, DisplayName may be blank; the flag is read only when validation runs.
        /// </summary>
        public bool ShowDisplayName { get; set; }

        #endregion

        #region constructor

        public wndCollectedValueTypeLocalViewModel(LocalCollectedValue model)
        {
            if (model != null)
            {
                _displayName = model.DisplayName;
                _value = model.Value;
            }
        }
        #endregion

        #region validation

        /// <summary>
        /// GenerateErrorMessage has no case for Value and returns null for it, so only the
        /// DisplayName check can fail.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(DisplayName));
            Validate(nameof(Value));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo error = null;

            if (propName == nameof(DisplayName) && ShowDisplayName && string.IsNullOrWhiteSpace(DisplayName))
            {
                error = new ErrorInfo
                {
                    ErrorMessage = "ErrorMessageMandatoryField"
                };
            }

            return error;
        }
        #endregion

        #region save

        /// <summary>
        /// A null collectedValue is replaced with a new model returned through ref; otherwise the
        /// existing model is updated in place.
        /// </summary>
        public override bool Save(ref LocalCollectedValue collectedValue)
        {
            if (!TryToSave(this))
            {
                return false;
            }

            if (collectedValue == null)
            {
                collectedValue = new LocalCollectedValue(DisplayName, Value);
            }
            else
            {
                collectedValue.DisplayName = DisplayName;
                collectedValue.Value = Value;
            }

            return true;
        }
        #endregion
    }
}
