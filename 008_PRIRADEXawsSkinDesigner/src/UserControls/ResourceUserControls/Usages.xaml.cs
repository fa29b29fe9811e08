/*
 * Displays usages held in a UsagesViewModel and turns hyperlink clicks into a bubbling OpenUsage
 * routed event whose source is the clicked item's data rather than a UI element.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls
{
    /// <summary>
    /// Interaction logic for Usages.xaml
    /// </summary>
    public partial class Usages : UserControl
    {
        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register("ViewModel",
                typeof(UsagesViewModel),
                typeof(Usages),
                new PropertyMetadata(null));

        public UsagesViewModel ViewModel
        {
            get => (UsagesViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        /// <summary>
        /// Despite its name this field is a routed event, not a dependency property. It is what the
        /// OpenUsage wrapper attaches handlers to.
        /// </summary>
        public static readonly RoutedEvent OpenUsageProperty =
            EventManager.RegisterRoutedEvent("OpenUsage",
                RoutingStrategy.Bubble,
                typeof(RoutedEventHandler),
                typeof(Usages));

        public event RoutedEventHandler OpenUsage
        {
            add => AddHandler(OpenUsageProperty, value);
            remove => RemoveHandler(OpenUsageProperty, value);
        }

        public Usages()
        {
            InitializeComponent();
        }

        /// <summary>
        /// When the sender is a Hyperlink, its data context identifies the usage. For any other
        /// sender the handler falls back to e.OriginalSource, so it still yields a payload when
        /// attached elsewhere.
        /// </summary>
        private void hyperLink_Click(object sender, RoutedEventArgs e)
        {
            object dataContext;
            if (sender is Hyperlink hyperLink)
            {
                dataContext = hyperLink.DataContext;
            }
            else
            {
                dataContext = e.OriginalSource;
            }
            if (OpenUsageProperty != null)
            {
                // The chosen object becomes the event's source, so OpenUsage handlers read it from
                // the event arguments.
                RaiseEvent(new RoutedEventArgs(OpenUsageProperty, dataContext));
            }
        }
    }
}
