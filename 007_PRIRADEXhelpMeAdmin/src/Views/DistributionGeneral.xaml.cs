/*
 * A user control that exposes two view models and a refresh flag as bindable dependency
 * properties, and fills a delivery-type combo box from an enum. The constructor loads the enum
 * items into an observable collection and hands it to the "DeliveryTypeViewSource" resource. The
 * selection handler then adds or drops a leading None entry depending on whether anything is
 * selected.
 */
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Interaktionslogik für DistributionGeneral.xaml
    /// </summary>
    public partial class DistributionGeneral : UserControl
    {

        /// <summary>
        /// Registered with a null default, so bindings see no view model until one is assigned.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            "ViewModel", typeof(DistributionGeneralViewModel), typeof(DistributionGeneral), new PropertyMetadata(default(DistributionGeneralViewModel)));

        public DistributionGeneralViewModel ViewModel
        {
            get => (DistributionGeneralViewModel) GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public static readonly DependencyProperty ConnectionSettingsViewModelProperty = DependencyProperty.Register(
            "ConnectionSettingsViewModel", typeof(ConnectionSettingsViewModel), typeof(DistributionGeneral), new PropertyMetadata(default(ConnectionSettingsViewModel)));

        public ConnectionSettingsViewModel ConnectionSettingsViewModel
        {
            get => (ConnectionSettingsViewModel) GetValue(ConnectionSettingsViewModelProperty);
            set => SetValue(ConnectionSettingsViewModelProperty, value);
        }

        /// <summary>
        /// Defaults to false.
        /// </summary>
        public static readonly DependencyProperty IsRefreshingViewSourceProperty = DependencyProperty.Register(
            "IsRefreshingViewSource", typeof(bool), typeof(DistributionGeneral), new PropertyMetadata(default(bool)));

        public bool IsRefreshingViewSource
        {
            get => (bool) GetValue(IsRefreshingViewSourceProperty);
            set => SetValue(IsRefreshingViewSourceProperty, value);
        }


        public DistributionGeneral()
        {
            InitializeComponent();

            // FindResource throws if the XAML does not declare this key, so InitializeComponent
            // must run first.
            var deliveryTypeViewSource = (System.Windows.Data.CollectionViewSource)FindResource("DeliveryTypeViewSource");

            // The collection is kept in a field so that later inserts and removals show up in the
            // combo box through the view source.
            _deliveryTypes = EnumExtensions.GetItemList<DeliveryTypes>();
            deliveryTypeViewSource.Source = _deliveryTypes;
        }

        private ObservableCollection<DeliveryTypes> _deliveryTypes;

        private void cmbDeliveryType_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // INFO: put "None" in selection if list is empty or selecteditem is null
            if (cmbDeliveryType?.SelectedItem == null && _deliveryTypes != null &&
                _deliveryTypes[0] != DeliveryTypes.None)
            {
                // With no selection and no None at the front, None is put at index 0 so the box
                // has an entry meaning no choice.
                _deliveryTypes.Insert(0, DeliveryTypes.None);
            }
            else if (cmbDeliveryType.SelectedItem != null &&
                     (DeliveryTypes)cmbDeliveryType.SelectedItem != DeliveryTypes.None &&
                     _deliveryTypes[0] == DeliveryTypes.None)
            {
                // Once a real type such as any non-None value is selected, the leading None
                // placeholder is taken out again.
                _deliveryTypes.RemoveAt(0);
            }
        }
    }
}
