/*
 * Dialog model for a local collected value, chosen as a CollectedValueLocalType, with an optional
 * display name. Changes mark HasChanges and trigger validation. Only DisplayName has a rule, and
 * only while ShowDisplayName is true. Save writes the choice into the passed CollectedValue once
 * TryToSave succeeds.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCollectedValueTypeLocal : BaseDialogNotifyAndValidation<CollectedValue>
    {
	    #region Fields

        private string _displayName;
        private CollectedValueLocalType _value;

        #endregion

        #region Properties

        public string DisplayName
        {
            get { return _displayName; }
            set
            {
                NotifyIf(_displayName != value, () =>
                {
                    _displayName = value;
                    HasChanges = true;
                    Validate(nameof(DisplayName));
                }, nameof(DisplayName));
            }
        }

        public CollectedValueLocalType Value
        {
            get { return _value; }
            set
            {
                NotifyIf(_value != value, () =>
                {
                    HasChanges = true;
                    _value = value;
                    Validate(nameof(Value));
                }, nameof(Value));
            }
        }

        /// <summary>
        /// Not a notifying property. It only switches the DisplayName rule, so changing it does not
        /// revalidate anything by itself.
        /// </summary>
        public bool ShowDisplayName { get; set; }

        #endregion

        #region Constructors

        public wndCollectedValueTypeLocal(string displayName, CollectedValueLocalType value)
        {
            _displayName = displayName;
            _value = value;
        }

        #endregion

        protected override void ValidateAll()
        {
            Validate(nameof(DisplayName));
            // Value has no rule in GenerateErrorMessage, so this call yields no error for it.
            Validate(nameof(Value));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo error = null;
            if (propName == nameof(DisplayName))
            {
                if (ShowDisplayName && string.IsNullOrWhiteSpace(DisplayName))
                {
                    error = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                }
            }

            return error;
        }

        /// <summary>
        /// Source is reset to None, so the target keeps no Active Directory source. Value is stored
        /// as the enum member's name via ToString.
        /// </summary>
        public override bool Save(ref CollectedValue collectedValue)
        {
            if (!TryToSave(this))
            {
                return false;
            }

            collectedValue.Source = ActiveDirectorySource.None;
            collectedValue.Type = CollectedValueType.Local;
            collectedValue.DisplayName = DisplayName;
            collectedValue.Value = Value.ToString();
            return true;
        }
    }
}
