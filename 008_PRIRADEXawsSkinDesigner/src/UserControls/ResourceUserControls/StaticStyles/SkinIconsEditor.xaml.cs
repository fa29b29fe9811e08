/*
 * Code-behind for the icon resource editor. It shows the icon selected in the list through the
 * view model and copies icon files the user picks into the working folder's img subfolder. If a
 * file with the same name already exists, the user can accept a name with a timestamp or cancel.
 * Removing an icon is passed on to the view model.
 */
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.StaticStyles;
using PRIRADEX.aws.SkinDesigner.Windows;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.StaticStyles;

/// <summary>
///     Interaction logic for SkinIconsEditor.xaml
/// </summary>
public partial class SkinIconsEditor : UserControl
{
    /// <summary>
    /// The view model is set as a dependency property, so it can be bound from XAML; every handler
    /// reads it from here.
    /// </summary>
    public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
        "ViewModel", typeof(SkinIconsEditorViewModel),
        typeof(SkinIconsEditor)
    );

    public SkinIconsEditor()
    {
        InitializeComponent();
    }

    public SkinIconsEditorViewModel ViewModel
    {
        get => (SkinIconsEditorViewModel)GetValue(ViewModelProperty);
        set => SetValue(ViewModelProperty, value);
    }

    private void lvwResourceIds_OnSelectionChanged(object sender, SelectionChangedEventArgs e)
    {
        if (ViewModel == null)
        {
            return;
        }

        // The cast with "as" gives null when nothing is selected or the selected value is of
        // another type, and the next check then ends the handler.
        var iconEditorViewModel = ((ListView)sender).SelectedValue as IconEditorViewModel;

        if (iconEditorViewModel == null)
        {
            return;
        }

        ViewModel.SelectedIconViewModel = iconEditorViewModel;
        // Zoom goes back to 1 each time an icon is selected, so a new selection always starts at
        // normal size.
        ViewModel.SelectedIconViewModel.Zoom = 1;
    }

    private void btnAddImage_OnClick(object sender, RoutedEventArgs e)
    {
        if (ViewModel == null)
        {
            return;
        }

        var sourceFilePath = FileDialogHandler.OpenFileDialog(FileDialogHandler.FileDialogFilter.Icon);

        if (string.IsNullOrEmpty(sourceFilePath))
        {
            return;
        }

        var extension = Path.GetExtension(sourceFilePath);
        var fileName = Path.GetFileNameWithoutExtension(sourceFilePath);
        var newFileName = fileName + extension;

        // if file already exists
        if (File.Exists(Path.Combine(ViewModel.LocalWorkingFolderPath + "\\img", newFileName)))
        {
            // create new file name with timestamp
            var newFileNameBase = fileName + "-" + DateTime.Now.ToString("yyyyMMddHHmmss");

            // The message gets the existing name and the proposed timestamped name. Any answer
            // other than Yes cancels the import, and nothing is copied.
            if (LocalizedMessageBox.ShowQuestionBox(string.Format(Properties.Resources.InfoBoxFileNameAlreadyExists, newFileName,
                    newFileNameBase)) != MessageBoxResult.Yes)
            {
                return;
            }

            // For example, if "logo.png" already exists, the name becomes "logo-" followed by
            // fourteen digits (year through second), plus ".png".
            fileName = newFileNameBase;
            newFileName = newFileNameBase + extension;
        }

        var destinationFilePath = Path.Combine(ViewModel.LocalWorkingFolderPath + "\\img", newFileName);

        // Overwrite is allowed, so a file already at the destination path is replaced.
        File.Copy(sourceFilePath, destinationFilePath, true);

        // The image view model gets the name without its extension, the full destination path, and
        // the file name with its extension.
        ViewModel.AddImageViewModel(new ImageViewModel(fileName, destinationFilePath, newFileName));
    }

    private void btnRemoveImage_OnClick(object sender, RoutedEventArgs e)
    {
        ViewModel.DeleteSelectedViewModel();
    }
}
