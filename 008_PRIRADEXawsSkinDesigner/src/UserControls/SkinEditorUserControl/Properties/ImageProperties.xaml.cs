/*
 * Code-behind for the image property panel: it inherits the shared Properties behaviour (view
 * model, arrow-key nudging, numeric input filtering) and adds a button that flips proportional
 * resizing.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.Extensions;
using PRIRADEX.aws.SkinDesigner.ViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels;
using PRIRADEX.Utils;
using DataObject = System.Windows.DataObject;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorUserControl.Properties
{
    public partial class ImageProperties : Properties
    {
        public ImageProperties()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Runs on PreviewMouseDown and does nothing unless the current view model is an
        /// ImagePropertyViewModel; each press inverts IsProportionalResizeEnabled.
        /// </summary>
        private void btnToggleProportionalResizing_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            if (ViewModel != null)
            {
                if (ViewModel is ImagePropertyViewModel imagePropertyViewModel)
                {
                    imagePropertyViewModel.IsProportionalResizeEnabled = !imagePropertyViewModel.IsProportionalResizeEnabled;
                }
            }
        }
    }
}
