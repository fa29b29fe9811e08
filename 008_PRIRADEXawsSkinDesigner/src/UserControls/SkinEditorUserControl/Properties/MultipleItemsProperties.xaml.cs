/*
 * Property panel that loads its XAML and otherwise relies wholly on the shared Properties base
 * behaviour.
 */
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorUserControl.Properties
{
    public partial class MultipleItemsProperties : Properties
    {
        public MultipleItemsProperties()
        {
            InitializeComponent();
        }
    }
}
