/*
 * Static checks for the HTML item view models: a mandatory-field test, a rule for when two items
 * may share an HTML id, and a scan of dropdowns for conflicting distribution profiles. The id rule
 * compares the items' reversed parent paths step by step and allows sharing only when they part
 * right below a dropdown.
 */
using System.Linq;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel;
using System.Collections.Generic;

namespace PRIRADEX.helpMe.Admin.SourceFiles
{
    public static class Validations
    {
       
        /// <summary>
        /// Returns null for valid input and otherwise an ErrorInfo carrying a resource key. Null,
        /// empty and whitespace-only strings all fail.
        /// </summary>
        public static ErrorInfo CheckForMandatory(string propValue)
        {
            ErrorInfo result = null;
            if (string.IsNullOrWhiteSpace(propValue))
            {
                result = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
            }
            return result;
        }

        public static bool IsHtmlIdAllowed(BaseHtmlItemViewModel newItem,
            List<BaseHtmlItemViewModel> items)
        {
            // A list holding only the new item itself means no other item uses the id.
            if (items.Count == 1 && items[0] == newItem)
                return true;
            var newItemPath = newItem.GetPath(new List<IParentService>());
            newItemPath.Reverse();
            // The new item is skipped, so it is never compared with itself; every other user of
            // the id must pass.
            return items.Where(item => item != newItem).All(item => IsLastSameItemDropdown(item, newItemPath));
        }

        /// <summary>
        /// Reverses the caller's list in place before comparing. A null list of users means the id
        /// is free.
        /// </summary>
        public static bool IsHtmlIdAllowed(List<IParentService> newItemPath,
            List<BaseHtmlItemViewModel> items)
        {
            if (items == null)
                return true;
            newItemPath.Reverse();
            return items.All(item => IsLastSameItemDropdown(item, newItemPath));
        }
        /// <summary>
        /// Steps through both reversed paths together and, at the first differing position, returns
        /// whether the last shared element is a dropdown. Example: [A, D, X] against [A, D, Y] with
        /// D a dropdown gives true. If the first elements already differ, or one path is a prefix
        /// of the other, the result is false.
        /// </summary>
        private static bool IsLastSameItemDropdown(BaseHtmlItemViewModel item, List<IParentService> newItemPath)
        {
           
                var itemPath = item.GetPath(new List<IParentService>());
                itemPath.Reverse();
                IParentService lastMatchedItem = null;
                for (var i = 0; i < itemPath.Count && i < newItemPath.Count; i++)
                {
                    if (itemPath[i] != newItemPath[i])
                        return lastMatchedItem is HtmlDropdownViewModel;
                    lastMatchedItem = itemPath[i];
               
            }

            return false;
        }

        public static bool IsDistributionProfileConflictOccurred(HashSet<DistributionProfileViewModel> profiles, NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> htmlItems)
        {
            var dropDownDistributionProfiles =
                new Dictionary<HtmlDropdownViewModel, HashSet<DistributionProfileViewModel>>();
            // Only top-level items are scanned. A dropdown whose own conflict flag is set ends the
            // scan at once.
            foreach (var basicHtmlEditorViewModel in htmlItems)
            {
                if (basicHtmlEditorViewModel is HtmlDropdownViewModel htmlDropdownViewModel)
                {
                    var htmlDropdownViewModelProfiles = new HashSet<DistributionProfileViewModel>();
                    htmlDropdownViewModel.GetUseDistributionProfiles(htmlDropdownViewModelProfiles);
                    if (htmlDropdownViewModel.IsDistributionProfileConflictOccurred)
                    {
                        return true;
                    }
                    if (htmlDropdownViewModelProfiles.Any())
                    {
                        dropDownDistributionProfiles.Add(htmlDropdownViewModel, htmlDropdownViewModelProfiles);
                        // Once two dropdowns use profiles, any of them using more than one is a
                        // conflict. A lone dropdown may use several.
                        if (dropDownDistributionProfiles.Count > 1)
                        {
                            if (dropDownDistributionProfiles.Any(x => x.Value.Count > 1))
                            {
                                return true;
                            }
                        }
                    }
                }
            }

            // Reached only without an early return. It fills the caller's set with every collected
            // profile.
            foreach (var dropDownDistributionProfile in dropDownDistributionProfiles)
            {
                foreach (var distributionProfileViewModel in dropDownDistributionProfile.Value)
                {
                    profiles.Add(distributionProfileViewModel);
                }
            }
            if (dropDownDistributionProfiles.Any())
            {
                // Here each dropdown in a group of two or more holds exactly one profile, so each
                // is compared with the first one's using !=. {P1} with {P1} passes, while {P1}
                // with {P2} is a conflict.
                if (dropDownDistributionProfiles
                    .Skip(1)
                    .Any(x =>
                        x.Value.FirstOrDefault() != dropDownDistributionProfiles.First().Value?.FirstOrDefault()))
                {
                    return true;
                }
            }

            return false;
        }
    }
}
