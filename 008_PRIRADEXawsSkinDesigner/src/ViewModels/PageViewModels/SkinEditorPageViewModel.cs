/*
 * Backs the skin editor page. It copies a loaded SkinData into private observable resource
 * collections, builds one editor view model for each kind of resource and for each remark design
 * type, tracks unsaved changes, validates, and writes everything back into SkinData on save.
 * FillViewModel passes those collections by reference to the editors, so the editors and this
 * class work on the same lists. SaveToSkinData reverses that path, rebuilding SkinData's lists and
 * remark templates from the collections and from the items of each registered SkinEditorViewModel.
 * Opening or creating a skin loads the new SkinData first, then disposes the old one, clears the
 * collections, disposes the editors and calls FillViewModel again.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.DragSupport;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.Skin;
using PRIRADEX.aws.SkinDesigner.Skin.Content;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.GeneralSettings;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.StaticStyles;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.ContentTypeViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using PRIRADEX.aws.SkinDesigner.Windows;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels
{
	/// <summary>
	/// The members HasErrors, Validate, FirePropertyChangedIfChanged and MainWindowViewModel are
	/// used here but not declared here, so they come from the base class. GetErrorMessage is the
	/// override that tells the base class which child editor failed validation.
	/// </summary>
	public class SkinEditorPageViewModel : PageBaseViewModel
	{
		/// <summary>
		/// This field is static, so all instances share it. FillViewModel sets it from the first
		/// remark design's fullscreen window style, ClearData resets it to null, and it is passed
		/// to fullscreen SkinEditorViewModels and to the window style editor.
		/// </summary>
		public static WindowSize FullscreenWindowSize;

		#region Commands
		/// <summary>
		/// Each command field is created the first time its property is read and is reused after
		/// that. Bindings therefore receive the same instance every time, even though the summaries
		/// call it a new instance.
		/// </summary>
		private ICommand _newCommand;
		private ICommand _saveCommand;
		private ICommand _openCommand;
		private ICommand _closeCommand;
		private ICommand _saveAsCommand;

		/// <summary>
		/// Gets a new <see cref="ICommand"/> instance that starts the new process.
		/// </summary>
		public ICommand NewCommand { get { return _newCommand ?? (_newCommand = new CommandHandler(NewSkin)); } }

		/// <summary>
		/// Gets a new <see cref="ICommand"/> instance that starts the save process.
		/// </summary>
		public ICommand SaveCommand { get { return _saveCommand ?? (_saveCommand = new CommandHandler(Save)); } }

		/// <summary>
		/// Gets a new <see cref="ICommand"/> instance that starts the open process.
		/// </summary>
		public ICommand OpenCommand { get { return _openCommand ?? (_openCommand = new CommandHandler(Open)); } }

		/// <summary>
		/// Gets a new <see cref="ICommand"/> instance that starts the close process.
		/// </summary>
		public ICommand CloseCommand { get { return _closeCommand ?? (_closeCommand = new CommandHandler(Close)); } }

		/// <summary>
		/// Gets a new <see cref="ICommand"/> instance that starts the save as process.
		/// </summary>
		public ICommand SaveAsCommand { get { return _saveAsCommand ?? (_saveAsCommand = new CommandHandler(SaveAs)); } }
		#endregion

		/// <summary>
		/// LoadNewSkin and LoadSkin raise this when the SkinData constructor throws. The exception
		/// is wrapped in ErrorEventArgs and the load then returns null.
		/// </summary>
		public event ErrorEventHandler LoadingSkinFileFailed;

		/// <summary>
		/// IsDataValid raises this with a SkinFileSaveFailedEventArgs that carries the text to show
		/// whenever validation rejects a save.
		/// </summary>
		public event EventHandler DataInvalidated;

		/// <summary>
		/// These are the open editor tabs. OpenUserControlViewModelTab adds a view model only if it
		/// is not already present, DisableSkinTemplate removes tabs, and ClearData empties the list
		/// on reload.
		/// </summary>
		public ObservableCollection<UserControlViewModelBase> Tabs { get; } = new();

		/// <summary>
		/// The constructor sets this, and OpenSkin replaces it. During OpenSkin it is briefly null,
		/// between disposing the old skin and assigning the new one.
		/// </summary>
		public SkinData SkinData { get; private set; }

		/// <summary>
		/// These working copies of the skin's resources are readonly, so on reload they are cleared
		/// and refilled in place. SaveToSkinData assigns the icon, textbox, label and font
		/// collections to SkinData as the same instances, and copies the other collections item by
		/// item.
		/// </summary>
		private readonly ObservableCollection<SkinFontStyle> _fontStyles = new();
		private readonly ObservableCollection<LocalizedString> _staticStrings = new();
		private readonly ObservableCollection<LocalizedString> _dynamicStrings = new();
		private readonly ObservableCollection<SkinTextboxStyle> _textBoxStyles = new();
		private readonly ObservableCollection<SkinLabelStyle> _labelStyles = new();
		private readonly ObservableCollection<SkinHeaderStyle> _headerStyles = new();
		private readonly ObservableCollection<SkinButtonStyle> _buttonStyles = new();
		private readonly ObservableCollection<SkinInsertionStyle> _insertionWindowStyles = new();
		private readonly ObservableCollection<SkinWindowStyle> _fullscreenWindowStyles = new();
		private readonly ObservableCollection<ImageViewModel> _icons = new();
		/// <summary>
		/// This field is not readonly because FillViewModel replaces it with a copy sorted by key
		/// plus a "None" entry. Editors created after that replacement hold the new instance.
		/// SaveToSkinData leaves the "None" entry out.
		/// </summary>
		private ObservableCollection<ImageViewModel> _images = new();

		/// <summary>
		/// CreateSkinEditorViewModel fills this with one entry per SkinTemplate. Dictionary.Add
		/// throws if the same template is registered twice before ClearData empties the dictionary.
		/// </summary>
		public Dictionary<SkinTemplate, SkinEditorViewModel> SkinTemplateViewModels { get; } = new();
		/// <summary>
		/// Every read builds a new dictionary that holds only the templates whose editor is not
		/// Disabled. The validation helpers use it, so disabled content is never position-checked
		/// or checked for being empty.
		/// </summary>
		private Dictionary<SkinTemplate, SkinEditorViewModel> EnabledSkinTemplateViewModels => SkinTemplateViewModels.Where(skinTemplateViewModelPair =>
			!skinTemplateViewModelPair.Value.Disabled).ToDictionary(keyValue => keyValue.Key, keyValue => keyValue.Value);

		private CalloutProviderViewModel _calloutProviderViewModel;
		/// <summary>
		/// This property and all the ones that follow store through FirePropertyChangedIfChanged.
		/// They pass a reference or value inequality test, so a notification fires only when the
		/// value actually changes.
		/// </summary>
		public CalloutProviderViewModel CalloutProviderViewModel
		{
			get => _calloutProviderViewModel;
			set => FirePropertyChangedIfChanged(value != _calloutProviderViewModel, () => { _calloutProviderViewModel = value; }, "CalloutProviderViewModel");
		}

		private string _skinFilePath;
		public string SkinFilePath
		{
			get => _skinFilePath;
			set => FirePropertyChangedIfChanged(value != _skinFilePath, () => { _skinFilePath = value; }, "SkinFilePath");
		}

		private bool _isNewSkin;
		/// <summary>
		/// NewSkin sets this page-level flag, and Open and SaveAs clear it. Save chooses its path
		/// from SkinData.IsNewSkin, not from this property.
		/// </summary>
		public bool IsNewSkin
		{
			get => _isNewSkin;
			set => FirePropertyChangedIfChanged(value != _isNewSkin, () => { _isNewSkin = value; }, "IsNewSkin");
		}

		private bool _isTabTargetOver;
		public bool IsTabTargetOver
		{
			get => _isTabTargetOver;
			set => FirePropertyChangedIfChanged(value != _isTabTargetOver, () => { _isTabTargetOver = value; }, "IsTabTargetOver");
		}

		private UserControlViewModelBase _selectedTabViewModel;
		/// <summary>
		/// OpenUserControlViewModelTab sets this after making sure the view model is in Tabs.
		/// </summary>
		public UserControlViewModelBase SelectedTabViewModel
		{
			get => _selectedTabViewModel;
			set => FirePropertyChangedIfChanged(value != _selectedTabViewModel, () => { _selectedTabViewModel = value; }, "SelectedTabViewModel");
		}

		private WindowStyleEditorViewModel _fullscreenWindowStyleEditorViewModel;
		public WindowStyleEditorViewModel FullscreenWindowStyleEditorViewModel
		{
			get => _fullscreenWindowStyleEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _fullscreenWindowStyleEditorViewModel, () => { _fullscreenWindowStyleEditorViewModel = value; }, "FullscreenWindowStyleEditorViewModel");
		}

		private StringEditorViewModel _stringEditorViewModel;
		public StringEditorViewModel StringEditorViewModel
		{
			get => _stringEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _stringEditorViewModel, () => { _stringEditorViewModel = value; }, "StringEditorViewModel");
		}

		private ImageEditorViewModel _imageEditorViewModel;
		public ImageEditorViewModel ImageEditorViewModel
		{
			get => _imageEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _imageEditorViewModel, () => { _imageEditorViewModel = value; }, "ImageEditorViewModel");
		}

		private SkinIconsEditorViewModel _skinIconsEditorViewModel;
		public SkinIconsEditorViewModel SkinIconsEditorViewModel
		{
			get => _skinIconsEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _skinIconsEditorViewModel, () => { _skinIconsEditorViewModel = value; }, "SkinIconsEditorViewModel");
		}

		private FullscreenWindowEditorViewModel _fullscreenWindowEditorViewModel;
		public FullscreenWindowEditorViewModel FullscreenWindowEditorViewModel
		{
			get => _fullscreenWindowEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _fullscreenWindowEditorViewModel, () => { _fullscreenWindowEditorViewModel = value; }, "FullscreenWindowEditorViewModel");
		}

		private InsertionWindowEditorViewModel _insertionWindowEditorViewModel;
		public InsertionWindowEditorViewModel InsertionWindowEditorViewModel
		{
			get => _insertionWindowEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _insertionWindowEditorViewModel, () => { _insertionWindowEditorViewModel = value; }, "InsertionWindowEditorViewModel");
		}

		private HeaderStyleEditorViewModel _headerStyleEditorViewModel;
		public HeaderStyleEditorViewModel HeaderStyleEditorViewModel
		{
			get => _headerStyleEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _headerStyleEditorViewModel, () => { _headerStyleEditorViewModel = value; }, "HeaderStyleEditorViewModel");
		}

		private ButtonStyleEditorViewModel _buttonStyleEditorViewModel;
		public ButtonStyleEditorViewModel ButtonStyleEditorViewModel
		{
			get => _buttonStyleEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _buttonStyleEditorViewModel, () => { _buttonStyleEditorViewModel = value; }, "ButtonStyleEditorViewModel");
		}

		private LabelStyleEditorViewModel _labelStyleEditorViewModel;
		public LabelStyleEditorViewModel LabelStyleEditorViewModel
		{
			get => _labelStyleEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _labelStyleEditorViewModel, () => { _labelStyleEditorViewModel = value; }, "LabelStyleEditorViewModel");
		}

		private TextBoxStyleEditorViewModel _textBoxStyleEditorViewModel;
		public TextBoxStyleEditorViewModel TextBoxStyleEditorViewModel
		{
			get => _textBoxStyleEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _textBoxStyleEditorViewModel, () => { _textBoxStyleEditorViewModel = value; }, "TextBoxStyleEditorViewModel");
		}

		private FontStyleEditorViewModel _fontStyleEditorViewModel;
		public FontStyleEditorViewModel FontStyleEditorViewModel
		{
			get => _fontStyleEditorViewModel;
			set => FirePropertyChangedIfChanged(value != _fontStyleEditorViewModel, () => { _fontStyleEditorViewModel = value; }, "FontStyleEditorViewModel");
		}

		/// <summary>
		/// The General, Warning and Resolve view models, in both the General and
		/// ApplicationSpecific groups, give access to one RemarkDesignViewModel per content type
		/// through GetRemarkDesignViewModel. The Update and Dateless view models are single
		/// RemarkDesignViewModels created with Default content.
		/// </summary>
		private GeneralContentTypeViewModel _generalWarningViewModel;
		public GeneralContentTypeViewModel GeneralWarningViewModel
		{
			get => _generalWarningViewModel;
			set => FirePropertyChangedIfChanged(value != _generalWarningViewModel, () => { _generalWarningViewModel = value; }, "GeneralWarningViewModel");
		}

		private GeneralContentTypeViewModel _generalViewModel;
		public GeneralContentTypeViewModel GeneralViewModel
		{
			get => _generalViewModel;
			set => FirePropertyChangedIfChanged(value != _generalViewModel, () => { _generalViewModel = value; }, "GeneralViewModel");
		}

		private RemarkDesignViewModel _generalUpdateViewModel;
		public RemarkDesignViewModel GeneralUpdateViewModel
		{
			get => _generalUpdateViewModel;
			set => FirePropertyChangedIfChanged(value != _generalUpdateViewModel, () => { _generalUpdateViewModel = value; }, "GeneralUpdateViewModel");
		}

		private ResolveContentTypeViewModel _generalResolveViewModel;
		public ResolveContentTypeViewModel GeneralResolveViewModel
		{
			get => _generalResolveViewModel;
			set => FirePropertyChangedIfChanged(value != _generalResolveViewModel, () => { _generalResolveViewModel = value; }, "GeneralResolveViewModel");
		}

		private GeneralContentTypeViewModel _applicationSpecificWarningViewModel;
		public GeneralContentTypeViewModel ApplicationSpecificWarningViewModel
		{
			get => _applicationSpecificWarningViewModel;
			set => FirePropertyChangedIfChanged(value != _applicationSpecificWarningViewModel, () => { _applicationSpecificWarningViewModel = value; }, "ApplicationSpecificWarningViewModel");
		}

		private GeneralContentTypeViewModel _applicationSpecificViewModel;
		public GeneralContentTypeViewModel ApplicationSpecificViewModel
		{
			get => _applicationSpecificViewModel;
			set => FirePropertyChangedIfChanged(value != _applicationSpecificViewModel, () => { _applicationSpecificViewModel = value; }, "ApplicationSpecificViewModel");
		}

		private RemarkDesignViewModel _applicationSpecificUpdateViewModel;
		public RemarkDesignViewModel ApplicationSpecificUpdateViewModel
		{
			get => _applicationSpecificUpdateViewModel;
			set => FirePropertyChangedIfChanged(value != _applicationSpecificUpdateViewModel, () => { _applicationSpecificUpdateViewModel = value; }, "ApplicationSpecificUpdateViewModel");
		}

		private ResolveContentTypeViewModel _applicationSpecificResolveViewModel;
		public ResolveContentTypeViewModel ApplicationSpecificResolveViewModel
		{
			get => _applicationSpecificResolveViewModel;
			set => FirePropertyChangedIfChanged(value != _applicationSpecificResolveViewModel, () => { _applicationSpecificResolveViewModel = value; }, "ApplicationSpecificResolveViewModel");
		}

		private RemarkDesignViewModel _applicationSpecificDatelessViewModel;
		public RemarkDesignViewModel ApplicationSpecificDatelessViewModel
		{
			get => _applicationSpecificDatelessViewModel;
			set => FirePropertyChangedIfChanged(value != _applicationSpecificDatelessViewModel, () => { _applicationSpecificDatelessViewModel = value; }, "ApplicationSpecificDatelessViewModel");
		}

		/// <summary>
		/// Each tray icon editor wraps one icon that FillViewModel picks from _icons by a fixed
		/// key. Any property change on that icon's ImageViewModel marks the skin as unsaved.
		/// </summary>
		private TrayIconEditorViewModel _defaultTrayIconViewModel;
		public TrayIconEditorViewModel DefaultTrayIconViewModel
		{
			get => _defaultTrayIconViewModel;
			set => FirePropertyChangedIfChanged(value != _defaultTrayIconViewModel, () => { _defaultTrayIconViewModel = value; }, "DefaultTrayIconViewModel");
		}

		private TrayIconEditorViewModel _activeTrayIconViewModel;
		public TrayIconEditorViewModel ActiveTrayIconViewModel
		{
			get => _activeTrayIconViewModel;
			set => FirePropertyChangedIfChanged(value != _activeTrayIconViewModel, () => { _activeTrayIconViewModel = value; }, "ActiveTrayIconViewModel");
		}

		private TrayIconEditorViewModel _silentTrayIconViewModel;
		public TrayIconEditorViewModel SilentTrayIconViewModel
		{
			get => _silentTrayIconViewModel;
			set => FirePropertyChangedIfChanged(value != _silentTrayIconViewModel, () => { _silentTrayIconViewModel = value; }, "SilentTrayIconViewModel");
		}

		/// <summary>
		/// FillViewModel runs here and needs a non-null skinData. It calls First on the remark
		/// designs and on three fixed icon keys, so a skin missing any of these makes the
		/// constructor throw.
		/// </summary>
		public SkinEditorPageViewModel(SkinData skinData, MainWindowViewModel mainWindowViewModel) : base(mainWindowViewModel)
		{
			SkinData = skinData;
			FillViewModel();
		}

		/// <summary>
		/// Runs the inherited Validate for each child editor's property name. GetErrorMessage turns
		/// a name into an error only when that editor reports HasErrors, and IsDataValid then reads
		/// the combined HasErrors. The icon and tray icon editors are not part of this list.
		/// </summary>
		public void ValidateAll()
		{
			Validate(nameof(FullscreenWindowStyleEditorViewModel));
			Validate(nameof(StringEditorViewModel));
			Validate(nameof(ImageEditorViewModel));
			Validate(nameof(FullscreenWindowEditorViewModel));
			Validate(nameof(InsertionWindowEditorViewModel));
			Validate(nameof(HeaderStyleEditorViewModel));
			Validate(nameof(ButtonStyleEditorViewModel));
			Validate(nameof(LabelStyleEditorViewModel));
			Validate(nameof(TextBoxStyleEditorViewModel));
			Validate(nameof(FontStyleEditorViewModel));
		}

		#region Save
		/// <summary>
		/// The steps run in this order. A new skin goes through SaveAs so that a path gets chosen.
		/// Invalid data opens the editors that have errors instead of saving. Only after that is
		/// view-model content copied into SkinData, written, and the unsaved mark cleared. OpenSkin
		/// relies on that cleared mark to tell whether the save finished.
		/// </summary>
		public void Save()
		{
			if (SkinData.IsNewSkin)
			{
				SaveAs();
				return;
			}

			if (SkinData == null)
			{
				return;
			}

			if (!IsDataValid())
			{
				// Nothing is written on this path, and MainWindowViewModel.HasUnsavedData stays
				// true.
				OpenViewModelsWithErrors();
				return;
			}

			SaveToSkinData();
			SkinData.Save();
			ResetUnsavedChangesMarks();
		}

		/// <summary>
		/// Unlike Save, this asks for a path even when the skin already has a file. If the dialog
		/// returns a null or empty path, nothing changes, including the unsaved mark.
		/// </summary>
		public void SaveAs()
		{
			if (SkinData == null)
			{
				return;
			}

			if (!IsDataValid())
			{
				OpenViewModelsWithErrors();
				return;
			}

			string path = FileDialogHandler.OpenSaveDialog(FileDialogHandler.FileDialogFilter.Skin, SkinData.SkinFileName);
			if (string.IsNullOrEmpty(path))
			{
				return;
			}

			// GetFullPath resolves a relative dialog result against the current directory before
			// SkinData.SaveAs receives it.
			string fullPath = System.IO.Path.GetFullPath(path);

			SaveToSkinData();
			SkinData.SaveAs(fullPath);

			ResetUnsavedChangesMarks();

			// This runs only after the skin has been written to the chosen path and the unsaved
			// mark has been cleared.
			SkinData.DeleteLocalDefaultSkin();

			// The title file name and SkinFilePath are read back from SkinData after SaveAs, so
			// they follow whatever path SkinData now reports.
			MainWindowViewModel.FileName = SkinData.SkinFileName;
			SkinFilePath = SkinData.SkinFilePath;
			IsNewSkin = false;
		}
		#endregion

		/// <summary>
		/// Runs three checks in order and stops at the first failure: element positions in enabled
		/// templates, child editor errors, then enabled templates with no elements. Each failure
		/// raises DataInvalidated once and returns false. The first two failures share the generic
		/// InfoBoxHasErrors text, and the third names the design type.
		/// </summary>
		public bool IsDataValid()
		{
			if (!AreSkinTemplatesValid())
			{
				DataInvalidated?.Invoke(this, new SkinFileSaveFailedEventArgs(Resources.InfoBoxHasErrors));
				return false;
			}

			ValidateAll();
			if (HasErrors)
			{
				DataInvalidated?.Invoke(this, new SkinFileSaveFailedEventArgs(Resources.InfoBoxHasErrors));
				return false;
			}

			// This check runs last, so the empty-tab message appears only after positions and
			// editors are valid.
			string message = GetDataMessageBoxText();
			if (string.IsNullOrEmpty(message))
			{
				return true;
			}

			DataInvalidated?.Invoke(this, new SkinFileSaveFailedEventArgs(message));
			return false;
		}

		#region DragOut support
		/// <summary>
		/// A view model that has been dragged into its own window is brought up there instead of as
		/// a tab. Otherwise it is added to Tabs once and selected, so repeated calls for the same
		/// view model only select it again.
		/// </summary>
		public void OpenUserControlViewModelTab(UserControlViewModelBase userControlViewModel)
		{
			if (DragWindowManager.Instance.DragWindowsContainViewModel(userControlViewModel))
			{
				DragWindowManager.Instance.OpenDragWindow(userControlViewModel);
				return;
			}

			if (!Tabs.Contains(userControlViewModel))
			{
				Tabs.Add(userControlViewModel);
			}
			SelectedTabViewModel = userControlViewModel;
		}
		#endregion

		#region Usages determination
		/// <summary>
		/// Compares image keys, not instances, across window, insertion, header and button styles,
		/// and across the image elements of every skin template, disabled ones included. It returns
		/// at the first match. Font, label and textbox styles are not searched.
		/// </summary>
		public bool IsImageInUse(string imageId)
		{
			foreach (SkinWindowStyle windowStyle in _fullscreenWindowStyles)
			{
				if (windowStyle.BackgroundImage != null && windowStyle.BackgroundImage.Key.Equals(imageId))
				{
					return true;
				}
			}

			foreach (SkinInsertionStyle insertionStyle in _insertionWindowStyles)
			{
				if (insertionStyle.BackgroundImage != null && insertionStyle.BackgroundImage.Key.Equals(imageId))
				{
					return true;
				}
			}

			foreach (SkinHeaderStyle headerStyle in _headerStyles)
			{
				if (headerStyle.BackgroundImage != null && headerStyle.BackgroundImage.Key.Equals(imageId))
				{
					return true;
				}
			}

			foreach (SkinButtonStyle buttonStyle in _buttonStyles)
			{
				if (buttonStyle.BackgroundImage != null && buttonStyle.BackgroundImage.Key.Equals(imageId))
				{
					return true;
				}
			}

			foreach (KeyValuePair<SkinTemplate, SkinEditorViewModel> skinTemplateViewModelPair in SkinTemplateViewModels)
			{
				foreach (SkinElementViewModel skinElement in skinTemplateViewModelPair.Value.Items)
				{
					if (skinElement is SkinElementImageViewModel elementImage && elementImage.Image.Key.Equals(imageId))
					{
						return true;
					}
				}
			}

			return false;
		}

		/// <summary>
		/// Chooses the editor from the runtime type of a usage entry, such as the entries
		/// DetermineImageResourceUsages or DetermineResourceUsages return. It selects the entry in
		/// that editor and opens the editor's tab. Any type not listed here does nothing.
		/// </summary>
		public void OpenResourceUsage(EditorDataViewModelBase dataViewModel)
		{
			switch (dataViewModel)
			{
				case FullscreenWindowEditorDataViewModel fullscreenWindowEditorDataViewModel:
					FullscreenWindowEditorViewModel.SelectedDataViewModel = fullscreenWindowEditorDataViewModel;
					OpenUserControlViewModelTab(FullscreenWindowEditorViewModel);
					break;

				case InsertionWindowEditorDataViewModel insertionWindowEditorDataViewModel:
					InsertionWindowEditorViewModel.SelectedDataViewModel = insertionWindowEditorDataViewModel;
					OpenUserControlViewModelTab(InsertionWindowEditorViewModel);
					break;

				case HeaderStyleEditorDataViewModel headerStyleEditorDataViewModel:
					HeaderStyleEditorViewModel.SelectedDataViewModel = headerStyleEditorDataViewModel;
					OpenUserControlViewModelTab(HeaderStyleEditorViewModel);
					break;

				case ButtonStyleEditorDataViewModel buttonStyleEditorDataViewModel:
					ButtonStyleEditorViewModel.SelectedDataViewModel = buttonStyleEditorDataViewModel;
					OpenUserControlViewModelTab(ButtonStyleEditorViewModel);
					break;

				case LabelStyleEditorDataViewModel labelStyleEditorDataViewModel:
					LabelStyleEditorViewModel.SelectedDataViewModel = labelStyleEditorDataViewModel;
					OpenUserControlViewModelTab(LabelStyleEditorViewModel);
					break;

				case TextBoxStyleEditorDataViewModel textBoxStyleEditorDataViewModel:
					TextBoxStyleEditorViewModel.SelectedDataViewModel = textBoxStyleEditorDataViewModel;
					OpenUserControlViewModelTab(TextBoxStyleEditorViewModel);
					break;

				case FontStyleEditorDataViewModel fontStyleEditorDataViewModel:
					FontStyleEditorViewModel.SelectedDataViewModel = fontStyleEditorDataViewModel;
					OpenUserControlViewModelTab(FontStyleEditorViewModel);
					break;

				case StringEditorDataViewModel stringEditorDataViewModel:
					StringEditorViewModel.SelectedDataViewModel = stringEditorDataViewModel;
					OpenUserControlViewModelTab(StringEditorViewModel);
					break;

				case ImageEditorDataViewModel imageEditorDataViewModel:
					ImageEditorViewModel.SelectedDataViewModel = imageEditorDataViewModel;
					OpenUserControlViewModelTab(ImageEditorViewModel);
					break;
			}
		}

		/// <summary>
		/// Matches by reference, unlike the key comparison in IsImageInUse. A template is added
		/// once per matching element, so a template with two elements showing the image appears
		/// twice in the result.
		/// </summary>
		public ObservableCollection<SkinEditorViewModel> DetermineImageSkinUsages(ImageViewModel imageViewModel)
		{
			var usageList = new ObservableCollection<SkinEditorViewModel>();
			foreach (KeyValuePair<SkinTemplate, SkinEditorViewModel> skinTemplateViewModelPair in SkinTemplateViewModels)
			{
				foreach (SkinElementViewModel skinElement in skinTemplateViewModelPair.Value.Items)
				{
					if (skinElement is SkinElementImageViewModel elementImage && elementImage.Image == imageViewModel)
					{
						usageList.Add(skinTemplateViewModelPair.Value);
					}
				}
			}
			return usageList;
		}

		/// <summary>
		/// Returns an empty list until all four editors that own background images exist. After
		/// that it matches BackgroundImage by reference and lists entries from the fullscreen,
		/// insertion, header and button editors, in that order.
		/// </summary>
		public ObservableCollection<EditorDataViewModelBase> DetermineImageResourceUsages(ImageViewModel imageViewModel)
		{
			var usageList = new ObservableCollection<EditorDataViewModelBase>();
			if (FullscreenWindowEditorViewModel == null || InsertionWindowEditorViewModel == null ||
			    HeaderStyleEditorViewModel == null || ButtonStyleEditorViewModel == null)
			{
				return usageList;
			}

			foreach (EditorDataViewModelBase viewModelBase in FullscreenWindowEditorViewModel.DataViewModels)
			{
				if (viewModelBase is FullscreenWindowEditorDataViewModel editorDataViewModel && editorDataViewModel.BackgroundImage == imageViewModel)
				{
					usageList.Add(editorDataViewModel);
				}
			}

			foreach (EditorDataViewModelBase viewModelBase in InsertionWindowEditorViewModel.DataViewModels)
			{
				if (viewModelBase is InsertionWindowEditorDataViewModel editorDataViewModel && editorDataViewModel.BackgroundImage == imageViewModel)
				{
					usageList.Add(editorDataViewModel);
				}
			}

			foreach (EditorDataViewModelBase viewModelBase in HeaderStyleEditorViewModel.DataViewModels)
			{
				if (viewModelBase is HeaderStyleEditorDataViewModel editorDataViewModel && editorDataViewModel.BackgroundImage == imageViewModel)
				{
					usageList.Add(editorDataViewModel);
				}
			}

			foreach (EditorDataViewModelBase viewModelBase in ButtonStyleEditorViewModel.DataViewModels)
			{
				if (viewModelBase is ButtonStyleEditorDataViewModel editorDataViewModel && editorDataViewModel.BackgroundImage == imageViewModel)
				{
					usageList.Add(editorDataViewModel);
				}
			}

			return usageList;
		}

		/// <summary>
		/// Checks only label and textbox elements. Each matching element adds its template again,
		/// so a template appears as many times as it has matches.
		/// </summary>
		public ObservableCollection<SkinEditorViewModel> DetermineStringUsages(LocalizedString localizedString)
		{
			var usageList = new ObservableCollection<SkinEditorViewModel>();
			foreach (KeyValuePair<SkinTemplate, SkinEditorViewModel> skinTemplateViewModelPair in SkinTemplateViewModels)
			{
				foreach (SkinElementViewModel skinElement in skinTemplateViewModelPair.Value.Items)
				{
					if (skinElement is SkinElementLabelViewModel elementLabel && elementLabel.LocalizedString == localizedString)
					{
						usageList.Add(skinTemplateViewModelPair.Value);
					}
					else if (skinElement is SkinElementTextboxViewModel elementTextbox && elementTextbox.LocalizedString == localizedString)
					{
						usageList.Add(skinTemplateViewModelPair.Value);
					}
				}
			}
			return usageList;
		}

		/// <summary>
		/// Label and textbox styles are found through each element's Style reference, so a template
		/// appears once per match. Window and insertion styles are compared with each template's
		/// own SkinStyle, so a template appears at most once. Any other style type returns an empty
		/// list.
		/// </summary>
		public ObservableCollection<SkinEditorViewModel> DetermineSkinUsages(SkinStyleBase style)
		{
			var usageList = new ObservableCollection<SkinEditorViewModel>();
			switch (style)
			{
				case SkinLabelStyle labelStyle:
					foreach (KeyValuePair<SkinTemplate, SkinEditorViewModel> skinTemplateViewModelPair in SkinTemplateViewModels)
					{
						foreach (SkinElementViewModel skinElement in skinTemplateViewModelPair.Value.Items)
						{
							if (skinElement is SkinElementLabelViewModel elementLabel && elementLabel.Style == labelStyle)
							{
								usageList.Add(skinTemplateViewModelPair.Value);
							}
						}
					}
					break;

				case SkinTextboxStyle textboxStyle:
					foreach (KeyValuePair<SkinTemplate, SkinEditorViewModel> skinTemplateViewModelPair in SkinTemplateViewModels)
					{
						foreach (SkinElementViewModel skinElement in skinTemplateViewModelPair.Value.Items)
						{
							if (skinElement is SkinElementTextboxViewModel elementTextbox && elementTextbox.Style == textboxStyle)
							{
								usageList.Add(skinTemplateViewModelPair.Value);
							}
						}
					}
					break;

				case SkinWindowStyle fullscreenWindowStyle:
				{
					IEnumerable<KeyValuePair<SkinTemplate, SkinEditorViewModel>> viewModels = SkinTemplateViewModels.Where(skinTemplateViewModel =>
						skinTemplateViewModel.Value.SkinStyle == fullscreenWindowStyle);
					foreach (KeyValuePair<SkinTemplate, SkinEditorViewModel> viewModelPair in viewModels)
					{
						usageList.Add(viewModelPair.Value);
					}
					break;
				}

				case SkinInsertionStyle insertionWindowStyle:
				{
					IEnumerable<KeyValuePair<SkinTemplate, SkinEditorViewModel>> viewModels = SkinTemplateViewModels.Where(skinTemplateViewModel =>
						skinTemplateViewModel.Value.SkinStyle == insertionWindowStyle);
					foreach (KeyValuePair<SkinTemplate, SkinEditorViewModel> viewModelPair in viewModels)
					{
						usageList.Add(viewModelPair.Value);
					}
					break;
				}
			}
			return usageList;
		}

		/// <summary>
		/// Finds editor entries that reference a style. Header styles are found in fullscreen
		/// window styles, button styles in headers (as selected or unselected tab, one entry per
		/// header), and font styles in the button, textbox and label editors. The list is empty if
		/// any required editor is missing or the style type is not handled.
		/// </summary>
		public ObservableCollection<EditorDataViewModelBase> DetermineResourceUsages(SkinStyleBase style)
		{
			var usageList = new ObservableCollection<EditorDataViewModelBase>();
			if (ButtonStyleEditorViewModel == null || TextBoxStyleEditorViewModel == null || LabelStyleEditorViewModel == null ||
			    FullscreenWindowEditorViewModel == null || HeaderStyleEditorViewModel == null)
			{
				return usageList;
			}

			switch (style)
			{
				case SkinHeaderStyle headerStyle:
				{
					foreach (EditorDataViewModelBase viewModelBase in FullscreenWindowEditorViewModel.DataViewModels)
					{
						if (viewModelBase.SkinStyle is SkinWindowStyle fullscreenWindowStyle &&
						    fullscreenWindowStyle.HeaderStyle == headerStyle)
						{
							usageList.Add(viewModelBase);
						}
					}
					break;
				}

				case SkinButtonStyle buttonStyle:
				{
					foreach (EditorDataViewModelBase viewModelBase in HeaderStyleEditorViewModel.DataViewModels)
					{
						if (viewModelBase is HeaderStyleEditorDataViewModel dataViewModel)
						{
							if (dataViewModel.SelectedTab == buttonStyle ||
							    dataViewModel.UnselectedTab == buttonStyle)
							{
								usageList.Add(dataViewModel);
							}
						}
					}
					break;
				}

				case SkinFontStyle fontStyle:
				{
					foreach (EditorDataViewModelBase viewModelBase in ButtonStyleEditorViewModel.DataViewModels)
					{
						if (viewModelBase is ButtonStyleEditorDataViewModel dataViewModel &&
						    dataViewModel.Font == fontStyle)
						{
							usageList.Add(dataViewModel);
						}
					}
					foreach (EditorDataViewModelBase viewModelBase in TextBoxStyleEditorViewModel.DataViewModels)
					{
						if (viewModelBase is TextBoxStyleEditorDataViewModel dataViewModel &&
						    dataViewModel.SelectedFontStyle == fontStyle)
						{
							usageList.Add(dataViewModel);
						}
					}
					foreach (EditorDataViewModelBase viewModelBase in LabelStyleEditorViewModel.DataViewModels)
					{
						if (viewModelBase is LabelStyleEditorDataViewModel dataViewModel &&
						    dataViewModel.SelectedFontStyle == fontStyle)
						{
							usageList.Add(dataViewModel);
						}
					}
					break;
				}
			}
			return usageList;
		}
		#endregion

		/// <summary>
		/// Returns null when there is no error, including for property names not listed. The
		/// messages are fixed, unlocalized strings that only name the child editor that failed.
		/// </summary>
		protected override ErrorInfo GetErrorMessage(string propName)
		{
			ErrorInfo errorInfo = null;
			switch (propName)
			{
				case nameof(StringEditorViewModel):
					if (StringEditorViewModel.HasErrors)
					{
						errorInfo = new ErrorInfo
						{
							ErrorMessage = "StringEditor error"
						};
					}
					break;

				case nameof(FullscreenWindowStyleEditorViewModel):
					if (FullscreenWindowStyleEditorViewModel.HasErrors)
					{
						errorInfo = new ErrorInfo
						{
							ErrorMessage = "FullscreenWindow error"
						};
					}
					break;

				case nameof(ImageEditorViewModel):
					if (ImageEditorViewModel.HasErrors)
					{
						errorInfo = new ErrorInfo
						{
							ErrorMessage = "ImageEditor error"
						};
					}
					break;

				case nameof(HeaderStyleEditorViewModel):
					if (HeaderStyleEditorViewModel.HasErrors)
					{
						errorInfo = new ErrorInfo
						{
							ErrorMessage = "HeaderStyleEditorViewModel error"
						};
					}
					break;

				case nameof(FullscreenWindowEditorViewModel):
					if (FullscreenWindowEditorViewModel.HasErrors)
					{
						errorInfo = new ErrorInfo
						{
							ErrorMessage = "FullscreenWindowEditorViewModel error"
						};
					}
					break;

				case nameof(InsertionWindowEditorViewModel):
					if (InsertionWindowEditorViewModel.HasErrors)
					{
						errorInfo = new ErrorInfo
						{
							ErrorMessage = "InsertionWindowEditorViewModel error"
						};
					}
					break;

				case nameof(ButtonStyleEditorViewModel):
					if (ButtonStyleEditorViewModel.HasErrors)
					{
						errorInfo = new ErrorInfo
						{
							ErrorMessage = "ButtonStyleEditorViewModel error"
						};
					}
					break;

				case nameof(LabelStyleEditorViewModel):
					if (LabelStyleEditorViewModel.HasErrors)
					{
						errorInfo = new ErrorInfo
						{
							ErrorMessage = "LabelStyleEditorViewModel error"
						};
					}
					break;

				case nameof(TextBoxStyleEditorViewModel):
					if (TextBoxStyleEditorViewModel.HasErrors)
					{
						errorInfo = new ErrorInfo
						{
							ErrorMessage = "TextBoxStyleEditorViewModel error"
						};
					}
					break;

				case nameof(FontStyleEditorViewModel):
					if (FontStyleEditorViewModel.HasErrors)
					{
						errorInfo = new ErrorInfo
						{
							ErrorMessage = "FontStyleEditorViewModel error"
						};
					}
					break;
			}
			return errorInfo;
		}

		/// <summary>
		/// Fills the content type's fullscreen and insertion editors with clones of the same design
		/// type's Default-content templates, then enables it. A newly enabled content type
		/// therefore starts as a copy of the default layout.
		/// </summary>
		public void EnableSkinTemplate(SkinTemplate skinTemplate)
		{
			RemarkDesignViewModel remarkDesignViewModel = GetRemarkDesignViewModel(skinTemplate);
			CreateContent(skinTemplate, remarkDesignViewModel.Fullscreen, remarkDesignViewModel.Insertion);
			remarkDesignViewModel.Enable();
		}

		/// <summary>
		/// Asks the user first and acts only on confirmation. Both tabs are closed and the design
		/// is disabled, but its editors stay in SkinTemplateViewModels. SaveToSkinData later
		/// removes disabled content from SkinData.
		/// </summary>
		public void DisableSkinTemplate(SkinTemplate skinTemplate)
		{
			ShowLocalizedMessageBox(discardChanges =>
			{
				if (!discardChanges)
				{
					return;
				}

				RemarkDesignViewModel remarkDesignViewModel = GetRemarkDesignViewModel(skinTemplate);
				Tabs.Remove(remarkDesignViewModel.Fullscreen);
				Tabs.Remove(remarkDesignViewModel.Insertion);
				remarkDesignViewModel.Disable();
			}, Properties.Resources.QuestionBoxDiscardContentType
			);
		}

		/// <summary>
		/// Maps only the design types that have several content types. Update, Dateless and any
		/// other value throw ArgumentOutOfRangeException, so EnableSkinTemplate and
		/// DisableSkinTemplate cannot be used for them.
		/// </summary>
		private RemarkDesignViewModel GetRemarkDesignViewModel(SkinTemplate skinTemplate)
		{
			switch (skinTemplate.DesignType)
			{
				case RemarkDesignType.General:
					return GeneralViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType);

				case RemarkDesignType.GeneralWarning:
					return GeneralWarningViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType);

				case RemarkDesignType.GeneralResolve:
					return GeneralResolveViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType);

				case RemarkDesignType.ApplicationSpecific:
					return ApplicationSpecificViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType);

				case RemarkDesignType.ApplicationSpecificWarning:
					return ApplicationSpecificWarningViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType);

				case RemarkDesignType.ApplicationSpecificResolve:
					return ApplicationSpecificResolveViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType);

				default:
					throw new ArgumentOutOfRangeException();
			}
		}

		/// <summary>
		/// Looks up the Default-content fullscreen and insertion editors of the same design type.
		/// First throws if either is not registered in SkinTemplateViewModels.
		/// </summary>
		private void CreateContent(SkinTemplate skinTemplate, SkinEditorViewModel fullscreenViewModel, SkinEditorViewModel
			insertionViewModel)
		{
			var skinTemplateViewModelPair = SkinTemplateViewModels.First(skinTemplateViewModelPair =>
				skinTemplateViewModelPair.Key.DesignType == skinTemplate.DesignType &&
				skinTemplateViewModelPair.Key.ContentType == RemarkContentType.Default &&
				skinTemplateViewModelPair.Key.TemplateType ==
				RemarkTemplateType.Fullscreen);
			SkinEditorViewModel defaultFullscreenViewModel = skinTemplateViewModelPair.Value;

			skinTemplateViewModelPair = SkinTemplateViewModels.First(skinTemplateViewModelPair =>
				skinTemplateViewModelPair.Key.DesignType == skinTemplate.DesignType &&
				skinTemplateViewModelPair.Key.ContentType == RemarkContentType.Default &&
				skinTemplateViewModelPair.Key.TemplateType ==
				RemarkTemplateType.Insertion);
			var defaultInsertionViewModel = skinTemplateViewModelPair.Value;

			// Elements are cloned so that later edits to the new content leave the default
			// template unchanged. ToList builds the clones completely before the target collection
			// is cleared.
			List<SkinElementViewModel> clonedFullscreenElements = defaultFullscreenViewModel.Items
				.Select(item => item.Clone() as SkinElementViewModel).ToList();
			fullscreenViewModel.Items.Clear();
			foreach (SkinElementViewModel clone in clonedFullscreenElements)
			{
				fullscreenViewModel.Items.Add(clone);
			}

			List<SkinElementViewModel> clonedInsertionElements = defaultInsertionViewModel.Items
				.Select(item => item.Clone() as SkinElementViewModel).ToList();
			insertionViewModel.Items.Clear();
			foreach (SkinElementViewModel clone in clonedInsertionElements)
			{
				insertionViewModel.Items.Add(clone);
			}
		}

		#region Handle file
		/// <summary>
		/// Closes the application's main window, and does nothing when
		/// Application.Current.MainWindow is null.
		/// </summary>
		private void Close()
		{
			if (System.Windows.Application.Current.MainWindow != null)
			{
				System.Windows.Application.Current.MainWindow.Close();
			}
		}

		/// <summary>
		/// OpenSkin(null) requests a new SkinData. When it succeeds, drag-out windows are closed
		/// and HasUnsavedData is set back to true, overriding the false that OpenSkin sets. A new
		/// skin therefore counts as unsaved until it has been saved through SaveAs.
		/// </summary>
		private void NewSkin()
		{
			if (!OpenSkin(null))
			{
				return;
			}

			DragWindowManager.Instance.CloseAllWindows();
			IsNewSkin = true;
			MainWindowViewModel.HasUnsavedData = true;
		}

		/// <summary>
		/// Cancelling the dialog returns before any unsaved-data prompt. A cancelled or failed
		/// OpenSkin keeps the current skin and its drag windows.
		/// </summary>
		private void Open()
		{
			string path = FileDialogHandler.OpenFileDialog(FileDialogHandler.FileDialogFilter.Skin);
			if (string.IsNullOrEmpty(path))
			{
				return;
			}

			if (!OpenSkin(path))
			{
				return;
			}

			DragWindowManager.Instance.CloseAllWindows();
			IsNewSkin = false;
		}
		#endregion

		#region Skin loading

		/// <summary>
		/// The new skin is loaded before anything is torn down, so a failed load (null) leaves the
		/// current skin and editors untouched. Returns false on Cancel, on a save that did not
		/// complete, or on load failure. Any
		/// other dialog result than Save or Cancel continues without saving.
		/// </summary>
		private bool OpenSkin(string path)
		{
			if (MainWindowViewModel.HasUnsavedData)
			{
				switch (new LocalizedMessageBoxSaveBeforeExit().Result)
				{
					case LocalizedMessageBoxSaveBeforeExit.SaveBeforeExitResult.Save:
						// Save may end in the SaveAs dialog or a validation message. Loading
						// continues only if Save cleared the unsaved-data mark.
						Save();
						if (MainWindowViewModel.HasUnsavedData)
						{
							return false;
						}
						break;

					case LocalizedMessageBoxSaveBeforeExit.SaveBeforeExitResult.Cancel:
						return false;
				}
			}

			// A null or empty path selects a new skin. Either load returns null on failure, and in
			// that case nothing below runs.
			SkinData skinData = string.IsNullOrEmpty(path) ? LoadNewSkin() : LoadSkin(path);
			if (skinData == null)
			{
				return false;
			}

			// The old skin is disposed and set to null before the collections are cleared and the
			// editors are disposed. DisposeViewModels still dereferences the old editor
			// properties. SkinData must be assigned before FillViewModel, which reads it.
			SkinData.Dispose();
			SkinData = null;

			ClearData();
			DisposeViewModels();

			SkinData = skinData;
			FillViewModel();

			// The freshly loaded state counts as having no unsaved changes.
			MainWindowViewModel.FileName = skinData.SkinFileName;
			MainWindowViewModel.HasUnsavedData = false;
			return true;
		}

		/// <summary>
		/// Passing a null path to the SkinData constructor is how a new skin is requested. Any
		/// exception is reported through LoadingSkinFileFailed and becomes a null result, which
		/// OpenSkin treats as a failed load.
		/// </summary>
		private SkinData LoadNewSkin()
		{
			SkinData skinData = null;
			try
			{
				skinData = new SkinData(null);
			}
			catch (Exception exception)
			{
				LoadingSkinFileFailed?.Invoke(this, new ErrorEventArgs(exception));
			}
			return skinData;
		}

		/// <summary>
		/// Uses the same error handling as LoadNewSkin, for an existing file path.
		/// </summary>
		private SkinData LoadSkin(string skinFilePath)
		{
			SkinData skinData = null;
			try
			{
				skinData = new SkinData(skinFilePath);
			}
			catch (Exception exception)
			{
				LoadingSkinFileFailed?.Invoke(this, new ErrorEventArgs(exception));
			}
			return skinData;
		}

		/// <summary>
		/// Requires SkinData to be set and the collections to be empty. Window, insertion, header
		/// and button styles skip duplicates through Contains, but strings, fonts, images, icons,
		/// label and textbox styles are appended without a check, so running this twice without
		/// ClearData duplicates them. Font styles must be filled before label and textbox styles,
		/// which look fonts up by Id.
		/// </summary>
		private void FillViewModel()
		{
			SkinFilePath = SkinData.SkinFilePath;

			// At most one callout is created, and the footer warning takes priority over the
			// outdated-version notice. If neither applies, the existing CalloutProviderViewModel
			// is left unchanged.
			if (SkinData.IsFooterPossiblyInBackground)
			{
				CalloutProviderViewModel = new CalloutProviderViewModel
				{
					CalloutText = string.Format(Resources.InfoBoxFooterPossiblyInBackground, VersionHelper.GetDocumentationVersion()),
					Visible = true
				};
			}
			else if (SkinData.IsSkinVersionOutdated)
			{
				CalloutProviderViewModel = new CalloutProviderViewModel
				{
					CalloutText = Resources.InfoBoxOutdatedSkinVersion,
					Visible = true
				};
			}

			// Styles are added in Id order, so the editors list them in a stable sequence.
			foreach (SkinWindowStyle windowStyle in SkinData.WindowStyles.OrderBy(i => i.Id))
			{
				if (!_fullscreenWindowStyles.Contains(windowStyle))
				{
					_fullscreenWindowStyles.Add(windowStyle);
				}
			}

			foreach (SkinInsertionStyle insertionStyle in SkinData.InsertionStyles.OrderBy(i => i.Id))
			{
				if (!_insertionWindowStyles.Contains(insertionStyle))
				{
					_insertionWindowStyles.Add(insertionStyle);
				}
			}

			foreach (SkinHeaderStyle headerStyle in SkinData.HeaderStyles.OrderBy(i => i.Id))
			{
				if (!_headerStyles.Contains(headerStyle))
				{
					_headerStyles.Add(headerStyle);
				}
			}

			foreach (SkinButtonStyle buttonStyle in SkinData.ButtonStyles.OrderBy(i => i.Id))
			{
				if (!_buttonStyles.Contains(buttonStyle))
				{
					_buttonStyles.Add(buttonStyle);
				}
			}

			// Static strings are ordered by their localized description and dynamic strings by Id.
			// Fonts, images and icons keep SkinData's order.
			foreach (var pair in SkinData.Strings.OrderBy(i => LocalizedStringHelper.GetLocalizedStringDescription(i.Value.Id)))
			{
				_staticStrings.Add(pair.Value);
			}

			foreach (LocalizedString localizedString in SkinData.DynamicStrings.OrderBy(i => i.Id))
			{
				_dynamicStrings.Add(localizedString);
			}

			foreach (SkinFontStyle fontStyle in SkinData.FontStyles)
			{
				_fontStyles.Add(fontStyle);
			}

			foreach (ImageViewModel image in SkinData.Images)
			{
				_images.Add(image);
			}
			// The collection initializer adds the "None" placeholder after the images sorted by
			// key, so it is last in the new list. Because this replaces _images, every editor that
			// receives images has to be created after this line.
			_images = new ObservableCollection<ImageViewModel>(_images.OrderBy(i => i.Key)){ new("None", string.Empty, string.Empty) };

			foreach (ImageViewModel icon in SkinData.Icons)
			{
				_icons.Add(icon);
			}

			foreach (SkinLabelStyle labelStyle in SkinData.LabelStyles.OrderBy(i => i.Id))
			{
				// Each label style is rebuilt as a new object that points at the font in
				// _fontStyles with the same Id, so it shares that font instance with the font
				// editor. If no Id matches, FirstOrDefault gives a null font.
				SkinFontStyle fontStyle = _fontStyles.FirstOrDefault(l => l.Id.Equals(labelStyle.FontStyle.Id));
				_labelStyles.Add(new SkinLabelStyle(labelStyle.Id, fontStyle, labelStyle.TextAlignment, labelStyle.ShowLineBreaks, labelStyle.ShowOverflowTooltip));
			}

			foreach (SkinTextboxStyle textBoxStyle in SkinData.TextBoxStyles.OrderBy(i => i.Id))
			{
				// Textbox styles are rebuilt the same way as label styles, linked to the shared
				// font instance with the same Id.
				SkinFontStyle fontStyle = _fontStyles.FirstOrDefault(t => t.Id.Equals(textBoxStyle.FontStyle.Id));
				_textBoxStyles.Add(new SkinTextboxStyle(textBoxStyle.Id, fontStyle, textBoxStyle.TextAlignment));
			}
			
			// The fullscreen size comes only from the first remark design, and First throws if
			// there is none. Fullscreen SkinEditorViewModels created later read this static value.
			FullscreenWindowSize = SkinData.RemarkDesigns.First().FullscreenTemplate.WindowStyle.WindowSize;

			ApplicationSpecificViewModel = new GeneralContentTypeViewModel(this, RemarkDesignType.ApplicationSpecific);

			ApplicationSpecificWarningViewModel = new GeneralContentTypeViewModel(this, RemarkDesignType.ApplicationSpecificWarning);

			ApplicationSpecificUpdateViewModel = new RemarkDesignViewModel(this, RemarkDesignType.ApplicationSpecificUpdate, RemarkContentType.Default);
			// Only the two Update designs turn on the header in their fullscreen editor.
			ApplicationSpecificUpdateViewModel.Fullscreen.ShowHeader = true;

			ApplicationSpecificResolveViewModel = new ResolveContentTypeViewModel(this, RemarkDesignType.ApplicationSpecificResolve);

			ApplicationSpecificDatelessViewModel = new RemarkDesignViewModel(this, RemarkDesignType.ApplicationSpecificDateless, RemarkContentType.Default);

			GeneralViewModel = new GeneralContentTypeViewModel(this, RemarkDesignType.General);

			GeneralWarningViewModel = new GeneralContentTypeViewModel(this, RemarkDesignType.GeneralWarning);

			GeneralUpdateViewModel = new RemarkDesignViewModel(this, RemarkDesignType.GeneralUpdate, RemarkContentType.Default);
			GeneralUpdateViewModel.Fullscreen.ShowHeader = true;

			GeneralResolveViewModel = new ResolveContentTypeViewModel(this, RemarkDesignType.GeneralResolve);

			// First throws if the icons do not include one of the three fixed keys. The handler is
			// attached to the icon's ImageViewModel, not to the tray editor.
			DefaultTrayIconViewModel = new TrayIconEditorViewModel(_icons.First(i => i.Key.Equals("DefaultTrayIcon")), _icons, MainWindowViewModel);
			DefaultTrayIconViewModel.ImageViewModel.PropertyChanged += TrayIconImageViewModelPropertyChanged;

			ActiveTrayIconViewModel = new TrayIconEditorViewModel(_icons.First(i => i.Key.Equals("ActiveRemarksTrayIcon")), _icons, MainWindowViewModel);
			ActiveTrayIconViewModel.ImageViewModel.PropertyChanged += TrayIconImageViewModelPropertyChanged;

			SilentTrayIconViewModel = new TrayIconEditorViewModel(_icons.First(i => i.Key.Equals("SilentTrayIcon")), _icons, MainWindowViewModel);
			SilentTrayIconViewModel.ImageViewModel.PropertyChanged += TrayIconImageViewModelPropertyChanged;

			// The window style editor receives SkinTemplateViewModels itself and has a separate
			// handler, which pushes its WindowSize into every fullscreen window style.
			FullscreenWindowStyleEditorViewModel = new WindowStyleEditorViewModel("WindowStyleEditorFullscreen", FullscreenWindowSize, SkinTemplateViewModels, RemarkTemplateType.Fullscreen, MainWindowViewModel);
			FullscreenWindowStyleEditorViewModel.PropertyChanged += WindowEditorViewModelOnPropertyChanged;

			// All the remaining editors share one handler, which marks the skin unsaved when the
			// sender reports HasChanges.
			StringEditorViewModel = new StringEditorViewModel(_staticStrings, this);
			StringEditorViewModel.PropertyChanged += EditorViewModelOnPropertyChanged;

			ImageEditorViewModel = new ImageEditorViewModel(_images, SkinData.LocalWorkingFolderPath, this);
			ImageEditorViewModel.PropertyChanged += EditorViewModelOnPropertyChanged;

			SkinIconsEditorViewModel = new SkinIconsEditorViewModel(_icons, SkinData.LocalWorkingFolderPath, MainWindowViewModel);
			SkinIconsEditorViewModel.PropertyChanged += EditorViewModelOnPropertyChanged;

			FullscreenWindowEditorViewModel = new FullscreenWindowEditorViewModel(_fullscreenWindowStyles, _images, _headerStyles, this);
			FullscreenWindowEditorViewModel.PropertyChanged += EditorViewModelOnPropertyChanged;

			InsertionWindowEditorViewModel = new InsertionWindowEditorViewModel(_insertionWindowStyles, _images, this);
			InsertionWindowEditorViewModel.PropertyChanged += EditorViewModelOnPropertyChanged;

			FontStyleEditorViewModel = new FontStyleEditorViewModel(_fontStyles, _textBoxStyles, _labelStyles, _buttonStyles, this);
			FontStyleEditorViewModel.PropertyChanged += EditorViewModelOnPropertyChanged;

			HeaderStyleEditorViewModel = new HeaderStyleEditorViewModel(_headerStyles, _buttonStyles, _images, this);
			HeaderStyleEditorViewModel.PropertyChanged += EditorViewModelOnPropertyChanged;

			ButtonStyleEditorViewModel = new ButtonStyleEditorViewModel(_fontStyles, _images, _buttonStyles, this);
			ButtonStyleEditorViewModel.PropertyChanged += EditorViewModelOnPropertyChanged;

			LabelStyleEditorViewModel = new LabelStyleEditorViewModel(_labelStyles, _fontStyles, this);
			LabelStyleEditorViewModel.PropertyChanged += EditorViewModelOnPropertyChanged;

			TextBoxStyleEditorViewModel = new TextBoxStyleEditorViewModel(_textBoxStyles, _fontStyles, this);
			TextBoxStyleEditorViewModel.PropertyChanged += EditorViewModelOnPropertyChanged;
		}

		/// <summary>
		/// Any property change on a tray icon image marks the skin as unsaved. The type check
		/// ignores senders that are not images.
		/// </summary>
		private void TrayIconImageViewModelPropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			if (!(sender is ImageViewModel))
			{
				return;
			}

			MainWindowViewModel.HasUnsavedData = true;
		}

		/// <summary>
		/// Ignores notifications about HasChanges itself. Any other property change writes the
		/// editor's WindowSize into every fullscreen window style, marks the skin unsaved and flags
		/// the editor as changed. HasChanges is set last, so a notification it raises is filtered
		/// out by the check below.
		/// </summary>
		private void WindowEditorViewModelOnPropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			var windowEditorViewModel = (WindowStyleEditorViewModel)sender;
			if (e.PropertyName.Equals(nameof(WindowStyleEditorViewModel.HasChanges)))
			{
				return;
			}

			foreach (SkinWindowStyle fullscreenWindowStyle in _fullscreenWindowStyles)
			{
				fullscreenWindowStyle.WindowSize = windowEditorViewModel.WindowSize;
			}

			MainWindowViewModel.HasUnsavedData = true;
			windowEditorViewModel.HasChanges = true;
		}

		/// <summary>
		/// Looks for the remark design with the template's design and content type. If there is
		/// none, the editor starts Disabled and shows that design type's Default content, and First
		/// throws if even that is missing. For example, a template whose content type has no design
		/// in the file opens disabled with the default layout.
		/// </summary>
		public SkinEditorViewModel CreateSkinEditorViewModel(SkinTemplate skinTemplate)
		{
			SkinRemarkDesign remarkDesign = SkinData.RemarkDesigns.FirstOrDefault(skinRemarkDesign => skinRemarkDesign.Type == skinTemplate.DesignType
				&& skinRemarkDesign.ContentType == skinTemplate.ContentType);
			bool disabled = false;
			if (remarkDesign == null)
			{
				disabled = true;
				remarkDesign = SkinData.RemarkDesigns.First(skinRemarkDesign => skinRemarkDesign.Type == skinTemplate.DesignType
					&& skinRemarkDesign.ContentType == RemarkContentType.Default);
			}

			SkinEditorViewModel skinEditorViewModel;
			// Fullscreen editors use the shared FullscreenWindowSize, and insertion editors use
			// the size of their own insertion style. Any other template type throws.
			switch (skinTemplate.TemplateType)
			{
				case RemarkTemplateType.Fullscreen:
					skinEditorViewModel = new SkinEditorViewModel(skinTemplate, GetObservableSkinElementViewModelList(remarkDesign.FullscreenTemplate.Elements), FullscreenWindowSize, _fullscreenWindowStyles, _insertionWindowStyles, _dynamicStrings, _staticStrings, _textBoxStyles, _labelStyles, _images, SkinData.ImageStyles, this, remarkDesign);
					skinEditorViewModel.Disabled = disabled;
					break;

				case RemarkTemplateType.Insertion:
					skinEditorViewModel = new SkinEditorViewModel(skinTemplate, GetObservableSkinElementViewModelList(remarkDesign.InsertionTemplate.Elements), remarkDesign.InsertionTemplate.InsertionStyle.WindowSize, _fullscreenWindowStyles, _insertionWindowStyles, _dynamicStrings, _staticStrings, _textBoxStyles, _labelStyles, _images, SkinData.ImageStyles, this, remarkDesign);
					skinEditorViewModel.Disabled = disabled;
					break;

				default:
					throw new Exception();
			}

			// Registering the editor here makes it visible to usage searches, validation and
			// SaveToSkinData. Add throws if the template is already registered.
			SkinTemplateViewModels.Add(skinTemplate, skinEditorViewModel);
			return skinEditorViewModel;
		}

		private void EditorViewModelOnPropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			// The cast throws if this handler is attached to a sender that is not a
			// UserControlViewModelBase. The handler acts only when the sender already reports
			// HasChanges.
			var userControlViewModel = (UserControlViewModelBase)sender;
			if (!userControlViewModel.HasChanges)
			{
				return;
			}

			MainWindowViewModel.HasUnsavedData = true;
			userControlViewModel.HasChanges = true;
		}
		#endregion

		#region Handle skin data
		/// <summary>
		/// Empties the tabs, the template registry and all resource collections in place, and
		/// resets the static window size. Until DisposeViewModels runs next, the editors still hold
		/// references to these now empty collections.
		/// </summary>
		private void ClearData()
		{
			SkinFilePath = string.Empty;
			FullscreenWindowSize = null;

			Tabs.Clear();
			SkinTemplateViewModels.Clear();

			_fullscreenWindowStyles.Clear();
			_insertionWindowStyles.Clear();
			_headerStyles.Clear();
			_buttonStyles.Clear();
			_fontStyles.Clear();
			_images.Clear();
			_icons.Clear();
			_staticStrings.Clear();
			_dynamicStrings.Clear();
			_textBoxStyles.Clear();
			_labelStyles.Clear();
		}

		/// <summary>
		/// Assumes FillViewModel has run, because every property is dereferenced directly.
		/// </summary>
		private void DisposeViewModels()
		{
			FullscreenWindowStyleEditorViewModel.Dispose();
			StringEditorViewModel.Dispose();
			ImageEditorViewModel.Dispose();
			FullscreenWindowEditorViewModel.Dispose();
			InsertionWindowEditorViewModel.Dispose();
			HeaderStyleEditorViewModel.Dispose();
			ButtonStyleEditorViewModel.Dispose();
			LabelStyleEditorViewModel.Dispose();
			TextBoxStyleEditorViewModel.Dispose();
			FontStyleEditorViewModel.Dispose();
			ApplicationSpecificViewModel.Dispose();
			ApplicationSpecificWarningViewModel.Dispose();
			ApplicationSpecificUpdateViewModel.Dispose();
			ApplicationSpecificResolveViewModel.Dispose();
			ApplicationSpecificDatelessViewModel.Dispose();
			GeneralWarningViewModel.Dispose();
			GeneralViewModel.Dispose();
			GeneralUpdateViewModel.Dispose();
			GeneralResolveViewModel.Dispose();
			ActiveTrayIconViewModel.Dispose();
			SilentTrayIconViewModel.Dispose();
			DefaultTrayIconViewModel.Dispose();
		}

		/// <summary>
		/// Copies page state back into SkinData. Images and strings are rebuilt. Icons, textbox,
		/// label and font styles are assigned as the same collection instances. Window, insertion,
		/// header and button styles are copied after the templates have been written.
		/// </summary>
		private void SaveToSkinData()
		{
			// The "None" placeholder exists only for the view and is never written back.
			SkinData.Images.Clear();
			foreach (ImageViewModel image in _images)
			{
				if (!image.Key.Equals("None"))
				{
					SkinData.Images.Add(image);
				}
			}

			SkinData.Icons = _icons;
			SkinData.TextBoxStyles = _textBoxStyles;
			SkinData.LabelStyles = _labelStyles;
			SkinData.FontStyles = _fontStyles;

			// Strings are keyed by their lower-cased Id, so two Ids that differ only in letter
			// case map to the same key.
			SkinData.Strings.Clear();
			foreach (LocalizedString localizedString in _staticStrings)
			{
				SkinData.Strings.Add(localizedString.Id.ToLower(), localizedString);
			}

			// Disabled editors remove their content from SkinData. An enabled editor first adds a
			// remark design for its design and content type if none exists, then overwrites the
			// style and elements of its template half in every matching design. A design's
			// fullscreen and insertion templates arrive as separate entries, and each entry fills
			// its own half.
			foreach ((SkinTemplate skinTemplate, SkinEditorViewModel skinEditorViewModel) in SkinTemplateViewModels.Select
						(skinTemplateViewModel => (skinTemplateViewModel.Key, skinTemplateViewModel.Value)))
			{
				if (skinEditorViewModel.Disabled)
				{
					SkinData.RemoveRemarkContent(skinTemplate);
				}
				else
				{
					if (!SkinData.RemarkDesigns.Any(remarkDesign => remarkDesign.Type == skinTemplate.DesignType &&
						remarkDesign.ContentType == skinTemplate.ContentType))
					{
						SkinData.AddRemarkContent(skinTemplate);
					}

					List<SkinRemarkDesign> remarkDesigns = SkinData.RemarkDesigns.Where(remarkDesign => remarkDesign.Type == skinTemplate.DesignType &&
						remarkDesign.ContentType == skinTemplate.ContentType).ToList();
					if (skinTemplate.TemplateType == RemarkTemplateType.Fullscreen)
					{
						foreach (SkinRemarkDesign skinRemarkDesign in remarkDesigns)
						{
							// The cast assumes fullscreen editors hold a SkinWindowStyle and
							// insertion editors a SkinInsertionStyle, and any other style throws
							// InvalidCastException.
							skinRemarkDesign.FullscreenTemplate.WindowStyle = (SkinWindowStyle)skinEditorViewModel.SkinStyle;
							skinRemarkDesign.FullscreenTemplate.Elements.Clear();
							// Elements are rebuilt from the editor items, with positions and sizes
							// rounded to integers by CreateSkinElement.
							foreach (SkinElementViewModel skinElement in skinEditorViewModel.Items)
							{
								skinRemarkDesign.FullscreenTemplate.Elements.Add(CreateSkinElement(skinElement));
							}
						}
					}

					if (skinTemplate.TemplateType == RemarkTemplateType.Insertion)
					{
						foreach (SkinRemarkDesign skinRemarkDesign in remarkDesigns)
						{
							skinRemarkDesign.InsertionTemplate.InsertionStyle = (SkinInsertionStyle)skinEditorViewModel.SkinStyle;
							skinRemarkDesign.InsertionTemplate.Elements.Clear();
							foreach (SkinElementViewModel skinElement in skinEditorViewModel.Items)
							{
								skinRemarkDesign.InsertionTemplate.Elements.Add(CreateSkinElement(skinElement));
							}
						}
					}
				}
			}

			// The style lists are cleared and refilled from the working collections, so styles
			// deleted in the editors disappear from the file.
			SkinData.WindowStyles.Clear();
			foreach (SkinWindowStyle fullscreenWindowStyle in _fullscreenWindowStyles)
			{
				SkinData.WindowStyles.Add(fullscreenWindowStyle);
			}

			SkinData.InsertionStyles.Clear();
			foreach (SkinInsertionStyle insertionWindowStyle in _insertionWindowStyles)
			{
				SkinData.InsertionStyles.Add(insertionWindowStyle);
			}

			SkinData.HeaderStyles.Clear();
			foreach (SkinHeaderStyle headerStyle in _headerStyles)
			{
				SkinData.HeaderStyles.Add(headerStyle);
			}

			SkinData.ButtonStyles.Clear();
			foreach (SkinButtonStyle buttonStyle in _buttonStyles)
			{
				SkinData.ButtonStyles.Add(buttonStyle);
			}
		}

		/// <summary>
		/// Clears the unsaved mark and hides the callout, so notices shown at load time go away
		/// after the first successful save.
		/// </summary>
		private void ResetUnsavedChangesMarks()
		{
			MainWindowViewModel.HasUnsavedData = false;

			if (CalloutProviderViewModel != null)
			{
				CalloutProviderViewModel.Visible = false;
			}
		}
		#endregion

		/// <summary>
		/// An element must lie entirely inside the editor's window: X and Y are non-negative, the
		/// right edge is within WindowSize.Width and the bottom edge is within EditableHeight. For
		/// example, with a width of 400, X 350 and element width 60 give a right edge of 410, which
		/// is invalid, while X 340 gives exactly 400, which is allowed.
		/// </summary>
		private bool IsPositionValid(SkinEditorViewModel skinEditorViewModel, SkinElementViewModel skinElementViewModel)
		{
			return skinElementViewModel.X >= 0 &&
			       skinElementViewModel.Y >= 0 &&
			       skinElementViewModel.X + skinElementViewModel.Width <= skinEditorViewModel.WindowSize.Width &&
			       skinElementViewModel.Y + skinElementViewModel.Height <= skinEditorViewModel.WindowSize.EditableHeight;
		}

		private bool AreSkinTemplatesValid()
		{
			foreach (var skinTemplateViewModelPair in EnabledSkinTemplateViewModels)
			{
				// The window bounds come from the editor that GetSkinEditorViewModel finds for the
				// key, while the items checked are those of the registered editor.
				SkinEditorViewModel skinEditorViewModel = GetSkinEditorViewModel(skinTemplateViewModelPair.Key);
				if (skinTemplateViewModelPair.Value.Items.Any(skinElementViewModel => !IsPositionValid(skinEditorViewModel, skinElementViewModel)))
				{
					return false;
				}
			}

			return true;
		}

		/// <summary>
		/// For editor view models, the first entry with errors is selected before the tab opens, so
		/// the user lands directly on the problem.
		/// </summary>
		private void OpenViewModelsWithErrors()
		{
			foreach (UserControlViewModelBase viewModel in GetViewModelsWithErrors())
			{
				if (viewModel is EditorViewModelBase editorViewModelBase)
				{
					editorViewModelBase.SelectedDataViewModel = editorViewModelBase.GetFirstDataViewModelWithErrors();
				}

				OpenUserControlViewModelTab(viewModel);
			}
		}

		/// <summary>
		/// Collects open tabs that have errors, then each child editor with errors that is not
		/// already listed, then skin editors that contain elements outside their window. A skin
		/// editor is added once per bad element, so it can appear more than once, which
		/// OpenUserControlViewModelTab handles by selecting it again.
		/// </summary>
		private IEnumerable<UserControlViewModelBase> GetViewModelsWithErrors()
		{
			var errorViewModels = new ObservableCollection<UserControlViewModelBase>();
			foreach (UserControlViewModelBase viewModel in Tabs)
			{
				if (viewModel.HasErrors)
				{
					errorViewModels.Add(viewModel);
				}
			}

			WindowStyleEditorViewModel windowEditorViewModel = FullscreenWindowStyleEditorViewModel;
			if (!errorViewModels.Contains(windowEditorViewModel) && windowEditorViewModel.HasErrors)
			{
				errorViewModels.Add(windowEditorViewModel);
			}

			StringEditorViewModel stringEditorViewModel = StringEditorViewModel;
			if (!errorViewModels.Contains(stringEditorViewModel) && stringEditorViewModel.HasErrors)
			{
				errorViewModels.Add(stringEditorViewModel);
			}

			ImageEditorViewModel imageEditorViewModel = ImageEditorViewModel;
			if (!errorViewModels.Contains(imageEditorViewModel) && imageEditorViewModel.HasErrors)
			{
				errorViewModels.Add(imageEditorViewModel);
			}

			FullscreenWindowEditorViewModel fullscreenWindowEditorViewModel = FullscreenWindowEditorViewModel;
			if (!errorViewModels.Contains(fullscreenWindowEditorViewModel) && fullscreenWindowEditorViewModel.HasErrors)
			{
				errorViewModels.Add(fullscreenWindowEditorViewModel);
			}

			InsertionWindowEditorViewModel insertionWindowEditorViewModel = InsertionWindowEditorViewModel;
			if (!errorViewModels.Contains(insertionWindowEditorViewModel) &&
			    insertionWindowEditorViewModel.HasErrors)
			{
				errorViewModels.Add(insertionWindowEditorViewModel);
			}

			HeaderStyleEditorViewModel headerStyleEditorViewModel = HeaderStyleEditorViewModel;
			if (!errorViewModels.Contains(headerStyleEditorViewModel) && headerStyleEditorViewModel.HasErrors)
			{
				errorViewModels.Add(headerStyleEditorViewModel);
			}

			ButtonStyleEditorViewModel buttonStyleEditorViewModel = ButtonStyleEditorViewModel;
			if (!errorViewModels.Contains(buttonStyleEditorViewModel) && buttonStyleEditorViewModel.HasErrors)
			{
				errorViewModels.Add(buttonStyleEditorViewModel);
			}

			LabelStyleEditorViewModel labelStyleEditorViewModel = LabelStyleEditorViewModel;
			if (!errorViewModels.Contains(labelStyleEditorViewModel) && labelStyleEditorViewModel.HasErrors)
			{
				errorViewModels.Add(labelStyleEditorViewModel);
			}

			TextBoxStyleEditorViewModel textBoxStyleEditorViewModel = TextBoxStyleEditorViewModel;
			if (!errorViewModels.Contains(textBoxStyleEditorViewModel) && textBoxStyleEditorViewModel.HasErrors)
			{
				errorViewModels.Add(textBoxStyleEditorViewModel);
			}

			FontStyleEditorViewModel fontStyleEditorViewModel = FontStyleEditorViewModel;
			if (!errorViewModels.Contains(fontStyleEditorViewModel) && fontStyleEditorViewModel.HasErrors)
			{
				errorViewModels.Add(fontStyleEditorViewModel);
			}

			foreach (var skinTemplateViewModelPair in EnabledSkinTemplateViewModels)
			{
				foreach (SkinElementViewModel item in skinTemplateViewModelPair.Value.Items)
				{
					// Every element in enabled templates loses its selection, and only the
					// elements out of bounds are selected again, which highlights them in the
					// editor.
					item.IsSelected = false;
					if (!IsPositionValid(skinTemplateViewModelPair.Value, item))
					{
						item.IsSelected = true;
						errorViewModels.Add(GetSkinEditorViewModel(skinTemplateViewModelPair.Key));
					}
				}
			}

			return errorViewModels;
		}

		/// <summary>
		/// Design types with several content types go through their content type view model first,
		/// while Update and Dateless types hold the editor directly. Any other design type throws.
		/// </summary>
		private SkinEditorViewModel GetSkinEditorViewModel(SkinTemplate skinTemplate)
		{
			switch (skinTemplate.DesignType)
			{
				case RemarkDesignType.General:
					return GeneralViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType)
						.GetSkinEditorViewModel(skinTemplate.TemplateType);
				case RemarkDesignType.GeneralWarning:
					return GeneralWarningViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType)
						.GetSkinEditorViewModel(skinTemplate.TemplateType);
				case RemarkDesignType.GeneralUpdate:
					return GeneralUpdateViewModel.GetSkinEditorViewModel(skinTemplate.TemplateType);
				case RemarkDesignType.GeneralResolve:
					return GeneralResolveViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType)
						.GetSkinEditorViewModel(skinTemplate.TemplateType);
				case RemarkDesignType.ApplicationSpecific:
					return ApplicationSpecificViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType)
						.GetSkinEditorViewModel(skinTemplate.TemplateType);
				case RemarkDesignType.ApplicationSpecificWarning:
					return ApplicationSpecificWarningViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType)
						.GetSkinEditorViewModel(skinTemplate.TemplateType);
				case RemarkDesignType.ApplicationSpecificUpdate:
					return ApplicationSpecificUpdateViewModel.GetSkinEditorViewModel(skinTemplate.TemplateType);
				case RemarkDesignType.ApplicationSpecificResolve:
					return ApplicationSpecificResolveViewModel.GetRemarkDesignViewModel(skinTemplate.ContentType)
						.GetSkinEditorViewModel(skinTemplate.TemplateType);
				case RemarkDesignType.ApplicationSpecificDateless:
					return ApplicationSpecificDatelessViewModel.GetSkinEditorViewModel(skinTemplate.TemplateType);
				default:
					throw new ArgumentOutOfRangeException();
			}
		}

		/// <summary>
		/// Reports the first enabled template with no elements, in dictionary enumeration order,
		/// and names its design type. An empty string means every enabled template has content.
		/// </summary>
		private string GetDataMessageBoxText()
		{
			foreach (var skinTemplateViewModelPair in EnabledSkinTemplateViewModels)
			{
				if (!skinTemplateViewModelPair.Value.Items.Any())
				{
					return string.Format(Resources.ErrorBoxEmptyDesignTab, skinTemplateViewModelPair.Key.DesignType);
				}
			}

			return string.Empty;
		}

		/// <summary>
		/// Converts an editor item back into a model element, rounding its coordinates and size
		/// with Math.Round, which rounds halves to the even neighbour: 10.5 becomes 10 and 11.5
		/// becomes 12. Any item type not listed throws.
		/// </summary>
		private SkinElement CreateSkinElement(SkinElementViewModel skinElementViewModel)
		{
			switch (skinElementViewModel)
			{
				case SkinElementImageViewModel elementImage:
					return new SkinElementImage(skinElementViewModel.Name, (int)Math.Round(elementImage.X), (int)Math.Round(elementImage.Y), (int)Math.Round(elementImage.Width), (int)Math.Round(elementImage.Height), elementImage.Image, elementImage.Style, elementImage.HorizontalMove, elementImage.VerticalMove, elementImage.HorizontalResize, elementImage.VerticalResize);

				case SkinElementLabelViewModel elementLabel:
					return new SkinElementLabel(elementLabel.Name, (int)Math.Round(elementLabel.X), (int)Math.Round(elementLabel.Y), (int)Math.Round(elementLabel.Width), (int)Math.Round(elementLabel.Height), elementLabel.TextType, elementLabel.LocalizedString, elementLabel.Style, elementLabel.HorizontalMove, elementLabel.VerticalMove, elementLabel.HorizontalResize, elementLabel.VerticalResize);

				case SkinElementTextboxViewModel elementTextbox:
					return new SkinElementTextbox(elementTextbox.Name, (int)Math.Round(elementTextbox.X), (int)Math.Round(elementTextbox.Y), (int)Math.Round(elementTextbox.Width), (int)Math.Round(elementTextbox.Height), elementTextbox.TextType, elementTextbox.LocalizedString, elementTextbox.Style, elementTextbox.HorizontalMove, elementTextbox.VerticalMove, elementTextbox.HorizontalResize, elementTextbox.VerticalResize);

				default:
					throw new ArgumentOutOfRangeException();
			}
		}

		/// <summary>
		/// Wraps each model element in its editor view model, in the same order. Label and textbox
		/// items receive _labelStyles or _textBoxStyles, and any other element type throws
		/// ArgumentOutOfRangeException.
		/// </summary>
		private ObservableCollection<SkinElementViewModel> GetObservableSkinElementViewModelList(ObservableCollection<SkinElement> skinElementCollection)
		{
			var list = new ObservableCollection<SkinElementViewModel>();
			foreach (SkinElement skinElement in skinElementCollection)
			{
				SkinElementViewModel viewModel;

				switch (skinElement)
				{
					case SkinElementImage elementImage:
						viewModel = new SkinElementImageViewModel(elementImage);
						break;

					case SkinElementLabel elementLabel:
						viewModel = new SkinElementLabelViewModel(elementLabel, _labelStyles);
						break;

					case SkinElementTextbox elementTextbox:
						viewModel = new SkinElementTextboxViewModel(elementTextbox, _textBoxStyles);
						break;

					default:
						throw new ArgumentOutOfRangeException();
				}

				list.Add(viewModel);
			}

			return list;
		}
	}
}
