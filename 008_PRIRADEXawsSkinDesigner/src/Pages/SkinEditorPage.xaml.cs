/*
 * Code-behind for the skin editor page, which keeps the navigation tree and the tab strip in step.
 * Picking a tree item opens its view model as a tab, or brings forward a detached tab window that
 * already holds it. Selecting a tab selects and expands the matching tree node. The Loaded handler
 * wires view-model events to dialogs and marks new skins as unsaved. Menu handlers open the skin
 * folder, the website, and modal language and about windows.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Skin.Exceptions;
using PRIRADEX.aws.SkinDesigner.Localization;
using PRIRADEX.aws.SkinDesigner.ViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.Windows;
using ErrorDialog = PRIRADEX.Utils.WPF.ErrorDialog;
using System.Collections.ObjectModel;

namespace PRIRADEX.aws.SkinDesigner.Pages;

public partial class SkinEditorPage
{
	public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(nameof(ViewModel), typeof(SkinEditorPageViewModel), typeof(SkinEditorPage), new PropertyMetadata(null));

	public SkinEditorPageViewModel ViewModel
	{
		get => (SkinEditorPageViewModel)GetValue(ViewModelProperty);
		set => SetValue(ViewModelProperty, value);
	}

	public SkinEditorPage()
	{
		InitializeComponent();

		Loaded += (sender, args) => {
			// The view model must already be set when the page loads, because ViewModel is
			// dereferenced without a null check.
			if (ViewModel.IsNewSkin)
			{
				ViewModel.MainWindowViewModel.HasUnsavedData = true;
			}

			ViewModel.Tabs.CollectionChanged += (o, eventArgs) =>
			{
				// When the last tab closes, focus returns to the page.
				if (!((ObservableCollection<UserControlViewModelBase>)o).Any())
				{
					Focus();
				}
			};

			ViewModel.LoadingSkinFileFailed += (o, errorEventArgs) =>
			{
				var exception = errorEventArgs.GetException();
				switch (exception)
				{
					// Skin data errors carry their own id; any other exception is shown with a
					// fixed id.
					case SkinDataException skinDataException:
						ErrorDialog.ShowError(skinDataException, skinDataException.Id);
						break;
					default:
						ErrorDialog.ShowError(exception, "95DC");
						break;
				}
			};

			ViewModel.DataInvalidated += (o, eventArgs) =>
			{
				// Only save failures produce a warning; other invalidation events are ignored
				// here.
				if (eventArgs is SkinFileSaveFailedEventArgs skinFileSaveFailedEventArgs)
				{
					LocalizedMessageBox.ShowWarningBox(skinFileSaveFailedEventArgs.Message);
				}
			};

			Focus();
		};
	}

	public void AddTab(UserControlViewModelBase viewModel)
	{
		// The tab is always placed first and selected. For example, with tabs [A,B,C], AddTab(C)
		// moves index 2 to 0 giving [C,A,B]. A new D is appended then moved, giving [D,A,B,C].
		var index = ViewModel.Tabs.IndexOf(viewModel);
		if (index < 0)
		{
			ViewModel.Tabs.Add(viewModel);
			ViewModel.Tabs.Move(ViewModel.Tabs.Count - 1, 0);
		}
		else
		{
			ViewModel.Tabs.Move(index, 0);
		}

		tcContentTabs.SelectedIndex = 0;
	}

	private void CloseTab(UserControlViewModelBase viewModel)
	{
		ViewModel.Tabs.Remove(viewModel);
	}

	private void OpenSelectedTreeViewItem()
	{
		// Only tree items whose DataContext is a tab view model can open, and the already selected
		// tab is left alone.
		if (tvwNavigation.SelectedItem is not TreeViewItem { DataContext: UserControlViewModelBase dataUserControlViewModel } || ViewModel.SelectedTabViewModel == dataUserControlViewModel)
		{
			return;
		}

		foreach (var tabWindow in tcContentTabs.TabWindows)
		{
			// Skips detached tab windows that do not contain this view model.
			if (tabWindow.ViewModel.Tabs.All(tabViewModel => tabViewModel != dataUserControlViewModel))
			{
				continue;
			}

			tabWindow.ViewModel.SelectedTabViewModel = dataUserControlViewModel;
			tabWindow.OpenAndBringIntoView();

			return;
		}

		tcContentTabs.Focus();
		AddTab(dataUserControlViewModel);
	}

	private bool TrySelectTreeViewItem(TreeViewItem treeViewItem, UserControlViewModelBase userControlViewModel)
	{
		// Depth-first search. Cast throws if any child is not a TreeViewItem. The node passed in
		// is never matched itself, only its descendants.
		foreach (var childTreeViewItem in treeViewItem.Items.Cast<TreeViewItem>())
		{
			if (childTreeViewItem.DataContext == userControlViewModel)
			{
				// Expanding the parent's subtree makes the selected child visible.
				treeViewItem.ExpandSubtree();
				childTreeViewItem.IsSelected = true;

				return true;
			}

			// recursively search through children
			if (TrySelectTreeViewItem(childTreeViewItem, userControlViewModel))
			{
				return true;
			}
		}

		return false;
	}

	#region events

	private void tvwNavigation_PreviewMouseLeftButtonUp(object sender, MouseButtonEventArgs e)
	{
		OpenSelectedTreeViewItem();
	}

	private void tvwNavigation_KeyDown(object sender, KeyEventArgs e)
	{
		if (e.Key != Key.Return)
		{
			return;
		}

		OpenSelectedTreeViewItem();
	}

	private void tcContentTabs_OnSelectionChanged(object sender, SelectionChangedEventArgs e)
	{
		if (e.AddedItems.Count < 1 || e.AddedItems[0] is not UserControlViewModelBase selectedUserControlViewModel)
		{
			return;
		}

		// Selecting a tree node in code does not reopen a tab, because opening only runs on
		// mouse-up or Enter in the tree.
		foreach (var treeViewItem in tvwNavigation.Items.Cast<TreeViewItem>())
		{
			if (TrySelectTreeViewItem(treeViewItem, selectedUserControlViewModel))
			{
				break;
			}
		}
	}

	private void btnClose_MouseUp(object sender, MouseButtonEventArgs e)
	{
		if (e.ChangedButton != MouseButton.Left || e.OriginalSource is not Button btnClose) return;

		// The close button sits in the tab header template, whose ContentPresenter holds the tab's
		// view model as Content.
		var viewModel = (UserControlViewModelBase)((ContentPresenter)btnClose.TemplatedParent).Content;
		CloseTab(viewModel);
	}

	private void tab_MouseDown(object sender, MouseButtonEventArgs e)
	{
		if (e.ChangedButton != MouseButton.Left && e.ChangedButton != MouseButton.Middle) return;

		var tab = (TabItem)sender;
		// Only a middle-button press closes the tab.
		if (e.ButtonState == MouseButtonState.Pressed && e.ChangedButton == MouseButton.Middle)
		{
			CloseTab((UserControlViewModelBase)tab.Content);
		}
	}

	private void tabItem_Drop(object sender, DragEventArgs e)
	{
		// The drag data must be a different TabItem from the drop target.
		if (e.Source is not TabItem tabItemTarget || e.Data.GetData(typeof(TabItem)) is not TabItem tabItemSource || tabItemTarget.Equals(tabItemSource)) return;

		if (tabItemSource.DataContext is not UserControlViewModelBase sourceUserControlViewModel || tabItemTarget.DataContext is not UserControlViewModelBase targetUserControlViewModel) return;

		var fromIndex = ViewModel.Tabs.IndexOf(sourceUserControlViewModel);
		var toIndex = ViewModel.Tabs.IndexOf(targetUserControlViewModel);

		// Example: dropping the tab at index 3 onto the one at index 1 moves it to index 1 and
		// shifts the others right.
		ViewModel.Tabs.Move(fromIndex, toIndex);
	}

	private void mnItemNew_OnClick(object sender, RoutedEventArgs e)
	{
		Focus();
	}

	private void mnItemOpenFilePath_OnClick(object sender, RoutedEventArgs e)
	{
		// Path.GetDirectoryName returns null for a null or root path, which is turned into an
		// exception here.
		Process.Start(Path.GetDirectoryName(ViewModel.SkinData.SkinFilePath) ?? throw new InvalidOperationException());
	}

	private void mnItemOpenWebsite_OnClick(object sender, RoutedEventArgs e)
	{
		Helper.WebsiteHelper.OpenProductWebsiteWithCurrentLanguage();
	}

	private void mnItemChangeLanguage_OnClick(object sender, RoutedEventArgs e)
	{
		var window = new Language()
		{
			Owner = Window.GetWindow(this)
		};

		window.ShowDialog();
	}

	private void mnItemOpenAboutWindow_OnClick(object sender, RoutedEventArgs e)
	{
		var window = new About(ViewModel.MainWindowViewModel)
		{
			Owner = Window.GetWindow(this)
		};

		window.ShowDialog();
	}

	#endregion
}
