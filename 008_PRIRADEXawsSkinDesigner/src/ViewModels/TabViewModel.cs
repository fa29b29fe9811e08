/*
 * Backs a tab host for the skin editor: it holds the open tab view models, the selected tab, a
 * drag-over flag and a window title. The title is kept in step with the main window view model,
 * and saving is passed on to the page view model set through SkinEditorPageViewModel.
 */
using System.Collections.ObjectModel;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using System.Windows.Input;

namespace PRIRADEX.aws.SkinDesigner.ViewModels
{
	public class TabViewModel : PropertyChangedBase
	{
		private ICommand _saveCommand;

		public ObservableCollection<UserControlViewModelBase> Tabs { get; } = new ObservableCollection<UserControlViewModelBase>();

		public TabViewModel(SkinEditorPageViewModel skinEditorPageViewModel)
		{
			Title = skinEditorPageViewModel.MainWindowViewModel.Title;

			// Runs on every property change of the main window view model, not only Title, and
			// copies the already decorated title.
			skinEditorPageViewModel.MainWindowViewModel.PropertyChanged += (sender, propertyChangedEventArgs) =>
			{
				Title = skinEditorPageViewModel.MainWindowViewModel.Title;
			};
		}

		public ICommand SaveCommand => _saveCommand ?? (_saveCommand = new CommandHandler(Save));

		private void Save()
		{
			// The constructor does not fill this property, so saving does nothing until a caller
			// assigns it.
			SkinEditorPageViewModel?.Save();
		}

		public SkinEditorPageViewModel SkinEditorPageViewModel { get; set; }

		private UserControlViewModelBase _selectedTabViewModel;
		public UserControlViewModelBase SelectedTabViewModel
		{
			get => _selectedTabViewModel;
			set => FirePropertyChangedIfChanged(value != _selectedTabViewModel, () => _selectedTabViewModel = value);
		}

		private bool _isTabTargetOver;
		public bool IsTabTargetOver
		{
			get => _isTabTargetOver;
			set => FirePropertyChangedIfChanged(value != _isTabTargetOver, () => _isTabTargetOver = value);
		}

		private string _title;
		public string Title
		{
			get => _title;
			set => FirePropertyChangedIfChanged(value != _title, () => _title = value);
		}
	}
}
