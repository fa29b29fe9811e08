/*
 * Code-behind for a user control declared in XAML, with no logic beyond the InitializeComponent
 * call that builds its markup.
 */
using System.Windows.Controls;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorPageUserControls
{
    /// <summary>
    /// Interaction logic for InsertionTreeViewItem.xaml
    /// </summary>
    public partial class InsertionTreeViewItem : UserControl
    {
        public InsertionTreeViewItem()
        {
            InitializeComponent();
        }
    }
}
