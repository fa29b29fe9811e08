/*
 * Backs a dialog that edits a static collected value, made of a display name and a fixed value.
 * Each setter marks the dialog changed and revalidates its own property. The constructor fills the
 * fields directly, so editing starts with no changes flagged. Save copies the edited text into the
 * passed value only after TryToSave accepts the dialog.
 */
using System;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCollectedValueTypeStatic : BaseDialogNotifyAndValidation<CollectedValue>
    {
        private string _displayName;
        private string _value;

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

        /// <summary>
        /// Decides whether DisplayName is required. It is a plain auto-property, so changing it
        /// neither raises a notification nor revalidates DisplayName.
        /// </summary>
        public bool ShowDisplayName { get; set; }

        public wndCollectedValueTypeStatic(string displayName, string value)
        {
            _displayName = displayName;
            _value = value;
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
                    // DisplayName is mandatory only while ShowDisplayName is true, and Value is
                    // always mandatory. Whitespace-only text such as "  " counts as empty.
                    if (ShowDisplayName && string.IsNullOrWhiteSpace(DisplayName))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
                case nameof(Value):
                    if (string.IsNullOrWhiteSpace(Value))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;
            }

            return errorInfo;
        }

        public override bool Save(ref CollectedValue collectedValue)
        {
            if (!TryToSave(this)) return false;

            // Save sets Type to Static and Source to None, whatever the passed value held before,
            // so the item leaves the dialog as a static value with no directory source.
            collectedValue.Type = CollectedValueType.Static;
            collectedValue.Source = ActiveDirectorySource.None;
            collectedValue.DisplayName = DisplayName;
            collectedValue.Value = Value;
            return true;
        }
    }
}
