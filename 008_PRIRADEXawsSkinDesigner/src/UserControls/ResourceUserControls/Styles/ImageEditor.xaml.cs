/*
 * Code-behind for the image resource editor: it adds, replaces, exports and removes the images of
 * an ImageEditorViewModel and sets the preview zoom of the selected image. Adding an image first
 * finds a free file name, then a free key based on that name, and asks the user before using
 * either changed name. It then copies the file into the working folder's img subfolder and
 * registers the image in both Images and the data view model list. Removal skips images the skin
 * editor page reports as in use and leaves confirmation to ShowEditorDeleteMessageBox. Zoom is set
 * on selection changes and changed with Ctrl plus the mouse wheel.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.Windows;
using PRIRADEX.aws.SkinDesigner.Extensions;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.Styles
{
    public partial class ImageEditor
    {
        #region Constructors

        public ImageEditor()
        {
            InitializeComponent();
        }

        static ImageEditor()
        {
            // Registers PropertyChangedCallback for ImageEditor instances, so each new view model
            // assignment also gives this control keyboard focus.
            ViewModelProperty.OverrideMetadata(typeof(ImageEditor), new PropertyMetadata(PropertyChangedCallback));
        }

        /// <summary>
        /// This method is invoked when the ViewModel property is changed, allowing this class to provide custom property change handling
        /// </summary>
        private static void PropertyChangedCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var imageEditor = (ImageEditor)d;
            if (imageEditor.ViewModel == null)
            {
                return;
            }

            // Focusable is set first because Focus() does nothing on an element that cannot take
            // focus; a null view model skips both steps.
            imageEditor.Focusable = true;
            imageEditor.Focus();
        }
        #endregion

        #region Methods

        /// <summary>
        /// Whether an image is in use is decided by the skin editor page view model, not by this
        /// editor's own lists.
        /// </summary>
        private bool IsImageInUse(string imageId)
        {
            return ViewModel.SkinEditorPageViewModel.IsImageInUse(imageId);
        }

        /// <summary>
        /// Returns a file name, without extension, that no existing image uses together with the
        /// given extension, compared case-insensitively. Invalid characters are filtered out first,
        /// and a name left empty becomes a new GUID. For "logo" and ".png" with logo.png and
        /// Logo1.png taken, the calls test logo, logo1 and logo2 and return "logo2".
        /// </summary>
        private string GetValidImageFileName(string fileName, string fileExtension, int numberOfIdenticalFileNames = 0)
        {
            // Throws when the view model is not an ImageEditorViewModel; the add handler checks
            // this before calling.
            if (ViewModel is not ImageEditorViewModel editor)
            {
                throw new Exception($"E01A");
            }

            fileName = fileName.FilterInvalidNameCharacters();
            if (string.IsNullOrEmpty(fileName))
            {
                fileName = Guid.NewGuid().ToString();
            }

            // The counter is appended to the filtered base name on each attempt, so the names
            // tried are logo, logo1, logo2 rather than logo12.
            var fileNameToCheck = numberOfIdenticalFileNames != 0 ? $"{fileName}{numberOfIdenticalFileNames}" : fileName;
            if (editor.Images.Any(image => image.FileName.ToLower().Equals(($"{fileNameToCheck}{fileExtension}").ToLower())))
            {
                return GetValidImageFileName(fileName, fileExtension, ++numberOfIdenticalFileNames);
            }

            return fileNameToCheck;
        }

        /// <summary>
        /// Same search as GetValidImageFileName, but over image keys and without filtering or a
        /// GUID fallback: with keys "logo" and "Logo1" in use, "logo" yields "logo2".
        /// </summary>
        private string GetValidImageKey(string fileName, int numberOfIdenticalKeys = 0)
        {
            if (ViewModel is not ImageEditorViewModel editor)
            {
                throw new Exception($"A3C4");
            }

            var fileNameToCheck = numberOfIdenticalKeys != 0 ? $"{fileName}{numberOfIdenticalKeys}" : fileName;
            if (editor.Images.Any(image => image.Key.ToLower().Equals(fileNameToCheck.ToLower())))
            {
                return GetValidImageKey(fileName, ++numberOfIdenticalKeys);
            }

            return fileNameToCheck;
        }

        #endregion

        #region EventHandlers

        private void lvwResourceIds_OnSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (ViewModel == null)
            {
                return;
            }

            if (((ListView)sender).SelectedValue is not ImageEditorDataViewModel dataViewModel)
            {
                return;
            }

            ViewModel.SelectedDataViewModel = dataViewModel;
            // The zoom is applied to the newly selected instance.
            var currentDataViewModel = dataViewModel;
            // The available space is the image row's height and the grid's width, measured at the
            // moment of selection.
            var itemsControlHeight = imgRow.ActualHeight;
            var itemsControlWidth = grdImageEditor.ActualWidth;

            // Zoom is reduced only when the image is larger than that space in either direction.
            // Otherwise it is reset to 1, so small images are never enlarged.
            if (currentDataViewModel.ImageViewModel.BitmapImage.PixelHeight > itemsControlHeight ||
                currentDataViewModel.ImageViewModel.BitmapImage.PixelWidth > itemsControlWidth)
            {
                // The margins of 10 and 20 leave room around the image, and the smaller of the two
                // factors is used so both sides fit. For a 410 by 620 space and an image 400 high
                // and 800 wide, height gives 400/400 = 1.0 and width gives 600/800 = 0.75, so Zoom
                // becomes 0.75.
                var zoomHeight = Math.Round((itemsControlHeight - 10) / currentDataViewModel.ImageViewModel.BitmapImage.PixelHeight, 2);
                var zoomWidth = Math.Round((itemsControlWidth - 20) / currentDataViewModel.ImageViewModel.BitmapImage.PixelWidth, 2);
                currentDataViewModel.Zoom = zoomHeight < zoomWidth ? zoomHeight : zoomWidth;
            }
            else
            {
                currentDataViewModel.Zoom = 1;
            }
        }

        private void btnRemoveImage_OnClick(object sender, RoutedEventArgs e)
        {
            if (ViewModel is not ImageEditorViewModel editor)
            {
                return;
            }

            // Only selected images that are not in use are collected; images still in use stay in
            // the list.
            var unusedItems = new List<EditorDataViewModelBase>();
            foreach (ImageEditorDataViewModel item in lvw.SelectedItems)
            {
                if (!IsImageInUse(item.ImageId))
                {
                    unusedItems.Add(item);
                }
            }

            var selectedViewModels = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();
            // A true result means the user declined or nothing can be removed, so the handler
            // stops before changing any list.
            if (ShowEditorDeleteMessageBox(selectedViewModels, unusedItems))
            {
                return;
            }

            foreach (ImageEditorDataViewModel item in unusedItems)
            {
                // Each image is removed from both the Images collection and the data view model
                // list so the two stay in step.
                editor.Images.Remove(item.ImageViewModel);
                editor.DataViewModels.Remove(item);
                // Moves the selection to the first item after each removal. Once none is left it
                // stays on the removed item, because the setter ignores null.
                editor.SelectedDataViewModel = ViewModel.DataViewModels.FirstOrDefault();
            }
            editor.ValidateSelectedDataViewModel();
        }

        private void btnAddImage_OnClick(object sender, RoutedEventArgs e)
        {
            if (ViewModel is not ImageEditorViewModel editor)
            {
                return;
            }

            var filePath = FileDialogHandler.OpenFileDialog(FileDialogHandler.FileDialogFilter.Image);
            if (string.IsNullOrEmpty(filePath))
            {
                return;
            }

            // Two names are tracked: the picked file's own name and the adjusted name under which
            // it will be stored.
            var fileExtension = Path.GetExtension(filePath);
            var fileNameOriginal = Path.GetFileNameWithoutExtension(filePath);
            var combinedFileNameWithExtensionOriginal = fileNameOriginal + fileExtension;

            var fileNameWithoutExtension = GetValidImageFileName(fileNameOriginal, fileExtension);
            var combinedFileNameWithExtension = fileNameWithoutExtension + fileExtension;

            // The question is asked only when a file with the picked name already exists in the
            // img subfolder and the stored name had to change. Any answer other than Yes cancels
            // the add before a file is copied.
            var targetPath = Path.Combine($"{editor.LocalWorkingFolderPath}\\img", combinedFileNameWithExtensionOriginal);
            if (File.Exists(targetPath) && !combinedFileNameWithExtensionOriginal.Equals(combinedFileNameWithExtension))
            {
                if (LocalizedMessageBox.ShowQuestionBox(string.Format(Properties.Resources.InfoBoxFileNameAlreadyExists, combinedFileNameWithExtensionOriginal, combinedFileNameWithExtension)) != MessageBoxResult.Yes)
                {
                    return;
                }
            }

            var fileIdOriginal = fileNameWithoutExtension;
            // The key is derived from the adjusted file name, so a renamed file also gets a
            // renamed key. Picking logo.png while logo.png exists gives file name logo1 and, if no
            // key is logo1 yet, key logo1.
            var fileIdValid = GetValidImageKey(fileNameWithoutExtension);
            if (fileIdOriginal != fileIdValid)
            {
                if (LocalizedMessageBox.ShowQuestionBox(string.Format(Properties.Resources.InfoBoxImageIdAlreadyExists, fileIdOriginal, fileIdValid)) != MessageBoxResult.Yes)
                {
                    return;
                }
            }

            var newTargetPath = Path.Combine($"{editor.LocalWorkingFolderPath}\\img", combinedFileNameWithExtension);
            // Overwrites any file already at the adjusted path. The image and its data view model
            // are created only after the copy returns, so a copy that throws leaves both lists
            // unchanged.
            File.Copy(filePath, newTargetPath, true);

            var newImage = new ImageViewModel(fileIdValid, newTargetPath, combinedFileNameWithExtension);
            editor.Images.Add(newImage);
            editor.AddImageDataViewModel(new ImageEditorDataViewModel(newImage, editor.Images));
        }

        private void btnReplaceImage_OnClick(object sender, RoutedEventArgs e)
        {
            // The file at the existing path is overwritten. ID, path and file name stay the same,
            // and the bitmap is rebuilt so the preview shows the new content. Nothing is done
            // while no image is selected.
            if (ViewModel.SelectedDataViewModel is not ImageEditorDataViewModel dataViewModel)
            {
                return;
            }
            var sourcePath = FileDialogHandler.OpenFileDialog(FileDialogHandler.FileDialogFilter.Image);
            if (string.IsNullOrEmpty(sourcePath))
            {
                return;
            }

            var viewModel = dataViewModel.ImageViewModel;

            var targetPath = viewModel.ImagePath;
            // Choosing the image's own file leaves it as it is; copying a file onto itself throws.
            if (!string.Equals(Path.GetFullPath(sourcePath), Path.GetFullPath(targetPath), StringComparison.OrdinalIgnoreCase))
            {
                File.Copy(sourcePath, targetPath, true);
            }
            // The bitmap is rebuilt even when the image's own file was picked, so the preview is
            // reloaded from disk.
            dataViewModel.ImageViewModel.BitmapImage = BitmapImageHelper.GenerateBitmapImage(viewModel.ImagePath);

            // The editor is marked as changed even when the picked file was the image's own file.
            ViewModel.HasChanges = true;
        }

        private void btnExport_OnClick(object sender, RoutedEventArgs e)
        {
            if (ViewModel.SelectedDataViewModel is not ImageEditorDataViewModel dataViewModel)
            {
                return;
            }

            // The save dialog proposes the image ID as the file name. The stored file is copied to
            // the chosen path, overwriting any file already there.
            var fileName = FileDialogHandler.OpenSaveDialog(FileDialogHandler.FileDialogFilter.Image, dataViewModel.ImageId);
            if (string.IsNullOrEmpty(fileName))
            {
                return;
            }

            File.Copy(dataViewModel.ImageViewModel.ImagePath, fileName, true);
        }

        private void grd_PreviewMouseWheel(object sender, MouseWheelEventArgs e)
        {
            var dataViewModel = (ImageEditorDataViewModel)ViewModel.SelectedDataViewModel;
            // Only Ctrl alone zooms, and only with an image selected. Ctrl+Shift or a plain wheel
            // leaves the zoom unchanged.
            if (Keyboard.Modifiers != ModifierKeys.Control || dataViewModel == null)
            {
                return;
            }

            // Each wheel event changes Zoom by a fixed 0.1, whatever the size of Delta; a positive
            // Delta (scrolling up) enlarges.
            if (e.Delta > 0)
            {
                dataViewModel.Zoom += 0.1;
                return;
            }

            dataViewModel.Zoom -= 0.1;
        }
        #endregion
    }
}
