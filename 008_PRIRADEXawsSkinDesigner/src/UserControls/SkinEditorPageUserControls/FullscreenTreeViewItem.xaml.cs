/*
 * Code-behind for a XAML-defined user control; its constructor only loads the markup through
 * InitializeComponent and adds no behaviour.
 */
using System.Windows.Controls;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorPageUserControls
{
    /// <summary>
    /// Interaction logic for FullscreenTreeViewItem.xaml
    /// </summary>
    public partial class FullscreenTreeViewItem : UserControl
    {
        public FullscreenTreeViewItem()
        {
            InitializeComponent();
        }
    }
}
