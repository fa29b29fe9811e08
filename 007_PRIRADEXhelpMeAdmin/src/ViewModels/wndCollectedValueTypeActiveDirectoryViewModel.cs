/*
 * Backs the dialog for a value collected from Active Directory: a source, a display name and an
 * attribute name, plus loading and preview flags for the view. Editable setters store the value
 * and validate. The rules make source and attribute mandatory and the display name mandatory only
 * when ShowDisplayName is set. Once AllActiveDirectoryAttributes is filled in, the attribute must
 * also be one of its keys. Save either builds a new model or updates the one it is given.
 */
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class wndCollectedValueTypeActiveDirectoryViewModel : BaseDialogNotifyAndValidation<ActiveDirectoryCollectedValue>
    {
        #region private fields

        /// <summary>
        /// Nullable, so a new value starts with no source, which the Source rule reports as
        /// missing.
        /// </summary>
        private ActiveDirectorySource? _source;
        private string _displayName;
        private string _attributeName;
        private bool _isLoading;
        private bool _hasLoadedPreviewOnce;
        private bool _hasPreviewMaximumEntries;

        #endregion

        #region Public Properties

        /// <summary>
        /// Stays null until it is assigned from outside. While it is null the membership check is
        /// skipped, so any non-blank attribute name passes.
        /// </summary>
        public SortedDictionary<string, ActiveDirectoryAttribute> AllActiveDirectoryAttributes { get; set; }

        public ActiveDirectorySource? Source
        {
            get => _source;
            set => NotifyIf(
                _source != value,
                () =>
                {
                    _source = value;
                    HasChanges = true;
                    Validate();
                },
                nameof(Source));
        }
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

        public string AttributeName
        {
            get => _attributeName;
            set => NotifyIf(
                _attributeName != value,
                () =>
                {
                    // A change counts toward HasChanges only when an attribute was already set.
                    // The first assignment from null, such as the initial pick for a new value,
                    // does not mark the dialog changed but is still validated.
                    if (_attributeName != null)
                    {
                        HasChanges = true;
                    }
                    _attributeName = value;
                    Validate();

                },
                nameof(AttributeName));
        }

        /// <summary>
        /// IsLoading and the two preview flags only notify; they are not saved, not validated and
        /// do not touch HasChanges.
        /// </summary>
        public bool IsLoading
        {
            get => _isLoading;
            set => NotifyIf(
                _isLoading != value,
                () =>
                {
                    _isLoading = value;
                },
                nameof(IsLoading));
        }

        public bool HasLoadedPreviewOnce
        {
            get => _hasLoadedPreviewOnce;
            set => NotifyIf(
                _hasLoadedPreviewOnce != value,
                () =>
                {
                    _hasLoadedPreviewOnce = value;
                },
                nameof(HasLoadedPreviewOnce));
        }
        public bool HasPreviewMaximumEntries
        {
            get => _hasPreviewMaximumEntries;
            set => NotifyIf(
                _hasPreviewMaximumEntries != value,
                () =>
                {
                    _hasPreviewMaximumEntries = value;
                },
                nameof(HasPreviewMaximumEntries));
        }

        /// <summary>
        /// Read by the DisplayName rule when validation runs. Setting it raises no notification, so
        /// a change does not by itself re-evaluate DisplayName.
        /// </summary>
        public bool ShowDisplayName { get; set; }

        #endregion

        #region constructor

        /// <summary>
        /// A null model leaves every field at its default, so Source and AttributeName stay null
        /// until they are chosen.
        /// </summary>
        public wndCollectedValueTypeActiveDirectoryViewModel(ActiveDirectoryCollectedValue model)
        {
            if (model != null)
            {
                _source = model.Source;
                _displayName = model.DisplayName;
                _attributeName = model.AttributeName;
            }
        }

        #endregion

        #region validation

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo error = null;

            switch (propName)
            {
                case nameof(DisplayName):
                    // Reads the field directly. With ShowDisplayName false, a blank name is
                    // accepted.
                    if (ShowDisplayName && string.IsNullOrWhiteSpace(_displayName))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    break;

                case nameof(Source):
                    if (!_source.HasValue)
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    break;
                case nameof(AttributeName):
                    if (string.IsNullOrWhiteSpace(AttributeName))
                    {
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageMandatoryField"
                        };
                    }
                    else if (AllActiveDirectoryAttributes != null && !AllActiveDirectoryAttributes.ContainsKey(AttributeName))
                    {
                        // Example: with the dictionary holding "mail" and "cn", AttributeName
                        // "mail" passes and "foo" gets the invalid-attribute key. The lookup uses
                        // the dictionary's own comparer.
                        error = new ErrorInfo
                        {
                            ErrorMessage = "ErrorMessageInvalidSelectedActiveDirectoryAttribute"
                        };
                    }
                    break;
            }

            return error;
        }

        #endregion

        #region save

        /// <summary>
        /// Returns false and leaves collectedValue as it was when TryToSave fails. Otherwise a null
        /// reference is replaced with a new model, which reaches the caller through ref, and a
        /// non-null one is updated in place. Source.Value needs a source to be set, which the
        /// Source rule requires.
        /// </summary>
        public override bool Save(ref ActiveDirectoryCollectedValue collectedValue)
        {
            if (!TryToSave(this))
            {
                return false;
            }

            if (collectedValue == null)
            {
                collectedValue = new ActiveDirectoryCollectedValue(Source.Value, DisplayName, AttributeName);
            }
            else
            {
                collectedValue.Source = Source.Value;
                collectedValue.AttributeName = AttributeName;
                collectedValue.DisplayName = DisplayName;
            }

            return true;
        }
        #endregion

  
        /// <summary>
        /// Revalidates the three saved fields, DisplayName first.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(DisplayName));
            Validate(nameof(Source));
            Validate(nameof(AttributeName));
        }
    }
}
