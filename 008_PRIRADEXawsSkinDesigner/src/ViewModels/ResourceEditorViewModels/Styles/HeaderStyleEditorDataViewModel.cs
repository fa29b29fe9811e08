/*
 * Provides the edit surface for one SkinHeaderStyle: its constructor copies the style's values
 * into its own properties, and its setters write edits back into that same style object. Height is
 * kept as the raw text the user typed. That text is parsed into the style's integer Height, and
 * validation reports input that is not numeric or is below 1. Background colour edits pass through
 * a colour picker view model whose changes are copied into the style and re-raised for validation.
 * GetErrorMessage checks the Id against the other header styles, the Height text, and the picker's
 * own errors.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class HeaderStyleEditorDataViewModel : EditorDataViewModelBase
    {
        #region Members

        private SkinHeaderStyle _headerStyle;
        private string _height;
        private ColorPickerViewModel _backgroundColorPickerViewModel;
        public new ObservableCollection<ImageViewModel> Images { get; }
        private new ImageViewModel _backgroundImage;
        /// <summary>
        /// Unlike the fullscreen editor, each header wrapper builds its own option lists in its
        /// constructor.
        /// </summary>
        public ObservableCollection<Alignment> WindowAlignments { get; } = new ObservableCollection<Alignment>();
        public ObservableCollection<BackgroundStretch> BackgroundStretchOptions { get; } = new ObservableCollection<BackgroundStretch>();
        private Alignment _backgroundPosition;
        private BackgroundStretch _backgroundStretch;

        private SkinButtonStyle _selectedTab;
        private SkinButtonStyle _unselectedTab;

        #endregion

        #region Properties

        public SkinHeaderStyle HeaderStyle
        {
            get => _headerStyle;
            set
            {
                FirePropertyChangedIfChanged(value != _headerStyle, () =>
                {
                    _headerStyle = value;
                }, nameof(HeaderStyle));
            }
        }

        /// <summary>
        /// Declared with new and typed as string, so the raw text can be bound and validated while
        /// the style keeps an int.
        /// </summary>
        public new string Height
        {
            get => _height;
            set
            {
                FirePropertyChangedIfChanged(value != _height, () =>
                {
                    _height = value;

                    int height;
                    // When parsing fails, TryParse leaves height at 0. For example, "abc" writes 0
                    // into the style, while "-5" writes -5; validation then flags both cases.
                    int.TryParse(value, out height);
                    HeaderStyle.Height = height;

                    // Runs after the style is updated, so the error reflects the text just
                    // entered.
                    Validate(nameof(Height));
                }, nameof(Height));
            }
        }

        public ColorPickerViewModel BackgroundColorPickerViewModel
        {
            get => _backgroundColorPickerViewModel;
            set
            {
                FirePropertyChangedIfChanged(value != _backgroundColorPickerViewModel, () =>
                {
                    _backgroundColorPickerViewModel = value;
                    // Each picker change re-validates and re-raises this property on the wrapper,
                    // so listeners to this wrapper see colour edits.
                    _backgroundColorPickerViewModel.PropertyChanged += (sender, args) =>
                    {
                        Validate(nameof(BackgroundColorPickerViewModel));
                        FirePropertyChanged(nameof(BackgroundColorPickerViewModel));
                    };
                }, nameof(BackgroundColorPickerViewModel));
            }
        }

        public new ImageViewModel BackgroundImage
        {
            get => _backgroundImage;
            set
            {
                // Null is excluded because the action dereferences value.Key.
                FirePropertyChangedIfChanged(value != _backgroundImage && value != null, () =>
                {
                    _backgroundImage = value;
                    // A "None" choice is swapped for the first "None" entry in Images; without
                    // one, First throws InvalidOperationException.
                    HeaderStyle.BackgroundImage = value.Key.Equals("None")
                        ? Images.First(i => i.Key.Equals("None"))
                        : value;
                }, nameof(BackgroundImage));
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
                    HeaderStyle.BackgroundPosition = value;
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
                    HeaderStyle.BackgroundStretch = value;
                }, nameof(BackgroundStretch));
            }
        }

        public SkinButtonStyle SelectedTab
        {
            get => _selectedTab;
            set
            {
                FirePropertyChangedIfChanged(value != _selectedTab, () =>
                {
                    _selectedTab = value;
                    HeaderStyle.SelectedTab = value;
                }, nameof(SelectedTab));
            }
        }

        public SkinButtonStyle UnselectedTab
        {
            get => _unselectedTab;
            set
            {
                FirePropertyChangedIfChanged(value != _unselectedTab, () =>
                {
                    _unselectedTab = value;
                    HeaderStyle.UnselectedTab = value;
                }, nameof(UnselectedTab));
            }
        }

        public ObservableCollection<SkinHeaderStyle> HeaderStyles { get; }
        public ObservableCollection<SkinButtonStyle> ButtonStyles { get; }

        #endregion

        #region Constructors

        public HeaderStyleEditorDataViewModel(SkinHeaderStyle skinHeaderStyle,
            ObservableCollection<SkinHeaderStyle> headerStyles,
            ObservableCollection<SkinButtonStyle> buttonStyles,
            ObservableCollection<ImageViewModel> images) : base(skinHeaderStyle)
        {
            // Must come before the property assignments below, because their setters write into
            // HeaderStyle.
            HeaderStyle = skinHeaderStyle;
            ButtonStyles = buttonStyles;
            HeaderStyles = headerStyles;
            Images = images;

            // Enum.GetValues yields the members sorted by underlying value.
            foreach (var backgroundStretchEnum in Enum.GetValues(typeof(BackgroundStretch)).Cast<BackgroundStretch>().ToList())
            {
                BackgroundStretchOptions.Add(backgroundStretchEnum);
            }

            foreach (var alignmentEnum in Enum.GetValues(typeof(Alignment)).Cast<Alignment>().ToList())
            {
                WindowAlignments.Add(alignmentEnum);
            }

            Id = HeaderStyle.Id;
            BackgroundStretch = HeaderStyle.BackgroundStretch;
            // A style without an image starts on the "None" entry.
            BackgroundImage = HeaderStyle.BackgroundImage ?? Images.First(i => i.Key.Equals("None"));
            BackgroundPosition = HeaderStyle.BackgroundPosition;
            // Round-trips through text: a stored 24 becomes "24", which the Height setter parses
            // back into 24 and validates.
            Height = HeaderStyle.Height.ToString();
            SelectedTab = HeaderStyle.SelectedTab;
            UnselectedTab = HeaderStyle.UnselectedTab;

            var colorPickerViewModel = new ColorPickerViewModel(HeaderStyle.BackgroundColor);

            // Copies each colour change into the style; this handler is attached before the setter
            // adds its validation handler.
            colorPickerViewModel.PropertyChanged += (sender, args) =>
            {
                HeaderStyle.BackgroundColor = colorPickerViewModel.Color;
            };
            BackgroundColorPickerViewModel = colorPickerViewModel;
        }

        #endregion
        #region Methods

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;
            switch (propName)
            {
                case nameof(Id):
                    // Checks Id against every header style's Id, including this one's.
                    errorInfo = GetIdErrorInfo(Id, HeaderStyles.Select(b => b.Id));
                    break;
                case nameof(Height):
                    int height;

                    // Text that does not parse fails here, including values beyond int range such
                    // as "99999999999".
                    if (!int.TryParse(Height, out height))
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = Resources.ValidationValueMustBeNumeric
                        };
                    }
                    else if (height < 1)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = Resources.ValidationGreaterZero
                        };
                    }
                    break;
                case nameof(BackgroundColorPickerViewModel):
                    // Picker errors are reported as one generic tab message.
                    if (BackgroundColorPickerViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = string.Format(Resources.ValidationTabHasErrors,
                                "Header style editor")
                        };
                    }
                    break;
            }

            return errorInfo;
        }

        #endregion
    }
}
