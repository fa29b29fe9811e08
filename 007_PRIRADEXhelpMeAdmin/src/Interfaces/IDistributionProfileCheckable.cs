/*
 * Tracks whether a distribution profile conflict occurred and lets callers clear that error state
 * again.
 */
using System.Collections.Generic;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Interfaces
{
    public interface IDistributionProfileCheckable
    {
        bool IsDistributionProfileConflictOccurred { get; set; }
        /// <summary>
        /// Returns nothing, so results come back only through the passed HashSet, which also drops
        /// duplicate profiles.
        /// </summary>
        void GetUseDistributionProfiles(HashSet<DistributionProfileViewModel> profiles);
        void ResetErrorStatus();
    }
}
