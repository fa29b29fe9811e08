/*
 * Asks the user to confirm deleting a distribution profile by listing the dropdown items it
 * affects, grouped by their Parent. The caller passes the list in, shows the dialog modally and
 * reads the answer from DialogResult: true to delete, false to keep.
 */
using PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Data;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndAskBeforeDeleteDistributionProfile.xaml
    /// </summary>
    public partial class wndAskBeforeDeleteDistributionProfile : Window
    {
        public static readonly DependencyProperty AffectedDropDownItemsProperty = DependencyProperty.Register(
            nameof(AffectedDropDownItems), 
            typeof(List<HtmlDropdownItemViewModel>), 
            typeof(wndAskBeforeDeleteDistributionProfile),
            new PropertyMetadata(null));

        /// <summary>
        /// This holds the list the caller passed to the constructor; this window never adds to it
        /// or removes from it.
        /// </summary>
        public List<HtmlDropdownItemViewModel> AffectedDropDownItems
        {
            get { return (List<HtmlDropdownItemViewModel>)GetValue(AffectedDropDownItemsProperty); }
            set { SetValue(AffectedDropDownItemsProperty, value); }
        }

        public wndAskBeforeDeleteDistributionProfile(List<HtmlDropdownItemViewModel> affectedDropDownItems)
        {
            InitializeComponent();
            // The default view below is taken from lvAffectedItems.ItemsSource, so that source
            // must already be set when the constructor reaches the next line.
            AffectedDropDownItems = affectedDropDownItems;

            // Group the affected items by their parent
            CollectionView view = (CollectionView)CollectionViewSource.GetDefaultView(lvAffectedItems.ItemsSource);
            // The "Parent" property path makes the view build one group for each distinct Parent
            // value of the listed items.
            PropertyGroupDescription groupDescription = new PropertyGroupDescription("Parent");
            view.GroupDescriptions.Add(groupDescription);
        }

        /// <summary>
        /// Setting DialogResult on a modal dialog also closes it.
        /// </summary>
        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // Ok
            this.DialogResult = true;
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            // Nope, dont delete
            this.DialogResult = false;
        }

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            // If the list contains items, auto select on the first one
            lvAffectedItems.SelectedIndex = 0;
        }
    }
}
