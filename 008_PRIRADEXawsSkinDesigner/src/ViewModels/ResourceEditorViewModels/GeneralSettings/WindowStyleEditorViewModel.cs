/*
 * Edits a window's height, width and percentual display size as text, validating each entry; only
 * the percentages are written back to the shared WindowSize object. Height and width are checked
 * against the skin elements of the related templates. These are the editors whose SkinStyle equals
 * the insertion style given at construction, narrowed to the template type being edited. Each
 * element must fit the new size either where it stands or after the move and resize that automatic
 * scaling would give it. ScaleSkinElementsVertical and ScaleSkinElementsHorizontal apply that same
 * move and resize for a given delta, and any change reported by WindowSize sets HasChanges.
 */
using System.Collections.Generic;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.GeneralSettings
{
    public class WindowStyleEditorViewModel : UserControlViewModelBase
    {
        /// <summary>
        /// Holds every skin template editor passed in; GetRelatedSkinTemplateViewModels narrows
        /// them to those whose SkinStyle equals _skinInsertionStyle.
        /// </summary>
        private readonly Dictionary<SkinTemplate, SkinEditorViewModel> _skinTemplateViewModels;
        private readonly RemarkTemplateType                            _remarkTemplateType;
        /// <summary>
        /// Set only by the SkinInsertionStyle constructor. The WindowSize constructor leaves it at
        /// its default value, and the template filter then compares against that default.
        /// </summary>
        private readonly SkinInsertionStyle                            _skinInsertionStyle;

        private WindowSize _windowSize;
        public WindowSize WindowSize { get => _windowSize; set => FirePropertyChangedIfChanged(value != _windowSize, () => { _windowSize = value; }); }

        private string _height;
        /// <summary>
        /// Height and Width setters only store and validate the text; they do not write the value
        /// into WindowSize.
        /// </summary>
        public string Height { get => _height; set => FirePropertyChangedIfChanged(value != _height, () => { _height = value; Validate(nameof(Height)); }); }

        private string _width;
        public string Width { get => _width; set => FirePropertyChangedIfChanged(value != _width, () => { _width = value; Validate(nameof(Width)); }); }

        private string _percentualDisplayHeight;
        public string PercentualDisplayHeight
        {
            get => _percentualDisplayHeight;
            set => FirePropertyChangedIfChanged(value != _percentualDisplayHeight, () =>
            {
                _percentualDisplayHeight = value;
                Validate(nameof(PercentualDisplayHeight));
                // Validation runs first, so WindowSize only receives text that parsed as an
                // integer from 0 to 100. For example, "150" leaves WindowSize unchanged, while
                // "40" writes 40.
                if (HasPropertyErrors(nameof(PercentualDisplayHeight)))
                {
                    return;
                }

                // The parse result is ignored because the error check above has already proved
                // that the text parses.
                int.TryParse(value, out var height);
                WindowSize.PercentualDisplayHeight = height;
            });
        }


        private string _percentualDisplayWidth;
        public string PercentualDisplayWidth
        {
            get => _percentualDisplayWidth;
            set => FirePropertyChangedIfChanged(value != _percentualDisplayWidth, () =>
            {
                _percentualDisplayWidth = value;
                Validate(nameof(PercentualDisplayWidth));
                if (HasPropertyErrors(nameof(PercentualDisplayWidth)))
                {
                    return;
                }

                int.TryParse(value, out var width);
                WindowSize.PercentualDisplayWidth = width;
            });
        }

        /// <summary>
        /// Defaults to on, and it decides which checks IsHeightValid and IsWidthValid apply to each
        /// element.
        /// </summary>
        private bool _automaticSkinElementScaling = true;
        public bool AutomaticSkinElementScaling
        {
            get => _automaticSkinElementScaling;
            set => FirePropertyChangedIfChanged(value != _automaticSkinElementScaling, () => { _automaticSkinElementScaling = value; });
        }

        /// <summary>
        /// Chains to the WindowSize constructor with the style's own WindowSize, then records the
        /// style for the template filter.
        /// </summary>
        public WindowStyleEditorViewModel(string nameOfHeadLine, SkinInsertionStyle skinInsertionStyle, Dictionary<SkinTemplate, SkinEditorViewModel> skinTemplateViewModels, RemarkTemplateType remarkTemplateType, MainWindowViewModel mainWindowViewModel) :
            this(nameOfHeadLine, skinInsertionStyle.WindowSize, skinTemplateViewModels, remarkTemplateType, mainWindowViewModel)
        {
            _skinInsertionStyle = skinInsertionStyle;
        }

        public WindowStyleEditorViewModel(string nameOfHeadLine, WindowSize windowSize, Dictionary<SkinTemplate, SkinEditorViewModel> skinTemplateViewModels, RemarkTemplateType remarkTemplateType, MainWindowViewModel mainWindowViewModel) :
            base(nameOfHeadLine, mainWindowViewModel)
        {
            _skinTemplateViewModels = skinTemplateViewModels;
            _remarkTemplateType     = remarkTemplateType;

            // Backing fields are set directly, so no validation runs while the object is still
            // being built.
            _height                     = windowSize.Height.ToString();
            _width                      = windowSize.Width.ToString();
            _percentualDisplayHeight    = windowSize.PercentualDisplayHeight.ToString();
            _percentualDisplayWidth     = windowSize.PercentualDisplayWidth.ToString();
            WindowSize                  = windowSize;

            // Any PropertyChanged raised by the WindowSize object marks the editor as having
            // changes.
            WindowSize.PropertyChanged += (sender, args) => HasChanges = true;
        }

        /// <summary>
        /// Walks every element of the related templates of the edited type. It returns false as
        /// soon as one element cannot fit the proposed height, either as it stands or after its
        /// scaled move and resize.
        /// </summary>
        private bool IsHeightValid(int height)
        {
            // The proposed height is converted with GlobalHelper.GetEditableHeight for the edited
            // template type. The stored height gets the same conversion when delta is formed
            // below, because the filter makes skinTemplateType equal _remarkTemplateType.
            height = GlobalHelper.GetEditableHeight(height, _remarkTemplateType);

            var skinTemplateViewModels = GetRelatedSkinTemplateViewModels();
            foreach (var keyValuePair in skinTemplateViewModels)
            {
                var skinTemplateType = keyValuePair.Key.TemplateType;
                if (skinTemplateType != _remarkTemplateType)
                {
                    continue;
                }

                var skinEditorViewModel = skinTemplateViewModels[keyValuePair.Key];
                foreach (var skinElement in skinEditorViewModel.Items)
                {
                    // The plain containment check applies when scaling is off, or when the element
                    // neither moves nor resizes vertically and so keeps its place under scaling.
                    if (!AutomaticSkinElementScaling || (skinElement.VerticalMove == 0 && skinElement.VerticalResize == 0))
                    {
                        if (skinElement.Y + skinElement.Height > height)
                        {
                            return false;
                        }
                    }

                    if (AutomaticSkinElementScaling)
                    {
                        var delta = height - GlobalHelper.GetEditableHeight(WindowSize.Height, skinTemplateType);
                        // With delta zero nothing moves, so elements that move or resize pass
                        // without further checks.
                        if (delta != 0)
                        {
                            if (skinElement.VerticalMove > 0)
                            {
                                double factor = skinElement.VerticalMove / 100.0;
                                // The moved top must lie between 0 and height, and the moved
                                // bottom, including any resize, must not pass height. Example with
                                // editable heights stored 600 and new 500: delta is -100. An
                                // element with VerticalMove 50, VerticalResize 0, Y 520 and Height
                                // 40 gets top 470 and bottom 510, which is more than 500, so it
                                // fails.
                                if (skinElement.Y + (delta * factor) < 0 || skinElement.Y + (delta * factor) > height ||
                                    skinElement.Y + (delta * factor) + skinElement.Height + (delta * (skinElement.VerticalResize / 100.0)) > height)
                                {
                                    return false;
                                }
                            }

                            if (skinElement.VerticalResize > 0)
                            {
                                double factor = skinElement.VerticalResize / 100.0;
                                // A resized element must keep a height of at least 1 and must not
                                // grow taller than the whole height.
                                if (skinElement.Height + (delta * factor) < 1 || skinElement.Height + (delta * factor) > height)
                                {
                                    return false;
                                }
                            }
                        }
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Applies the same rules as IsHeightValid on the X axis, but the width is used as given,
        /// with no editable-size conversion. Example: stored width 800 and new width 1000 give
        /// delta 200. An element with HorizontalMove 50, X 100 and Width 50 gets X 200 and right
        /// edge 250, so it passes.
        /// </summary>
        private bool IsWidthValid(int width)
        {
            var skinTemplateViewModels = GetRelatedSkinTemplateViewModels();
            foreach (var keyValuePair in skinTemplateViewModels)
            {
                var skinTemplateType = keyValuePair.Key.TemplateType;
                if (skinTemplateType != _remarkTemplateType)
                {
                    continue;
                }

                var skinEditorViewModel = skinTemplateViewModels[keyValuePair.Key];
                foreach (var skinElement in skinEditorViewModel.Items)
                {
                    if (!AutomaticSkinElementScaling || (skinElement.HorizontalMove == 0 && skinElement.HorizontalResize == 0))
                    {
                        if (skinElement.X + skinElement.Width > width)
                        {
                            return false;
                        }
                    }

                    if (AutomaticSkinElementScaling)
                    {
                        var delta = width - WindowSize.Width;
                        if (delta != 0)
                        {
                            if (skinElement.HorizontalMove > 0)
                            {
                                double factor = skinElement.HorizontalMove / 100.0;
                                if (skinElement.X + (delta * factor) < 0 || skinElement.X + (delta * factor) > width ||
                                    skinElement.X + (delta * factor) + skinElement.Width + (delta * (skinElement.HorizontalResize / 100.0)) > width)
                                {
                                    return false;
                                }
                            }

                            if (skinElement.HorizontalResize > 0)
                            {
                                double factor = skinElement.HorizontalResize / 100.0;
                                if (skinElement.Width + (delta * factor) < 1 || skinElement.Width + (delta * factor) > width)
                                {
                                    return false;
                                }
                            }
                        }
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Unlike the validation and scaling methods, this looks at every related template
        /// regardless of template type. It returns true for the first element with a positive move
        /// or resize share in either direction.
        /// </summary>
        public bool AnyScalingSkinElement()
        {
            var skinTemplateViewModels = GetRelatedSkinTemplateViewModels();
            foreach (var keyValuePair in skinTemplateViewModels)
            {
                var skinEditorViewModel = skinTemplateViewModels[keyValuePair.Key];
                if (skinEditorViewModel.Items.Any(skinElementViewModel => skinElementViewModel.HorizontalMove   > 0 ||
                                                                          skinElementViewModel.HorizontalResize > 0 ||
                                                                          skinElementViewModel.VerticalMove     > 0 ||
                                                                          skinElementViewModel.VerticalResize   > 0))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Applies ScaleVertical to every element of the related templates of the edited type. The
        /// delta is used as given, and no bounds check happens here.
        /// </summary>
        public void ScaleSkinElementsVertical(int delta)
        {
            foreach (var skinTemplate in GetRelatedSkinTemplateViewModels().Keys)
            {
                if (skinTemplate.TemplateType != _remarkTemplateType)
                {
                    continue;
                }

                foreach (var skinElement in _skinTemplateViewModels[skinTemplate].Items)
                {
                    ScaleVertical(skinElement, delta);
                }
            }
        }

        public void ScaleSkinElementsHorizontal(int delta)
        {
            foreach (var skinTemplate in GetRelatedSkinTemplateViewModels().Keys)
            {
                if (skinTemplate.TemplateType != _remarkTemplateType)
                {
                    continue;
                }

                foreach (var skinElement in _skinTemplateViewModels[skinTemplate].Items)
                {
                    ScaleHorizontal(skinElement, delta);
                }
            }
        }

        /// <summary>
        /// Builds a new dictionary on each call, keeping only the editors whose SkinStyle equals
        /// _skinInsertionStyle. The dictionary held in _skinTemplateViewModels is left unchanged.
        /// </summary>
        private Dictionary<SkinTemplate, SkinEditorViewModel> GetRelatedSkinTemplateViewModels()
        {
            return _skinTemplateViewModels.Where(pair => pair.Value.SkinStyle == _skinInsertionStyle).ToDictionary(x => x.Key, x => x.Value);
        }

        /// <summary>
        /// Move and resize values are percentages of delta. With delta 40, VerticalMove 25 and
        /// VerticalResize 50, Y grows by 10 and Height by 20, and a zero or negative percentage
        /// leaves its value untouched.
        /// </summary>
        private void ScaleVertical(SkinElementViewModel skinElementViewModel, int delta)
        {
            if (skinElementViewModel.VerticalMove > 0)
            {
                skinElementViewModel.Y += delta * (skinElementViewModel.VerticalMove / 100.0);
            }

            if (skinElementViewModel.VerticalResize > 0)
            {
                skinElementViewModel.Height += delta * (skinElementViewModel.VerticalResize / 100.0);
            }
        }

        /// <summary>
        /// Horizontal counterpart of ScaleVertical, acting on X and Width with the horizontal
        /// percentages.
        /// </summary>
        private void ScaleHorizontal(SkinElementViewModel skinElementViewModel, int delta)
        {
            if (skinElementViewModel.HorizontalMove > 0)
            {
                skinElementViewModel.X += delta * (skinElementViewModel.HorizontalMove / 100.0);
            }

            if (skinElementViewModel.HorizontalResize > 0)
            {
                skinElementViewModel.Width += delta * (skinElementViewModel.HorizontalResize / 100.0);
            }
        }

        /// <summary>
        /// Checks run in order and a later failure overwrites an earlier message. A value below the
        /// minimum therefore reports the minimum-size message even when the element fit check also
        /// failed. A parse failure for height or width breaks out at once.
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo info = null;

            switch (propName)
            {
                case "Height":
                    if (!int.TryParse(Height, out var height))
                    {
                        info = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                        break;
                    }

                    if (!IsHeightValid(height))
                    {
                        info = new ErrorInfo { ErrorMessage = Resources.ValidationWindowStyleEditorHeight };
                    }

                    // Insertion templates need a height of at least 100, and the width case below
                    // needs at least 450. Other types need at least 16 in each direction.
                    if (_remarkTemplateType == RemarkTemplateType.Insertion)
                    {
                        if (height < 100)
                        {
                            info = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationWindowSizeHeight, 100) };
                        }
                    }
                    else
                    {
                        if (height < 16)
                        {
                            info = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationInsertionSizeHeight, 16) };
                        }
                    }

                    break;

                case "Width":
                    if (!int.TryParse(Width, out var width))
                    {
                        info = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                        break;
                    }

                    if (!IsWidthValid(width))
                    {
                        info = new ErrorInfo { ErrorMessage = Resources.ValidationWindowStyleEditorWidth };
                    }

                    if (_remarkTemplateType == RemarkTemplateType.Insertion)
                    {
                        if (width < 450)
                        {
                            info = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationWindowSizeWidth, 450) };
                        }
                    }
                    else
                    {
                        if (width < 16)
                        {
                            info = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationInsertionSizeWidth, 16) };
                        }
                    }

                    break;

                case "PercentualDisplayHeight":
                    // On a failed parse percentHeight is 0, which passes the range test, so the
                    // numeric message stands. A parsed value outside 0 to 100 gets the percent
                    // message.
                    if (!int.TryParse(PercentualDisplayHeight, out var percentHeight))
                    {
                        info = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                    }

                    if (percentHeight < 0 || percentHeight > 100)
                    {
                        info = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBePercent };
                    }

                    break;

                case "PercentualDisplayWidth":
                    if (!int.TryParse(PercentualDisplayWidth, out var percentWidth))
                    {
                        info = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                    }

                    if (percentWidth < 0 || percentWidth > 100)
                    {
                        info = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBePercent };
                    }

                    break;
            }

            // Null means the property is valid, and property names with no case here also yield
            // null.
            return info;
        }
    }
}
