/*
 * Builds the editing layer for fullscreen window styles. One data view model wraps each
 * SkinWindowStyle: its constructor copies the style's values into its own properties, and after
 * that its setters write edits back into the same style object. An outer editor view model owns
 * the list of these wrappers, the shared option lists and the current selection. It listens to
 * each wrapper's PropertyChanged to set HasChanges and re-run validation, and folds all wrapper
 * errors into one tab message. A command jumps from the selected window style to its header style
 * in the header style editor.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Input;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    /// <summary>
    /// Edit surface for one SkinWindowStyle, held in FullscreenWindowStyle; most setters mirror
    /// their value into that style.
    /// </summary>
    public class FullscreenWindowEditorDataViewModel : EditorDataViewModelBase
    {
        #region Members

        private bool _showWindowBorder;
        private bool _resizable;
        private ColorPickerViewModel _colorPickerViewModel;
        /// <summary>
        /// Only stored and announced; nothing here writes this colour into the wrapped style.
        /// </summary>
        private System.Windows.Media.Color _backgroundColorPreview;
        private Alignment _alignment;
        /// <summary>
        /// Declared with new, so it hides the base member of the same name.
        /// </summary>
        private new ImageViewModel _backgroundImage;
        /// <summary>
        /// Comes from the outer editor, so every wrapper shares the same list instance.
        /// </summary>
        public ObservableCollection<Alignment> WindowAlignments { get; }
        public ObservableCollection<BackgroundStretch> BackgroundStretchOptions { get; }
        private SkinHeaderStyle _selectedHeaderStyle;
        private Alignment _backgroundPosition;
        private BackgroundStretch _backgroundStretch;
        public new ObservableCollection<ImageViewModel> Images { get; }
        public ObservableCollection<SkinWindowStyle> SkinWindowStyles { get; }
        private SkinWindowStyle _fullscreenWindowStyle;

        #endregion

        #region Properties

        public bool ShowWindowBorder
        {
            get => _showWindowBorder;
            set
            {
                FirePropertyChangedIfChanged(value != _showWindowBorder, () =>
                {
                    _showWindowBorder = value;
                    // Writes into the wrapped style, so FullscreenWindowStyle must already be set;
                    // the constructor assigns it before calling any of these setters.
                    FullscreenWindowStyle.ShowWindowBorder = _showWindowBorder;
                }, nameof(ShowWindowBorder));
            }
        }

        public bool Resizable
        {
            get => _resizable;
            set
            {
                FirePropertyChangedIfChanged(value != _resizable, () =>
                {
                    _resizable = value;
                    FullscreenWindowStyle.IsResizable = _resizable;
                }, nameof(Resizable));
            }
        }

        public ColorPickerViewModel ColorPickerViewModel
        {
            get => _colorPickerViewModel;
            set
            {
                FirePropertyChangedIfChanged(value != _colorPickerViewModel, () =>
                {
                    _colorPickerViewModel = value;
                    // Each picker change re-validates this property and re-raises it on this
                    // wrapper, so the outer editor's PropertyChanged handler marks the editor as
                    // changed. Every new picker assigned here gets its own handler.
                    _colorPickerViewModel.PropertyChanged += (sender, args) =>
                    {
                        Validate(nameof(ColorPickerViewModel));
                        FirePropertyChanged(nameof(ColorPickerViewModel));
                    };
                }, nameof(ColorPickerViewModel));
            }
        }

        public System.Windows.Media.Color BackgroundColorPreview
        {
            get => _backgroundColorPreview;
            set
            {
                FirePropertyChangedIfChanged(value != _backgroundColorPreview, () =>
                {
                    _backgroundColorPreview = value;
                }, nameof(BackgroundColorPreview));
            }
        }

        public Alignment Alignment
        {
            get => _alignment;
            set
            {
                FirePropertyChangedIfChanged(value != _alignment, () =>
                {
                    _alignment = value;
                    FullscreenWindowStyle.Alignment = value;
                }, nameof(Alignment));
            }
        }

        public new ImageViewModel BackgroundImage
        {
            get => _backgroundImage;
            set
            {
                // The guard excludes null because the action below reads value.Key.
                FirePropertyChangedIfChanged(value != _backgroundImage && value != null, () =>
                {
                    _backgroundImage = value;
                    // A "None" selection is replaced by the first "None" entry in Images, so the
                    // style always holds that shared instance; Images must contain one or First
                    // throws InvalidOperationException.
                    FullscreenWindowStyle.BackgroundImage = value.Key.Equals("None")
                        ? Images.First(i => i.Key.Equals("None"))
                        : value;
                }, nameof(BackgroundImage));
            }
        }

        public SkinHeaderStyle SelectedHeaderStyle
        {
            get => _selectedHeaderStyle;
            set
            {
                FirePropertyChangedIfChanged(value != _selectedHeaderStyle, () =>
                {
                    _selectedHeaderStyle = value;
                    FullscreenWindowStyle.HeaderStyle = value;
                }, nameof(SelectedHeaderStyle));
            }
        }

        public Alignment BackgroundPosition
        {
            get => _backgroundPosition;
            set
            {
                FirePropertyChangedIfChanged(value != _backgroundPosition, () =>
                {
                    _backgroundPosition = value;
                    FullscreenWindowStyle.BackgroundPosition = value;
                }, nameof(BackgroundPosition));
            }
        }

        public BackgroundStretch BackgroundStretch
        {
            get => _backgroundStretch;
            set
            {
                FirePropertyChangedIfChanged(value != _backgroundStretch, () =>
                {
                    _backgroundStretch = value;
                    FullscreenWindowStyle.BackgroundStretch = value;
                }, nameof(BackgroundStretch));
            }
        }

        public SkinWindowStyle FullscreenWindowStyle
        {
            get => _fullscreenWindowStyle;
            set
            {
                FirePropertyChangedIfChanged(value != _fullscreenWindowStyle, () =>
                {
                    _fullscreenWindowStyle = value;
                }, nameof(FullscreenWindowStyle));
            }
        }

        #endregion

        #region Constructors

        public FullscreenWindowEditorDataViewModel(SkinWindowStyle skinWindowStyle,
            ObservableCollection<SkinWindowStyle> skinWindowStyles,
            ObservableCollection<ImageViewModel> images, 
            ObservableCollection<Alignment> windowAlignments,
            ObservableCollection<BackgroundStretch> backgroundStretchOptions
            ) : base(skinWindowStyle)
        {
            WindowAlignments = windowAlignments;
            BackgroundStretchOptions = backgroundStretchOptions;
            SkinWindowStyles = skinWindowStyles;
            Images = images;
            // Must come before the other assignments, because their setters write into
            // FullscreenWindowStyle.
            FullscreenWindowStyle = skinWindowStyle;

            Id = FullscreenWindowStyle.Id;
            Alignment = FullscreenWindowStyle.Alignment;

            // A style with no image starts on the "None" entry, so the editor never shows a null
            // image.
            BackgroundImage = FullscreenWindowStyle.BackgroundImage ?? Images.First(i => i.Key.Equals("None"));

            SelectedHeaderStyle = FullscreenWindowStyle.HeaderStyle;
            ShowWindowBorder = FullscreenWindowStyle.ShowWindowBorder;
            Resizable = FullscreenWindowStyle.IsResizable;

            BackgroundPosition = FullscreenWindowStyle.BackgroundPosition;
            BackgroundStretch = FullscreenWindowStyle.BackgroundStretch;

            // The picker starts from the style's stored background colour.
            var colorPickerViewModel = new ColorPickerViewModel(FullscreenWindowStyle.BackgroundColor);

            // This handler copies every picker change into the style; it is attached before the
            // setter attaches its validation handler.
            colorPickerViewModel.PropertyChanged += (sender, args) =>
            {
                FullscreenWindowStyle.BackgroundColor = colorPickerViewModel.Color;
            };
            ColorPickerViewModel = colorPickerViewModel;
        }

        #endregion
        #region Methods

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;
            switch (propName)
            {
                case nameof(Id):
                    // Checks Id against the Ids of every window style in the shared collection,
                    // including this one's own.
                    errorInfo = GetIdErrorInfo(Id, SkinWindowStyles.Select(b => b.Id));
                    break;
                case nameof(ColorPickerViewModel):
                    // Errors inside the picker surface as one generic tab message and not as
                    // field-level messages.
                    if (ColorPickerViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = string.Format(Resources.ValidationTabHasErrors,
                                "Fullscreen window editor")
                        };
                    }
                    break;
            }

            return errorInfo;
        }

        #endregion
    }

    /// <summary>
    /// Top-level editor for all fullscreen window styles; it holds one data view model per style in
    /// DataViewModels.
    /// </summary>
    public class FullscreenWindowEditorViewModel : EditorViewModelBase
    {
        #region Members

        private ICommand _openHeaderResourceCommand;

        #endregion

        #region Properties

        /// <summary>
        /// Created on first access and then cached in the field.
        /// </summary>
        public ICommand OpenHeaderResourceCommand => _openHeaderResourceCommand ?? (_openHeaderResourceCommand = new CommandHandler(OpenHeaderResource));
        public AddDeleteTextBoxViewModel AddDeleteTextBoxViewModel { get; } = new AddDeleteTextBoxViewModel();
        public ObservableCollection<SkinWindowStyle> SkinWindowStyles;
        public ObservableCollection<SkinHeaderStyle> HeaderStyles { get; }

        /// <summary>
        /// Filled once in the constructor and passed to every wrapper, so all wrappers share these
        /// instances.
        /// </summary>
        public ObservableCollection<Alignment> WindowAlignments { get; } = new ObservableCollection<Alignment>();
        public ObservableCollection<BackgroundStretch> BackgroundStretchOptions { get; } = new ObservableCollection<BackgroundStretch>();

        #endregion

        #region Constructors

        public FullscreenWindowEditorViewModel(ObservableCollection<SkinWindowStyle> skinWindowStyles,
            ObservableCollection<ImageViewModel> images,
            ObservableCollection<SkinHeaderStyle> headerStyles,
            SkinEditorPageViewModel skinEditorPageViewModel) : base("TreeViewFullscreenStyle",
            skinEditorPageViewModel)
        {
            SkinWindowStyles = skinWindowStyles;
            HeaderStyles = headerStyles;


            // Enum.GetValues returns the members sorted by underlying value, so the lists follow
            // that order.
            foreach (var alignmentEnum in Enum.GetValues(typeof(Alignment)).Cast<Alignment>().ToList())
            {
                WindowAlignments.Add(alignmentEnum);
            }

            foreach (var backgroundStretchEnum in Enum.GetValues(typeof(BackgroundStretch)).Cast<BackgroundStretch>().ToList())
            {
                BackgroundStretchOptions.Add(backgroundStretchEnum);
            }

            // Adding each wrapper also selects it, so after the loop the last one is selected.
            foreach (var skinWindowStyle in skinWindowStyles)
            {
                var dataViewModel = new FullscreenWindowEditorDataViewModel(skinWindowStyle, skinWindowStyles, images,
                    WindowAlignments, BackgroundStretchOptions);

                AddFullscreenWindowStyle(dataViewModel);
            }

            // Resets the selection to the first style; an empty skinWindowStyles makes First throw
            // here.
            SelectedDataViewModel = DataViewModels.First();
            // Adding or removing window styles marks the editor as changed even when no wrapper
            // raised PropertyChanged.
            SkinWindowStyles.CollectionChanged += (sender, args) =>
            {
                HasChanges = true;
            };
        }


        public void AddFullscreenWindowStyle(FullscreenWindowEditorDataViewModel dataViewModel)
        {
            // Subscribed only after the wrapper's constructor has run its setters, so loading
            // values does not mark the editor as changed; later edits set HasChanges and re-run
            // Validate.
            dataViewModel.PropertyChanged += (sender, args) =>
            {
                HasChanges = true;
                Validate();
            };
            DataViewModels.Add(dataViewModel);
            // The newly added wrapper becomes the selection.
            SelectedDataViewModel = dataViewModel;
        }

        #endregion

        #region Methods

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;
            
            // Only SelectedDataViewModel is checked, and it reports errors found in any wrapper,
            // not just the selected one.
            if (propName == nameof(SelectedDataViewModel))
            {
                // The cast assumes every entry is a FullscreenWindowEditorDataViewModel; another
                // type throws InvalidCastException.
                foreach (FullscreenWindowEditorDataViewModel selectedDataViewModel in DataViewModels)
                {
                    // Picker errors are checked directly as well as through the wrapper. All
                    // failing wrappers produce the same message, so the result is non-null as soon
                    // as one fails.
                    if (selectedDataViewModel.HasErrors || selectedDataViewModel.ColorPickerViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = string.Format(Resources.ValidationTabHasErrors,
                                "Fullscreen window editor")
                        };
                    }
                }
            }

            return errorInfo;
        }
        
        private void OpenHeaderResource()
        {
            // The header editor is reached through the shared page view model, so the jump uses
            // that editor's existing wrappers.
            var headerStyleEditorViewModel = SkinEditorPageViewModel.HeaderStyleEditorViewModel;

            // Needs a selected wrapper; with none, reading SelectedHeaderStyle below throws
            // NullReferenceException.
            var fullscreenEditorDataViewModel = (FullscreenWindowEditorDataViewModel)SelectedDataViewModel;

            // Matches the header editor by the Id of the window style's HeaderStyle; with no
            // match the header editor is left with nothing selected.
            headerStyleEditorViewModel.SelectedDataViewModel =
                headerStyleEditorViewModel.DataViewModels.FirstOrDefault(
                    dataViewModel => dataViewModel.Id == fullscreenEditorDataViewModel.SelectedHeaderStyle?.Id);

            // The tab opens after the selection is set, so it shows the matched header style.
            SkinEditorPageViewModel.OpenUserControlViewModelTab(headerStyleEditorViewModel);
        }

        #endregion
    }
}
