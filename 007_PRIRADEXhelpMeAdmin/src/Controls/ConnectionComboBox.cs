/*
 * Shows the connection settings of the current view model in a combo box, listed and selected by
 * their Name. The settings collection is looked up only when the control fires Loaded, and is then
 * wrapped in a view of its own. DeliveryType acts as a filter on that view: with None every
 * connection is listed, otherwise only those whose Type matches. Changing DeliveryType re-applies
 * the filter.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Controls
{
    /// <summary>
    /// Lists the connections of the current configuration (of the given delivery type, where one is set) by name;
    /// the selected value is the connection's name.
    /// </summary>
    public class ConnectionComboBox : ComboBox
    {
        public static readonly DependencyProperty DeliveryTypeProperty = DependencyProperty.Register(
            nameof(DeliveryType), typeof(DeliveryTypes), typeof(ConnectionComboBox),
            new PropertyMetadata(DeliveryTypes.None, (d, e) => ((ConnectionComboBox)d).RefreshFilter()));

        public DeliveryTypes DeliveryType
        {
            get => (DeliveryTypes)GetValue(DeliveryTypeProperty);
            set => SetValue(DeliveryTypeProperty, value);
        }

        public ConnectionComboBox()
        {
            DisplayMemberPath = nameof(BaseConnectionSetting.Name);
            SelectedValuePath = nameof(BaseConnectionSetting.Name);
            ToolTip = Properties.Resources.ConnectionComboboxDescription;
            // Runs on every Loaded, so a box loaded again gets a fresh view. When the collection
            // is still null at that moment, the box stays empty.
            Loaded += (sender, e) => LoadConnections();
        }

        private void LoadConnections()
        {
            var connections = ViewModel.CurrentInstance?.ConnectionSettingsViewModel?.ConnectionSettings;
            if (connections == null)
            {
                return;
            }

            // A separate ListCollectionView keeps this box's filter off the collection's default
            // view, which other controls bound to the same settings share.
            var view = new ListCollectionView(connections);
            ItemsSource = view;
            RefreshFilter();
        }

        private void RefreshFilter()
        {
            if (ItemsSource is ListCollectionView view)
            {
                // Assigning Filter refreshes the view. The cast assumes every item is a
                // BaseConnectionSetting.
                view.Filter = item => DeliveryType == DeliveryTypes.None || ((BaseConnectionSetting)item).Type == DeliveryType;
            }
        }
    }
}
