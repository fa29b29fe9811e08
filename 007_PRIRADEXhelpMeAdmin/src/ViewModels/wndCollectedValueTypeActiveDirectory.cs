/*
 * Dialog model for a collected value read from Active Directory: a source, the attribute to read
 * and an optional display name. Edits mark HasChanges and validate the changed field, while
 * ValidateAll checks all three. Save writes into the passed CollectedValue only after TryToSave
 * succeeds. Once AllActiveDirectoryAttributes is set, the attribute must be one of its keys; until
 * then any non-blank name passes.
 */
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

using static System.String;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCollectedValueTypeActiveDirectory : BaseDialogNotifyAndValidation<CollectedValue>
    {
	    #region Fields

        private ActiveDirectorySource _source;
        private string _displayName;
        private string _selectedAttribute;
        private bool _isLoading;

        #endregion

        #region Properties

        /// <summary>
        /// Keyed by attribute name, and SelectedAttribute is checked against these keys. While the
        /// dictionary is null, the membership check is skipped.
        /// </summary>
        public SortedDictionary<string, ActiveDirectoryAttribute> AllActiveDirectoryAttributes { get; set; }

        public ActiveDirectorySource Source
        {
            get { return _source; }
            set
            {
                NotifyIf(_source != value, () =>
                {
                    _source = value;
                    HasChanges = true;
                    Validate(nameof(Source));
                }, nameof(Source));
            }
        }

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

        public string SelectedAttribute
        {
            get { return _selectedAttribute; }
            set
            {
                NotifyIf(_selectedAttribute != value, () =>
                {
                    // Only a change away from a non-null value marks the dialog as changed, so the
                    // first assignment onto a null attribute does not.
                    if (_selectedAttribute != null)
                    {
                        HasChanges = true;
                    }

                    _selectedAttribute = value;
                    Validate(nameof(SelectedAttribute));
                }, nameof(SelectedAttribute));
            }
        }

        /// <summary>
        /// Has no rule and does not touch HasChanges.
        /// </summary>
        public bool IsLoading
        {
            get { return _isLoading; }
            set
            {
                NotifyIf(_isLoading != value, () =>
                {
                    _isLoading = value;
                }, nameof(IsLoading));
            }
        }

        /// <summary>
        /// Plain property with no notification. It decides whether DisplayName is required, so set
        /// it before validation runs.
        /// </summary>
        public bool ShowDisplayName { get; set; }

        #endregion

        #region Constructors

        /// <summary>
        /// The fields are set directly, so neither HasChanges nor validation is triggered.
        /// </summary>
        public wndCollectedValueTypeActiveDirectory(ActiveDirectorySource source, string displayName, string selectedAttribute)
        {
            _source = source;
            _displayName = displayName;
            _selectedAttribute = selectedAttribute;
        }

        #endregion

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo error = null;
            switch (propName)
            {
                case nameof(DisplayName):
                    // DisplayName is required only while ShowDisplayName is true. Otherwise any
                    // value passes, even a blank one.
                    if (ShowDisplayName && IsNullOrWhiteSpace(_displayName))
                    {
                        error = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;

                case nameof(Source):
                    if (_source == ActiveDirectorySource.None)
                    {
                        error = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    break;

                case nameof(SelectedAttribute):
                    if (IsNullOrWhiteSpace(SelectedAttribute))
                    {
                        error = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                    }
                    else if(SelectedAttribute != null
                            && AllActiveDirectoryAttributes != null
                            && !AllActiveDirectoryAttributes.ContainsKey(SelectedAttribute))
                    {
                        error = new ErrorInfo { ErrorMessage = "ErrorMessageInvalidSelectedActiveDirectoryAttribute" };
                        SelectedAttribute = null;
                    }

                    break;
            }

            return error;
        }

        /// <summary>
        /// When TryToSave fails, this returns false and leaves the target untouched. Otherwise
        /// Value receives the attribute name and Type is set to ActiveDirectory.
        /// </summary>
        public override bool Save(ref CollectedValue collectedValue)
        {
            if (!TryToSave(this))
            {
                return false;
            }

            collectedValue.Type = CollectedValueType.ActiveDirectory;
            collectedValue.Source = Source;
            collectedValue.Value = SelectedAttribute;
            collectedValue.DisplayName = DisplayName;
            return true;
        }

        protected override void ValidateAll()
        {
            Validate(nameof(DisplayName));
            Validate(nameof(Source));
            Validate(nameof(SelectedAttribute));
        }
    }
}
