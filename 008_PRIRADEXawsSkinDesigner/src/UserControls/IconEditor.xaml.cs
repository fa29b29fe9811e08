/*
 * Code-behind for an icon editor bound to an IconEditorViewModel. Setting a non-null view model
 * makes the control focusable and gives it focus. Replace copies a chosen file over the icon's
 * current path, reloads the bitmap from that path and marks the view model changed. Export copies
 * the icon's file to a chosen location, and Ctrl plus the mouse wheel steps Zoom.
 */
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.StaticStyles;
using System.Windows;
using System.Windows.Media.Imaging;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using System.IO;
using Image = System.Drawing.Image;

namespace PRIRADEX.aws.SkinDesigner.UserControls
{
    public partial class IconEditor
    {
        #region Dependency properties

        public IconEditorViewModel ViewModel
        {
            get => (IconEditorViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register(nameof(ViewModel), typeof(IconEditorViewModel), typeof(IconEditor),
                new PropertyMetadata(null, PropertyChangedCallback));

        /// <summary>
        /// Runs on every change of ViewModel. Clearing it to null returns early, so the control
        /// does not take focus. Focusable is set first because WPF ignores Focus on an element that
        /// is not focusable.
        /// </summary>
        private static void PropertyChangedCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var iconEditor = (IconEditor)d;

            if (iconEditor.ViewModel == null
               )
            {
                return;
            }

            iconEditor.Focusable = true;

            iconEditor.Focus();
        }



        #endregion

        #region Constructor

        public IconEditor()
        {
            InitializeComponent();
        }

        #endregion

        #region Eventhandling

        private void btnReplace_OnClick(object sender, RoutedEventArgs e)
        {
            var newFile = FileDialogHandler.OpenFileDialog(FileDialogHandler.FileDialogFilter.Icon);
            if (string.IsNullOrEmpty(newFile))
            {
                return;
            }
            string oldFile = ViewModel.ImageViewModel.ImagePath;
            // Overwrites the file at the icon's existing path. The icon keeps its path and only
            // the content changes. Choosing the icon's own file leaves it as it is; copying a file
            // onto itself throws.
            if (!string.Equals(Path.GetFullPath(newFile), Path.GetFullPath(oldFile), System.StringComparison.OrdinalIgnoreCase))
            {
                File.Copy(newFile, oldFile, true);
            }
            // The path is unchanged, so the bitmap must be regenerated from it for the view to
            // show the new content.
            ViewModel.ImageViewModel.BitmapImage = BitmapImageHelper.GenerateBitmapImage(oldFile);

            ViewModel.HasChanges = true;
        }

        private void grd_PreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            if (Keyboard.Modifiers != ModifierKeys.Control)
            {
                return;
            }

            // Each notch moves Zoom by 0.1 whatever the size of Delta: from 1, two notches up give
            // 1.2 and three notches down give about 0.7.
            if (e.Delta > 0)
            {
                ViewModel.Zoom += 0.1;
            }
            else
            {
                ViewModel.Zoom -= 0.1;
            }
        }

        private void btnExport_OnClick(object sender, RoutedEventArgs e)
        {
            var path = FileDialogHandler.OpenSaveDialog(FileDialogHandler.FileDialogFilter.Icon,
                ViewModel.ImageViewModel.Key);
            if (string.IsNullOrEmpty(path))
            {
                return;
            }

            // The icon's key is offered as the default file name, and an existing file at the
            // chosen path is overwritten.
            File.Copy(ViewModel.ImageViewModel.ImagePath, path, true);
        }
        #endregion
    }
}
