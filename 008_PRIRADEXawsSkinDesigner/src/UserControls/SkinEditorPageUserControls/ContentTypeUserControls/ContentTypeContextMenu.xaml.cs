/*
 * A context menu whose code only loads its XAML markup through InitializeComponent and adds no
 * behaviour.
 */
using System.Windows.Controls;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorPageUserControls.ContentTypeUserControls
{
    /// <summary>
    /// Interaction logic for ContentTypeContextMenu.xaml
    /// </summary>
    public partial class ContentTypeContextMenu : ContextMenu
    {
        public ContentTypeContextMenu()
        {
            InitializeComponent();
        }
    }
}
