/*
 * Edits the skin elements of one template, either fullscreen or insertion, on a canvas with zoom,
 * selection and an optional design background. The style, string, image and element collections
 * are taken by reference from the caller, so they are the same instances the caller holds.
 * Selection lives on each element's IsSelected flag, and SelectedItems is derived from Items on
 * every read. Moves and deletions go through UndoRedoObject, and deleting also marks the editor
 * and the main window as unsaved. Enabling or disabling the template is passed to the page view
 * model.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.UndoRedo;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

#endregion

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels
{
	public class SkinEditorViewModel : UserControlViewModelBase
	{
		private ICommand _selectAllCommand;
		private ICommand _deselectAllCommand;
		private ICommand _undoCommand;
		private ICommand _redoCommand;
		private ICommand _resetZoomCommand;
		private ICommand _deleteSelectedItemsCommand;
		private ICommand _toggleBackgroundCommand;
		private ICommand _centerSelectedSkinElementsCommand;
		private ICommand _enableSkinTemplateCommand;
		private ICommand _disableSkinTemplateCommand;
		private WindowSize _windowSize;
		private SkinRemarkDesign _skinRemarkDesign;
		private SkinWindowStyleBase _skinStyle;
		private PropertiesViewModelBase _propertyViewModel;
		private bool _showHeader;
		private RemarkTemplateType _remarkTemplateType;
		private bool _isAnyItemSelected;
		private bool _hasUndoCommands;
		private string _backgroundImagePath;
		private bool _hasRedoCommands;
		private bool _showDesignBackground = true;
		private double _zoom = 1.0;
		private bool _disabled;
        /// <summary>
        /// Raised after DeleteSelectedItems has queued the delete command and marked unsaved
        /// changes.
        /// </summary>
        public event EventHandler SelectedItemsDeleted;

		/// <summary>
		/// Each command is created on its first read and cached, so every binding gets the same
		/// instance.
		/// </summary>
		public ICommand SelectAllCommand => _selectAllCommand ?? (_selectAllCommand = new CommandHandler(SelectAllViewModels));
		public ICommand DeselectAllCommand => _deselectAllCommand ?? (_deselectAllCommand = new CommandHandler(DeselectAllViewModels));
		public ICommand UndoCommand => _undoCommand ?? (_undoCommand = new CommandHandler(Undo));
		public ICommand RedoCommand => _redoCommand ?? (_redoCommand = new CommandHandler(Redo));
		public ICommand ResetZoomCommand => _resetZoomCommand ?? (_resetZoomCommand = new CommandHandler(ResetZoom));
		public ICommand DeleteSelectedItemsCommand => _deleteSelectedItemsCommand ?? (_deleteSelectedItemsCommand = new CommandHandler(DeleteSelectedItems));
		public ICommand ToggleBackgroundCommand => _toggleBackgroundCommand ?? (_toggleBackgroundCommand = new CommandHandler(ToggleBackground));
		/// <summary>
		/// The can-execute check scans Items again each time it is evaluated, because SelectedItems
		/// builds a new collection on every read.
		/// </summary>
		public ICommand CenterSelectedSkinElementsCommand => _centerSelectedSkinElementsCommand ?? (_centerSelectedSkinElementsCommand = new CommandHandler(CenterSkinElements, () => SelectedItems.Any()));
		public ICommand EnableSkinTemplateCommand => _enableSkinTemplateCommand ?? (_enableSkinTemplateCommand = new CommandHandler(EnableSkinTemplate));
		public ICommand DisableSkinTemplateCommand => _disableSkinTemplateCommand ?? (_disableSkinTemplateCommand = new CommandHandler(DisableSkinTemplate));

		/// <summary>
		/// Built in the constructor with this editor passed in; Undo, Redo, moves and deletions all
		/// go through it.
		/// </summary>
		public UndoRedo.UndoRedo UndoRedoObject { get; }
		public WindowSize WindowSize
		{
			get => _windowSize;
			set => FirePropertyChangedIfChanged(!ReferenceEquals(_windowSize, value), () => _windowSize = value);
		}
		public SkinTemplate SkinTemplate { get; }
		public ObservableCollection<SkinWindowStyle> FullscreenWindowStyles { get; }
		public ObservableCollection<SkinInsertionStyle> InsertionWindowStyles { get; }
		public ObservableCollection<ImageViewModel> Images { get; }
		public SkinEditorPageViewModel SkinEditorPageViewModel { get; }
		public ObservableCollection<LocalizedString> DynamicStrings { get; }
		public ObservableCollection<LocalizedString> StaticStrings { get; }
		public ObservableCollection<SkinTextboxStyle> TextBoxStyles { get; }
		public ObservableCollection<SkinLabelStyle> LabelStyles { get; }
		public ObservableCollection<SkinImageStyle> ImageStyles { get; }
		/// <summary>
		/// The setter raises no change notification, unlike most properties here.
		/// </summary>
		public ObservableCollection<SkinElementViewModel> Items { get; set; }
		/// <summary>
		/// Returns a fresh, unobserved snapshot on each access, so adding to or removing from it
		/// does not change Items or any element's IsSelected.
		/// </summary>
		public ObservableCollection<SkinElementViewModel> SelectedItems => new ObservableCollection<SkinElementViewModel>(Items.Where(item => item.IsSelected));
		public SkinRemarkDesign SkinRemarkDesign
		{
			get => _skinRemarkDesign;
			set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _skinRemarkDesign), () => _skinRemarkDesign = value);
		}
		public SkinWindowStyleBase SkinStyle
		{
			get => _skinStyle;
			set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _skinStyle), () => _skinStyle = value);
		}
		public PropertiesViewModelBase PropertyViewModel
		{
			get => _propertyViewModel;
			set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _propertyViewModel), () => _propertyViewModel = value);
		}
		public bool ShowDesignBackground
		{
			get => _showDesignBackground;
			set => FirePropertyChangedIfChanged(value != _showDesignBackground, () => _showDesignBackground = value);
		}
		public bool ShowHeader
		{
			get => _showHeader;
			set => FirePropertyChangedIfChanged(value != _showHeader, () => _showHeader = value);
		}
		public RemarkTemplateType RemarkTemplateType
		{
			get => _remarkTemplateType;
			set => FirePropertyChangedIfChanged(value != _remarkTemplateType, () => _remarkTemplateType = value);
		}
		public bool IsAnyItemSelected
		{
			get => _isAnyItemSelected;
			set => FirePropertyChangedIfChanged(value != _isAnyItemSelected, () => _isAnyItemSelected = value);
		}
		public bool HasUndoCommands
		{
			get => _hasUndoCommands;
			set => FirePropertyChangedIfChanged(value != _hasUndoCommands, () => _hasUndoCommands = value);
		}
		public string BackgroundImagePath
		{
			get => _backgroundImagePath;
			set => FirePropertyChangedIfChanged(value != _backgroundImagePath, () => _backgroundImagePath = value);
		}
		public bool HasRedoCommands
		{
			get => _hasRedoCommands;
			set => FirePropertyChangedIfChanged(value != _hasRedoCommands, () => _hasRedoCommands = value);
		}
		public double Zoom
		{
			get => _zoom;
			// Compared as an exact double, so the event fires only when the value differs;
			// ResetZoom sets it back to 1.
			set => FirePropertyChangedIfChanged(value != _zoom, () => _zoom = value);
		}
		public bool Disabled
		{
			get => _disabled;
			set => FirePropertyChangedIfChanged(value != _disabled, () => _disabled = value);
		}

		public SkinEditorViewModel(
			SkinTemplate skinTemplate,
			ObservableCollection<SkinElementViewModel> items,
			WindowSize windowSize,
			ObservableCollection<SkinWindowStyle> fullscreenWindowStyles,
			ObservableCollection<SkinInsertionStyle> insertionWindowStyles,
			ObservableCollection<LocalizedString> dynamicStrings,
			ObservableCollection<LocalizedString> staticStrings,
			ObservableCollection<SkinTextboxStyle> textBoxStyles,
			ObservableCollection<SkinLabelStyle> labelStyles,
			ObservableCollection<ImageViewModel> images,
			ObservableCollection<SkinImageStyle> imageStyles,
			SkinEditorPageViewModel skinEditorPageViewModel,
			SkinRemarkDesign skinRemarkDesign)
			: base(skinTemplate, skinEditorPageViewModel.MainWindowViewModel)
		{
			FullscreenWindowStyles = fullscreenWindowStyles;
			InsertionWindowStyles = insertionWindowStyles;
			Images = images;
			Items = items;
			DynamicStrings = dynamicStrings;
			StaticStrings = staticStrings;
			TextBoxStyles = textBoxStyles;
			SkinRemarkDesign = skinRemarkDesign;
			LabelStyles = labelStyles;
			ImageStyles = imageStyles;
			WindowSize = windowSize;
			SkinEditorPageViewModel = skinEditorPageViewModel;
			// This must run before the SkinStyle assignment below, which reads RemarkTemplateType.
			RemarkTemplateType = skinTemplate.TemplateType;
			SkinTemplate = skinTemplate;
			// Every template type other than Fullscreen takes the insertion template's style.
			SkinStyle = RemarkTemplateType == RemarkTemplateType.Fullscreen ? skinRemarkDesign.FullscreenTemplate.WindowStyle : skinRemarkDesign.InsertionTemplate.InsertionStyle;
			UndoRedoObject = new UndoRedo.UndoRedo(this);
		}
		
		/// <summary>
		/// The page view model receives this editor's template and handles the change; the same
		/// applies to DisableSkinTemplate.
		/// </summary>
		private void EnableSkinTemplate()
		{
			SkinEditorPageViewModel.EnableSkinTemplate(SkinTemplate);
		}

		private void DisableSkinTemplate()
		{
			SkinEditorPageViewModel.DisableSkinTemplate(SkinTemplate);
		}

		/// <summary>
		/// Moves the selection horizontally so its bounding box is centred in the window, as one
		/// undoable move. For example, items at X 10 (width 50) and X 100 (width 20) give a left
		/// edge of 10 and a width of 110; in a window 400 wide the offset is (400 − 110) / 2 − 10 =
		/// 135.
		/// </summary>
		private void CenterSkinElements()
		{
			List<MoveItem> moveItems = new List<MoveItem>();
			// Min and Max throw on an empty sequence, so the command runs only while an item is selected.
			double itemsX = SelectedItems.Min(skinElementViewModel => skinElementViewModel.X);
			double itemsWidth = SelectedItems.Max(skinElementViewModel => skinElementViewModel.X + skinElementViewModel.Width) - itemsX;
			// Math.Round uses banker's rounding, so a raw offset of 2.5 becomes 2; Y stays
			// unchanged for every item.
			int offset = (int)Math.Round((WindowSize.Width - itemsWidth) / 2 - itemsX);
			if (offset == 0)
			{
				// A selection that is already centred adds no entry to the undo history.
				return;
			}

			foreach (SkinElementViewModel skinElementViewModel in SelectedItems)
			{
				// Each MoveItem records the old and the new position, so undo can restore the
				// start.
				moveItems.Add(new MoveItem(skinElementViewModel, skinElementViewModel.X, skinElementViewModel.Y, skinElementViewModel.X + offset, skinElementViewModel.Y));
			}

			if (!moveItems.Any())
			{
				return;
			}

			UndoRedoObject.AddMoveCommand(moveItems);
			// Refreshes the properties panel so it shows the new X; this is skipped when no panel
			// is set.
			PropertyViewModel?.RefreshViewModel();
		}

		private void ToggleBackground()
		{
            ShowDesignBackground = !ShowDesignBackground;
		}
		
		private void DeleteSelectedItems()
		{
			if (!SelectedItems.Any())
			{
				return;
			}
			
			// The selection is copied to a list first, because SelectedItems is recomputed from
			// Items on every read.
			List<SkinElementViewModel> skinElementViewModels = SelectedItems.ToList();
			UndoRedoObject.AddDeleteCommand(skinElementViewModels);
			SetUnsavedChanges();
			SelectedItemsDeleted?.Invoke(this, EventArgs.Empty);
		}

		/// <summary>
		/// Public because RemarkDesignViewModel calls it on enable and disable. It only ever sets
		/// both flags to true; this editor never clears either flag.
		/// </summary>
		public void SetUnsavedChanges()
		{
			HasChanges = true;
			SkinEditorPageViewModel.MainWindowViewModel.HasUnsavedData = true;
		}
		
		private void ResetZoom()
		{
			Zoom = 1;
		}
		
		private void Undo()
		{
			// Selection is cleared after each undo or redo, so no element stays selected across a
			// restored state.
			UndoRedoObject.Undo();
			DeselectAllViewModels();
		}
		
		private void Redo()
		{
			UndoRedoObject.Redo();
			DeselectAllViewModels();
		}

		private void SelectAllViewModels()
		{
			foreach (SkinElementViewModel skinElementViewModel in Items)
			{
				skinElementViewModel.IsSelected = true;
			}
		}
		
		private void DeselectAllViewModels()
		{
			foreach (SkinElementViewModel skinElementViewModel in Items)
			{
				skinElementViewModel.IsSelected = false;
			}
		}

		/// <summary>
		/// Reports no error for any property name.
		/// </summary>
		protected override ErrorInfo GetErrorMessage(string propName)
		{
			return null;
		}
	}
}
