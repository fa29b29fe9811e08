using System.Collections.Generic;
using System.Collections.Specialized;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    /// <summary>
    /// Page of the service portal's custom replacements (key/value pairs).
    /// </summary>
    public class ServicePortalCustomReplacementsViewModel : BaseSelectableAndValidatableViewModel
    {
        /// <summary>
        /// The keys in use; filled by the configuration reader, kept by the page when entries are added, edited or removed.
        /// </summary>
        public static HashSet<string> UsedIds { get; set; } = new HashSet<string>();

        public NotifyPropertyChangedObservableCollection<CustomReplacement> CustomReplacements { get; }

        public ServicePortalCustomReplacementsViewModel(NotifyPropertyChangedObservableCollection<CustomReplacement> customReplacements)
        {
            CustomReplacements = customReplacements;
            CustomReplacements.CollectionChanged += CustomReplacementsOnCollectionChanged;
        }

        private void CustomReplacementsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            OnPropertyChanged(nameof(CustomReplacements));
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            return null;
        }
    }
}
