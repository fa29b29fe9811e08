/*
 * Shows a list of distribution profile view models, held in a dependency property for binding.
 * When isUsedInGeneral is true, the constructor puts a placeholder entry at the top of the list.
 * Once loaded, the first entry is selected.
 */
using System.Collections.Generic;
using System.Windows;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndConnectionSettingDeletionBlock.xaml
    /// </summary>
    public partial class wndConnectionSettingDeletionBlock : Window
    {
        #region DependencyProperties

        /// <summary>
        /// Dependency property holding the list shown in the window; the constructor assigns it
        /// once.
        /// </summary>
        public static readonly DependencyProperty AffectedDistributionProfileViewModelsProperty = DependencyProperty
            .Register(
                nameof(AffectedDistributionProfileViewModels),
                typeof(List<DistributionProfileViewModel>),
                typeof(wndConnectionSettingDeletionBlock), new PropertyMetadata(default(List<DistributionProfileViewModel>)));
        
        public List<DistributionProfileViewModel> AffectedDistributionProfileViewModels
        {
            get => (List<DistributionProfileViewModel>)GetValue(AffectedDistributionProfileViewModelsProperty);
            set => SetValue(AffectedDistributionProfileViewModelsProperty, value);
        }

        #endregion
        #region Konstruktoren

        public wndConnectionSettingDeletionBlock(List<DistributionProfileViewModel> profiles, bool isUsedInGeneral)
        {
            InitializeComponent();

            // Inserts into the caller's list itself rather than a copy, so the caller also sees
            // the extra entry; index 0 puts it first.
            if (isUsedInGeneral)
                profiles.Insert(0, new DistributionProfileViewModel("[Distribution-Allgemein]", Types.DeliveryTypes.None,null,null, null, false, null));

            this.AffectedDistributionProfileViewModels = profiles;
        }
        #endregion
        #region EventHandlers

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            // Selects the first entry, which is the placeholder whenever isUsedInGeneral was true.
            this.lvAffectedItems.SelectedIndex = 0;
        }

        #endregion
    }
}
