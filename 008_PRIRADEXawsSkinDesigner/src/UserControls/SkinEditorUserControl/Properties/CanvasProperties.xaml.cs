/*
 * Code-behind for the canvas property panel, which derives from UserControl rather than Properties
 * and keeps a CanvasPropertyViewModel in its own dependency property.
 */
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels;
using System.Windows;
using System.Windows.Controls;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorUserControl.Properties
{
    /// <summary>
    /// Interaction logic for CanvasProperties.xaml
    /// </summary>
    public partial class CanvasProperties : UserControl
    {
        /// <summary>
        /// The default is null, so the panel has no view model until one is bound or set.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(nameof(ViewModel), typeof(CanvasPropertyViewModel), typeof(CanvasProperties), new PropertyMetadata(null));
        public CanvasPropertyViewModel ViewModel { get=> (CanvasPropertyViewModel)GetValue(ViewModelProperty); set=>SetValue(ViewModelProperty, value); }
        public CanvasProperties()
        {
            InitializeComponent();
        }
    }
}
