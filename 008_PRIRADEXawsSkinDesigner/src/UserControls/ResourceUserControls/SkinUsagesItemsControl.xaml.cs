/*
 * An items control whose hyperlinks report clicks as a bubbling HyperLinkClick routed event
 * carrying the clicked link's data context, so an ancestor can tell which item was chosen.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls
{
    /// <summary>
    /// Interaction logic for SkinUsagesItemsControl.xaml
    /// </summary>
    public partial class SkinUsagesItemsControl : ItemsControl
    {
        /// <summary>
        /// Registered with Usages as the owner type. Handlers are still attached on this control
        /// through the HyperLinkClick wrapper below.
        /// </summary>
        private static readonly RoutedEvent HyperLinkClickEvent =
            EventManager.RegisterRoutedEvent("HyperLinkClick",
                RoutingStrategy.Bubble,
                typeof(RoutedEventHandler),
                typeof(Usages));

        public event RoutedEventHandler HyperLinkClick
        {
            add => AddHandler(HyperLinkClickEvent, value);
            remove => RemoveHandler(HyperLinkClickEvent, value);
        }

        public SkinUsagesItemsControl()
        {
            InitializeComponent();
        }
        private void hyperLink_Click(object sender, RoutedEventArgs e)
        {
            var hyperlink = (Hyperlink)sender;
            if (HyperLinkClickEvent != null)
            {
                // The data context is passed as the event's source, so handlers read the clicked
                // item from OriginalSource rather than getting a UI element.
                RaiseEvent(new RoutedEventArgs(HyperLinkClickEvent, hyperlink.DataContext));
            }
        }
    }
}
