/*
 * A WPF user control that edits one tray icon through the TrayIconEditorViewModel held in its
 * ViewModel dependency property. Assigning a non-null view model makes the control take keyboard
 * focus. Replace copies a picked file into the folder of the current image, unless it is already
 * that file, and then refreshes the view model's image and pixel size. Ctrl plus the mouse wheel
 * changes the zoom, and Export copies the current image file to a chosen path.
 */
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using System.Windows.Shapes;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.ViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls
{
    /// <summary>
    /// Interaction logic for TrayIconEditor.xaml
    /// </summary>
    public partial class TrayIconEditor
    {
        public TrayIconEditor()
        {
            InitializeComponent();
        }

        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(nameof(ViewModel), typeof(TrayIconEditorViewModel), typeof(TrayIconEditor), new PropertyMetadata(null, PropertyChangedCallback));

        public TrayIconEditorViewModel ViewModel
        {
            get
            {
                return (TrayIconEditorViewModel)GetValue(ViewModelProperty);
            }
            set
            {
                SetValue(ViewModelProperty, value);
            }
        }

        /// <summary>
        /// Setting ViewModel to null skips focusing. Focusable is set first because WPF's Focus()
        /// does nothing on an element that cannot take focus.
        /// </summary>
        private static void PropertyChangedCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var control = (TrayIconEditor)d;
            if (control.ViewModel == null)
                return;
            control.Focusable = true;
            control.Focus();
        }

        private void btnReplace_OnClick(object sender, RoutedEventArgs e)
        {
            var originPath = FileDialogHandler.OpenFileDialog(FileDialogHandler.FileDialogFilter.TrayIcon);
            if (string.IsNullOrEmpty(originPath))
                return;

            var fileName = System.IO.Path.GetFileName(originPath);
            // The new file goes beside the current image under its own name. This throws when the
            // current image path has no directory part.
            var targetPath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(ViewModel.ImageViewModel.ImagePath) ?? throw new InvalidOperationException(), fileName);

            // Full paths are compared ignoring case, so picking the file already in the target
            // folder does not copy it onto itself. Otherwise a file of the same name is
            // overwritten.
            if (!string.Equals(System.IO.Path.GetFullPath(originPath), System.IO.Path.GetFullPath(targetPath), StringComparison.OrdinalIgnoreCase))
                File.Copy(originPath, targetPath, true);
            ViewModel.ImageViewModel.ImagePath = targetPath;
            ViewModel.ImageViewModel.FileName = fileName;

            // The image is read only after ImagePath and FileName are updated, and its pixel size
            // fills the view model's size fields.
            var icon = ViewModel.ImageViewModel.BitmapImage;

            ViewModel.Image = icon;
            ViewModel.PixelWidth = icon.PixelWidth;
            ViewModel.PixelHeight = icon.PixelHeight;
        }

        private void grd_PreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            // Only Control held alone enables zoom, so Ctrl+Shift does not zoom.
            if (Keyboard.Modifiers != ModifierKeys.Control)
                return;

            // Each notch changes the zoom by 0.1 whatever its Delta size, for example 1.0 to 1.1
            // forward or 1.0 to 0.9 backward, with no limit applied here.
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
            // The image's Key is offered as the file name, and an existing file at the chosen path
            // is overwritten.
            var targetPath = FileDialogHandler.OpenSaveDialog(FileDialogHandler.FileDialogFilter.TrayIcon, ViewModel.ImageViewModel.Key);
            if (string.IsNullOrEmpty(targetPath))
                return;
            File.Copy(ViewModel.ImageViewModel.ImagePath, targetPath, true);
        }
    }
}
