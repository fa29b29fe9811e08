/*
 * Builds the list of distribution profile view models from the model profiles and answers lookups
 * over it by id and by connection setting. The constructor turns each model's delivery connection
 * name into a setting object through ConnectionSettingsViewModel, so every referenced name must
 * resolve there. Changes to the list re-raise a DistributionProfiles notification; there are no
 * validation rules.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class DistributionProfilesViewModel : BaseSelectableAndValidatableViewModel
    {

        #region Properties

        /// <summary>
        /// Static, so one set is shared across every instance.
        /// </summary>
        public static HashSet<string> UsedIds { get; set; } = new HashSet<string>();

        public NotifyPropertyChangedObservableCollection<DistributionProfileViewModel> DistributionProfiles { get; }

        public ConnectionSettingsViewModel ConnectionSettingsViewModel { get; set; }

        #endregion

        public DistributionProfilesViewModel(NotifyPropertyChangedObservableCollection<DistributionProfile> distributionProfiles, ConnectionSettingsViewModel connectionSettingsViewModel)
        {
            // Assigned before the loop because each profile's connection is resolved through it. A
            // blank name yields a null connection; an unknown name throws from Single.
            ConnectionSettingsViewModel = connectionSettingsViewModel;

            var distributionProfilesList = new NotifyPropertyChangedObservableCollection<DistributionProfileViewModel>();

            foreach (DistributionProfile distributionProfile in distributionProfiles)
            {
                // The recipient list is cloned, so each view model works on the copy returned by
                // Clone instead of the model's collection instance.
                distributionProfilesList.Add(new DistributionProfileViewModel(distributionProfile.Id,
                                                                              distributionProfile.Delivery.Type,
                                                                              ConnectionSettingsViewModel.GetConnectionFromName(distributionProfile.Delivery.Connection),
                                                                              distributionProfile.EmailSubjectTemplate,
                                                                              distributionProfile.EmailContentTemplatePath,
                                                                              distributionProfile.SendCopyToSender,
                                                                              (NotifyPropertyChangedObservableCollection<EmailRecipient>)distributionProfile.EmailRecipients.Clone()));
            }

            DistributionProfiles = distributionProfilesList;
            // Subscribed after the list is filled, so loading raises no notification.
            DistributionProfiles.CollectionChanged += DistributionProfilesOnCollectionChanged;
        }

        /// <summary>
        /// Returns null when no profile has the id, and the first one when several do.
        /// </summary>
        public DistributionProfileViewModel GetDistributionProfileFromId(string id)
        {
            return DistributionProfiles.FirstOrDefault(distributionProfile => distributionProfile.Id == id);
        }

        /// <summary>
        /// Matches by reference against DeliveryConnection and returns an empty list when none
        /// match.
        /// </summary>
        public List<DistributionProfileViewModel> GetAllProfilesWithReferenceToConnectionSetting(BaseConnectionSetting setting)
        {
            List<DistributionProfileViewModel> profiles = new List<DistributionProfileViewModel>();

            foreach (var distributionProfile in DistributionProfiles)
            {
                if (distributionProfile.DeliveryConnection == setting)
                {
                    profiles.Add(distributionProfile);
                }
            }
            return profiles;
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            return null;
        }

        private void DistributionProfilesOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
        {
            OnPropertyChanged("DistributionProfiles");
        }
    }
}
