/*
 * An ItemsControl whose content is defined in the XAML loaded by InitializeComponent; the code
 * adds no behavior of its own.
 */
using System.Windows.Controls;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorUserControl
{
    /// <summary>
    /// Interaction logic for TransferSettingsItemsControl.xaml
    /// </summary>
    public partial class TransferSettingsItemsControl : ItemsControl
    {
        public TransferSettingsItemsControl()
        {
            InitializeComponent();
        }
    }
}
