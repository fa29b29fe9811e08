/*
 * Models one dropdown entry: an id, a caption, an optional distribution profile name, a
 * description, extra information text and nested form fields. Because those fields can themselves
 * be dropdowns, items form a tree, and Clone copies the whole tree recursively. The
 * ShouldSerialize methods drop optional values from the JSON.
 */
using System;

namespace PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel
{
    public class HtmlDropdownItem : BaseNotifyProperty, ICloneable
    {
        private string _id;
        private string _caption;
        private string _distributionProfile;
        private string _description;
        private string _information;

        public string Id
        {
            get => _id;
            set => NotifyIf(_id != value, () => { _id = value; });
        }

        public string Caption
        {
            get => _caption;
            set => NotifyIf(_caption != value, () => { _caption = value; });
        }

        public string DistributionProfile
        {
            get => _distributionProfile;
            set => NotifyIf(_distributionProfile != value, () => { _distributionProfile = value; });
        }

        public string Description
        {
            get => _description;
            set => NotifyIf(_description != value, () => { _description = value; });
        }

        public string Information
        {
            get => _information;
            set => NotifyIf(_information != value, () => { _information = value; });
        }

        /// <summary>
        /// Holds the form fields that belong to this entry. It is never null after construction.
        /// </summary>
        public NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem> Fields { get; }

        public HtmlDropdownItem(string id, string caption,
            NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem> fields, string distributionProfile, string description, string information)
        {
            // The fields are assigned directly, so construction raises no notification.
            _id = id;
            _caption = caption;
            _distributionProfile = distributionProfile;
            _description = description;
            _information = information;
            // A null fields argument is replaced with an empty collection, so callers can always
            // enumerate Fields.
            Fields = fields ?? new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>();
        }

        public object Clone()
        {
            // Fields is never null after construction, so the null check only passes through; the
            // copy recurses into every nested field's Clone.
            return new HtmlDropdownItem(Id, Caption, (NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>)Fields?.Clone(),
                DistributionProfile, Description, Information);
        }

        public bool ShouldSerializeDistributionProfile()
        {
            // Only null is dropped; an empty string is still written.
            return _distributionProfile != null;
        }

        public bool ShouldSerializeDescription()
        {
            // Null, empty and whitespace-only values are all dropped, and the same rule applies to
            // Information below.
            return !string.IsNullOrWhiteSpace(_description);
        }

        public bool ShouldSerializeInformation()
        {
            return !string.IsNullOrWhiteSpace(_information);
        }
    }
}
