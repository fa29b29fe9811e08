/*
 * Code-behind for the start page, which leads into the skin editor by opening or creating a skin.
 * Both paths build a SkinData, wrap it in a SkinEditorPageViewModel, and swap the main window's
 * Page and FileName to it. Load errors are reported through the error dialog, and the page stays
 * on the welcome screen when they occur.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.Events;
using PRIRADEX.aws.SkinDesigner.Skin.Exceptions;
using PRIRADEX.aws.SkinDesigner.Skin;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.Windows;
using ErrorDialog = PRIRADEX.Utils.WPF.ErrorDialog;

namespace PRIRADEX.aws.SkinDesigner.Pages;

public partial class WelcomePage
{
	public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(nameof(ViewModel), typeof(PageBaseViewModel), typeof(WelcomePage), new PropertyMetadata(null));

	public PageBaseViewModel ViewModel
	{
		get => (PageBaseViewModel)GetValue(ViewModelProperty);
		set => SetValue(ViewModelProperty, value);
	}

	public WelcomePage()
	{
		InitializeComponent();
	}

	private void OpenFileDialogAndNavigate()
	{
		var skinFilePath = FileDialogHandler.OpenFileDialog(FileDialogHandler.FileDialogFilter.Skin);
		// A null or empty path means the dialog was cancelled.
		if (string.IsNullOrEmpty(skinFilePath))
		{
			return;
		}

		SkinData skinData;
		try
		{
			skinData = new SkinData(skinFilePath);
		}
		catch (SkinDataException skinDataException)
		{
			ErrorDialog.ShowError(skinDataException, skinDataException.Id);
			return;
		}
		catch (Exception exception)
		{
			// Anything other than a skin data error is reported with a fixed id.
			ErrorDialog.ShowError(exception, "A290");
			return;
		}

		var pageViewModel = CreateSkinEditorPageViewModel(skinData);

		ViewModel.MainWindowViewModel.Page = pageViewModel;
		ViewModel.MainWindowViewModel.FileName = skinData.SkinFileName;
	}

	private void btnOpen_Click(object sender, RoutedEventArgs e)
	{
		OpenFileDialogAndNavigate();
	}

	private void btnCreate_OnClick(object sender, RoutedEventArgs e)
	{
		SkinData skinData;
		try
		{
			// A null path creates a new skin. Only SkinDataException is caught here, so other
			// exceptions propagate.
			skinData = new SkinData(null);
		}
		catch (SkinDataException skinDataException)
		{
			ErrorDialog.ShowError(skinDataException, skinDataException.Id, true);
			return;
		}

		// Marking the skin as new makes the editor page flag unsaved data when it loads.
		var pageViewModel = CreateSkinEditorPageViewModel(skinData, true);

		ViewModel.MainWindowViewModel.Page = pageViewModel;
		ViewModel.MainWindowViewModel.FileName = skinData.SkinFileName;
	}

	private SkinEditorPageViewModel CreateSkinEditorPageViewModel(SkinData skinData, bool isNewSkin = false)
	{
		var skinEditorPageViewModel = new SkinEditorPageViewModel(skinData, ViewModel.MainWindowViewModel)
		{
			IsNewSkin = isNewSkin
		};

		skinEditorPageViewModel.LocalizedMessageBoxRequest += (_, args) =>
		{
			// Question boxes requested by the editor view model are shown by the args object
			// itself.
			args.ShowQuestionBox();
		};

		return skinEditorPageViewModel;
	}

	private void btnLanguage_OnClick(object sender, RoutedEventArgs e)
	{
		// Modal, and owned by this page's window so it stays on top of it.
		var window = new Language()
		{
			Owner = Window.GetWindow(this)
		};

		window.ShowDialog();
	}
}
