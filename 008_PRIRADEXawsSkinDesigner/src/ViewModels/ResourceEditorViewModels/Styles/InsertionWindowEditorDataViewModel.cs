/*
 * Edits one insertion window style: each editable property keeps its own value for the view and
 * writes it straight through to the wrapped SkinInsertionStyle. The constructor fills the option
 * lists from enum values and copies the style's current values in through those setters. It also
 * builds two colour pickers and a window size editor, and their changes are relayed as
 * PropertyChanged of this object so the owning editor sees them. Numeric fields are held as text
 * and parsed on every change, and GetErrorMessage reports any text that is not a non-negative
 * integer.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;

using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.GeneralSettings;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class InsertionWindowEditorDataViewModel : EditorDataViewModelBase
    {
        private SkinInsertionStyle _insertionStyle;

        private SkinInsertionStyle.InsertionAlignment _alignment;

        private ColorPickerViewModel? _backgroundColorPickerViewModel;

        private ImageViewModel? _backgroundImage;

        private Alignment _backgroundPosition;

        private BackgroundStretch _backgroundStretch;

        private SkinInsertionStyle.AnimationType _animationType;

        /// <summary>
        /// Raw text from the view, which may be non-numeric; the model always receives the parsed
        /// int.
        /// </summary>
        private string _animationDuration;

        private ColorPickerViewModel? _borderColorPickerViewModel;

        private string _borderThickness;

        private bool _isDocked;

        private WindowStyleEditorViewModel? _insertionWindowStyleEditorViewModel;

        public InsertionWindowEditorDataViewModel(
            SkinInsertionStyle skinInsertionStyle,
            ObservableCollection<SkinInsertionStyle> skinInsertionStyles,
            ObservableCollection<ImageViewModel> images,
            SkinEditorPageViewModel skinEditorPageViewModel) : base(skinInsertionStyle)
        {
            // Must be set before the setters below run, because each of them writes its value into
            // InsertionStyle.
            InsertionStyle = skinInsertionStyle;
            SkinInsertionStyles = skinInsertionStyles;
            Images = images;

            // Each enum value becomes an option in the matching list; the lists already exist
            // because property initializers run before the constructor body.
            foreach (SkinInsertionStyle.InsertionAlignment alignment in Enum.GetValues(typeof(SkinInsertionStyle.InsertionAlignment)).Cast<SkinInsertionStyle.InsertionAlignment>().ToList())
            {
                WindowAlignments.Add(alignment);
            }

            foreach (Alignment alignment in Enum.GetValues(typeof(Alignment)).Cast<Alignment>().ToList())
            {
                BackgroundPositions.Add(alignment);
            }

            foreach (BackgroundStretch stretch in Enum.GetValues(typeof(BackgroundStretch)).Cast<BackgroundStretch>().ToList())
            {
                BackgroundStretchOptions.Add(stretch);
            }

            foreach (SkinInsertionStyle.AnimationType animationType in Enum.GetValues(typeof(SkinInsertionStyle.AnimationType)).Cast<SkinInsertionStyle.AnimationType>().ToList())
            {
                AnimationTypes.Add(animationType);
            }

            Id = skinInsertionStyle.Id;
            InsertionStyle = skinInsertionStyle;
            Alignment = skinInsertionStyle.Alignment;
            BackgroundPosition = skinInsertionStyle.BackgroundPosition;
            BackgroundStretch = skinInsertionStyle.BackgroundStretch;
            AnimationType = skinInsertionStyle.Animation;
            // A style without an image shows the entry keyed "None"; First throws if images holds
            // no such entry.
            BackgroundImage = skinInsertionStyle.BackgroundImage ?? Images.First(i => i.Key.Equals("None"));
            // Numbers become text so the view can edit them, and the setters parse them back: 250
            // becomes "250" and returns to the model as 250.
            AnimationDuration = skinInsertionStyle.AnimationDuration.ToString();
            BorderThickness = skinInsertionStyle.BorderThickness.ToString();
            IsDocked = skinInsertionStyle.IsDocked;

            ColorPickerViewModel backgroundColorPickerViewModel = new(InsertionStyle.BackgroundColor);
            // Copies the picked colour into the model on every change of the picker; the setter of
            // BackgroundColorPickerViewModel adds a second handler that validates and relays the
            // change.
            backgroundColorPickerViewModel.PropertyChanged += (sender, args) =>
            {
                InsertionStyle.BackgroundColor = backgroundColorPickerViewModel.Color;
            };
            BackgroundColorPickerViewModel = backgroundColorPickerViewModel;

            ColorPickerViewModel borderColorPickerViewModel = new(InsertionStyle.BorderColor);
            borderColorPickerViewModel.PropertyChanged += (sender, args) =>
            {
                InsertionStyle.BorderColor = borderColorPickerViewModel.Color;
            };
            BorderColorPickerViewModel = borderColorPickerViewModel;

            // The size settings editor receives the same style object; its changes reach the owner
            // through the handler added by the InsertionWindowStyleEditorViewModel setter.
            InsertionWindowStyleEditorViewModel = new("SizeSettings", skinInsertionStyle, skinEditorPageViewModel.SkinTemplateViewModels, RemarkTemplateType.Insertion, skinEditorPageViewModel.MainWindowViewModel);
        }

        public ObservableCollection<ImageViewModel> Images { get; }

        public ObservableCollection<SkinInsertionStyle> SkinInsertionStyles { get; }

        public SkinInsertionStyle InsertionStyle
        {
            get => _insertionStyle;
            set => FirePropertyChangedIfChanged(value != _insertionStyle, () => _insertionStyle = value);
        }

        public SkinInsertionStyle.InsertionAlignment Alignment
        {
            get => _alignment;
            set => FirePropertyChangedIfChanged(value != _alignment, () =>
            {
                _alignment = value;
                InsertionStyle.Alignment = value;
            });
        }

        public ColorPickerViewModel? BackgroundColorPickerViewModel
        {
            get => _backgroundColorPickerViewModel;
            // The value must not be null, since the handler is attached with the null-forgiving
            // operator. Raising PropertyChanged under this property name lets the owning editor
            // mark changes and revalidate when only a colour changed.
            set => FirePropertyChangedIfChanged(value != _backgroundColorPickerViewModel, () =>
            {
                _backgroundColorPickerViewModel = value;
                _backgroundColorPickerViewModel!.PropertyChanged += (sender, args) =>
                {
                    Validate(nameof(BackgroundColorPickerViewModel));
                    FirePropertyChanged(nameof(BackgroundColorPickerViewModel));
                };
            });
        }

        public ImageViewModel? BackgroundImage
        {
            get => _backgroundImage;
            // Null is left out of the change condition, so a null selection from the view is not
            // treated as a change.
            set => FirePropertyChangedIfChanged(value != _backgroundImage && value != null, () =>
            {
                _backgroundImage = value;
                // An image whose Key is "None" is swapped for the "None" entry taken from Images,
                // so the model holds that collection's instance; any other image is stored as
                // given.
                InsertionStyle.BackgroundImage = value!.Key.Equals("None") ? Images.First(i => i.Key.Equals("None")) : value;
            });
        }

        public Alignment BackgroundPosition
        {
            get => _backgroundPosition;
            set => FirePropertyChangedIfChanged(value != _backgroundPosition, () =>
            {
                _backgroundPosition = value;
                InsertionStyle.BackgroundPosition = value;
            });
        }

        public BackgroundStretch BackgroundStretch
        {
            get => _backgroundStretch;
            set => FirePropertyChangedIfChanged(value != _backgroundStretch, () =>
            {
                _backgroundStretch = value;
                InsertionStyle.BackgroundStretch = value;
            });
        }

        public SkinInsertionStyle.AnimationType AnimationType
        {
            get => _animationType;
            set => FirePropertyChangedIfChanged(value != _animationType, () =>
            {
                _animationType = value;
                InsertionStyle.Animation = value;
            });
        }

        public string AnimationDuration
        {
            get => _animationDuration;
            set => FirePropertyChangedIfChanged(value != _animationDuration, () =>
            {
                _animationDuration = value;
                // A failed parse leaves result at 0, so the model gets 0 while the text is kept.
                // For example, "abc" stores 0 and validation reports a non-numeric value, while
                // "-5" stores -5 and validation reports an invalid value.
                _ = int.TryParse(value, out int result);
                InsertionStyle.AnimationDuration = result;
                Validate(nameof(AnimationDuration));
            });
        }

        public ColorPickerViewModel? BorderColorPickerViewModel
        {
            get => _borderColorPickerViewModel;
            set => FirePropertyChangedIfChanged(value != _borderColorPickerViewModel, () =>
            {
                _borderColorPickerViewModel = value;
                _borderColorPickerViewModel!.PropertyChanged += (sender, args) =>
                {
                    Validate(nameof(BorderColorPickerViewModel));
                    FirePropertyChanged(nameof(BorderColorPickerViewModel));
                };
            });
        }

        public string BorderThickness
        {
            get => _borderThickness;
            set => FirePropertyChangedIfChanged(value != _borderThickness, () =>
            {
                _borderThickness = value;
                // Same parse-and-validate rule as AnimationDuration: text that is not an int sets
                // the model's thickness to 0.
                _ = int.TryParse(value, out int result);
                InsertionStyle.BorderThickness = result;
                Validate(nameof(BorderThickness));
            });
        }

        public bool IsDocked
        {
            get => _isDocked;
            set => FirePropertyChangedIfChanged(value != _isDocked, () =>
            {
                _isDocked = value;
                InsertionStyle.IsDocked = value;
            });
        }

        public WindowStyleEditorViewModel? InsertionWindowStyleEditorViewModel
        {
            get => _insertionWindowStyleEditorViewModel;
            set => FirePropertyChangedIfChanged(value != _insertionWindowStyleEditorViewModel, () =>
            {
                _insertionWindowStyleEditorViewModel = value;
                // Forwards every change of the size editor as a change of this property, running
                // validation first.
                _insertionWindowStyleEditorViewModel!.PropertyChanged += (_, _) =>
                {
                    Validate(nameof(InsertionWindowStyleEditorViewModel));
                    FirePropertyChanged(nameof(InsertionWindowStyleEditorViewModel));
                };
            });
        }

        /// <summary>
        /// Option lists for the view, filled once in the constructor from the enum values.
        /// </summary>
        public ObservableCollection<SkinInsertionStyle.InsertionAlignment> WindowAlignments { get; } = new();
        public ObservableCollection<BackgroundStretch> BackgroundStretchOptions { get; } = new();
        public ObservableCollection<Alignment> BackgroundPositions { get; } = new();
        public ObservableCollection<SkinInsertionStyle.AnimationType> AnimationTypes { get; } = new();

        protected override ErrorInfo? GetErrorMessage(string propName)
        {
            ErrorInfo? errorInfo = null;
            // Only the listed property names are checked; any other name yields null.
            switch (propName)
            {
                case nameof(BackgroundColorPickerViewModel):
                    // An error inside the colour picker is reported with the tab-level message
                    // naming the insertion window editor.
                    if (BackgroundColorPickerViewModel!.HasErrors)
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationTabHasErrors, "Insertion window editor") };
                    }

                    break;
                case nameof(BorderColorPickerViewModel):
                    if (BorderColorPickerViewModel!.HasErrors)
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationTabHasErrors, "Insertion window editor") };
                    }

                    break;
                case nameof(Id):
                    // Passes the Id and the Ids of every style in the shared collection to
                    // GetIdErrorInfo.
                    errorInfo = GetIdErrorInfo(Id, SkinInsertionStyles.Select(b => b.Id));
                    break;
                case nameof(AnimationDuration):
                    // A failed parse leaves duration at 0, so the negative check below cannot
                    // replace the non-numeric message; for "-1" the parse succeeds and the
                    // invalid-value message is returned.
                    if (!int.TryParse(AnimationDuration, out int duration))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                    }

                    if (duration < 0)
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationInvalidValue };
                    }

                    break;
                case nameof(BorderThickness):
                    // Same two-step check as AnimationDuration; the non-numeric and negative cases
                    // never both apply.
                    if (!int.TryParse(BorderThickness, out int thickness))
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                    }

                    if (thickness < 0)
                    {
                        errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationInvalidValue };
                    }

                    break;
            }

            return errorInfo;
        }
    }
}
