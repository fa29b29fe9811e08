/*
 * Manages the icon editors for a skin: one IconEditorViewModel per icon, except icons whose key
 * contains TrayIcon, plus the selected editor. The Icons collection belongs to the caller and is
 * kept in step when icons are added or deleted. Each editor's property changes set HasChanges, and
 * so does each add or delete.
 */
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using System.Collections.ObjectModel;
using System.Linq;
using System;
using PRIRADEX.aws.SkinDesigner.Helper;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.StaticStyles
{
    public class SkinIconsEditorViewModel : UserControlViewModelBase
    {
        #region Fields

        private IconEditorViewModel _selectedIconViewModel;

        public ObservableCollection<ImageViewModel> Icons { get; }

        public string LocalWorkingFolderPath { get; }

        public MainWindowViewModel MainWindowViewModel { get; }
        #endregion

        #region Properties

        public IconEditorViewModel SelectedIconViewModel
        {
            get => _selectedIconViewModel;
            set => FirePropertyChangedIfChanged(value != _selectedIconViewModel, () => _selectedIconViewModel = value);
        }

        public ObservableCollection<IconEditorViewModel> IconEditorViewModels { get; } =
            new ObservableCollection<IconEditorViewModel>();

        #endregion

        #region Constructor

        public SkinIconsEditorViewModel(ObservableCollection<ImageViewModel> icons, string localWorkingFolderPath, MainWindowViewModel mainWindowViewModel) : base("TreeViewIconEditor", mainWindowViewModel)
        {
            Icons = icons;
            LocalWorkingFolderPath = localWorkingFolderPath;
            MainWindowViewModel = mainWindowViewModel;
            // The match is case-sensitive. Tray icons stay in Icons but get no editor.
            foreach (var icon in icons.Where(icon => !icon.Key.Contains("TrayIcon")))
            {
                AddIconEditorViewModel(new IconEditorViewModel(icon, icons, mainWindowViewModel));
            }
            // Selects the first editor, or null when no icon passed the filter.
            SelectDefaultViewModel();
        }
        #endregion

        #region Methods

        public void AddImageViewModel(ImageViewModel imageViewModel)
        {
            // Adding to Icons first means AddIconEditorViewModel finds the icon already present
            // and does not add it twice.
            Icons.Add(imageViewModel);

            var iconEditorViewModel =
                new IconEditorViewModel(imageViewModel, Icons, MainWindowViewModel);
            AddIconEditorViewModel(iconEditorViewModel);
            SelectedIconViewModel = iconEditorViewModel;
            HasChanges = true;
        }

        public void DeleteSelectedViewModel()
        {
            // An editor must be selected, because with none, reading its ImageViewModel throws.
            // Afterwards the first remaining editor is selected, or null if the list is empty.
            Icons.Remove(SelectedIconViewModel.ImageViewModel);
            IconEditorViewModels.Remove(SelectedIconViewModel);
            SelectDefaultViewModel();
            HasChanges = true;
        }

        private void SelectDefaultViewModel()
        {
            SelectedIconViewModel = IconEditorViewModels.FirstOrDefault();
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            return null;
        }


        private void AddIconEditorViewModel(IconEditorViewModel iconEditorViewModel)
        {
            // Prevents a second entry for an icon that is already listed.
            if (!Icons.Contains(iconEditorViewModel.ImageViewModel))
            {
                Icons.Add(iconEditorViewModel.ImageViewModel);
            }

            iconEditorViewModel.PropertyChanged += (_, _) =>
            {
                HasChanges = true;
            };
            IconEditorViewModels.Add(iconEditorViewModel);
        }
        #endregion
    }
}
