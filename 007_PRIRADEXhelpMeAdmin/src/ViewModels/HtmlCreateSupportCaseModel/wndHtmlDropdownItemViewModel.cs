/*
 * Dialog view model for editing one dropdown item: values are edited in private fields and written
 * into the target item only by Save. Every setter marks HasChanges and revalidates its property.
 * Validation requires Id and Caption, and Id must not appear in the set of ids handed in. Save
 * resolves the chosen distribution profile id through DistributionProfilesViewModel, which must be
 * assigned after construction for a profile to be kept.
 */
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.Models;
using P = PRIRADEX.helpMe.Admin.Properties.Resources;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel
{
    public class
        wndHtmlDropdownItemViewModel : BaseDialogNotifyAndValidation<HtmlDropdownItemViewModel>
    {
        private string _id;
        private string _caption;
        private string _distributionProfile;
        private string _description;
        private string _information;

        public string Id
        {
            get => _id;
            set => NotifyIf(_id != value, () =>
            {
                _id = value;
                HasChanges = true;
                Validate(nameof(Id));
            }, nameof(Id));
        }

        public string Caption
        {
            get => _caption;
            set => NotifyIf(_caption != value, () =>
            {
                _caption = value;
                HasChanges = true;
                Validate(nameof(Caption));
            }, nameof(Caption));
        }

        public string DistributionProfile
        {
            get => _distributionProfile;
            set => NotifyIf(_distributionProfile != value, () =>
            {
                _distributionProfile = value;
                HasChanges = true;
                Validate(nameof(DistributionProfile));
            }, nameof(DistributionProfile));
        }

        public string Description
        {
            get => _description;
            set => NotifyIf(_description != value, () =>
            {
                _description = value;
                HasChanges = true;
                Validate(nameof(Description));
            }, nameof(Description));
        }

        public string Information
        {
            get => _information;
            set => NotifyIf(_information != value, () =>
            {
                _information = value;
                HasChanges = true;
                Validate(nameof(Information));
            }, nameof(Information));
        }

        /// <summary>
        /// Ids the edited id is checked against; if the set holds this item's own id, an unchanged
        /// id is reported as not unique.
        /// </summary>
        private HashSet<string> UsedIds { get; }
        public DistributionProfilesViewModel DistributionProfilesViewModel { get; set; }

        /// <summary>
        /// Fields are set directly, so opening the dialog neither marks HasChanges nor runs
        /// validation. Only the id is trimmed, and a null id stays null.
        /// </summary>
        public wndHtmlDropdownItemViewModel(string id, string caption, string description, string information, string distributionProfile, HashSet<string> usedIds)
        {
            _id = id?.Trim();
            _caption = caption;
            _description = description;
            _information = information;
            _distributionProfile = distributionProfile;
            UsedIds = usedIds;
        }
        
        /// <summary>
        /// DistributionProfile is not revalidated here, and Description and Information have no
        /// rules in GenerateErrorMessage, so only Id and Caption can fail.
        /// </summary>
        protected override void ValidateAll()
        {
            Validate(nameof(Id));
            Validate(nameof(Caption));
            Validate(nameof(Description));
            Validate(nameof(Information));
        }

        protected override ErrorInfo GenerateErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;
            switch (propName)
            {
                case nameof(Id):
                    errorInfo = Validations.CheckForMandatory(Id);
                    // Uniqueness is checked on the trimmed id, and only when the mandatory check
                    // returned no error. Example: with {"a","b"} in UsedIds, typing " a " fails as
                    // not unique, while typing "c" passes.
                    if (errorInfo == null && UsedIds.Contains(Id.Trim()))
                        errorInfo = new ErrorInfo { ErrorMessage = nameof(P.ErrorMessageNotUniqueId) };
                    break;
                case nameof(Caption):
                    errorInfo = Validations.CheckForMandatory(Caption);
                    break;
            }
            return errorInfo;
        }

        /// <summary>
        /// Writes nothing when TryToSave fails. Otherwise the item is changed in place and the
        /// trimmed id is stored. Without a DistributionProfilesViewModel the profile becomes null.
        /// The rename flag is cleared because the id has now been confirmed in the dialog.
        /// </summary>
        public override bool Save(ref HtmlDropdownItemViewModel htmlDropdownItem)
        {
            if (!TryToSave(this))
                return false;
            
            htmlDropdownItem.Id = Id.Trim();
            htmlDropdownItem.Caption = Caption;
            htmlDropdownItem.Description = Description;
            htmlDropdownItem.Information = Information;
            htmlDropdownItem.DistributionProfile = DistributionProfilesViewModel?.GetDistributionProfileFromId(DistributionProfile);
            htmlDropdownItem.IsAutomaticlyRenamed = false;
            return true;
        }
    }

}
