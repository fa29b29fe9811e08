/*
 * Edits a skin element's name, size, position and four move/resize percentages as text, keeping
 * string copies of the element's values. Each text setter stores the value and calls Validate with
 * the property's name. GetErrorMessage maps that name to a check: the element-name check, an
 * integer parse plus range and window-fit checks for the size and position values, or a 0 to 100
 * range check for the percentages. The fit checks compare the parsed text with the element's
 * current rounded values and with WindowSize. X and Y also consult the Width and Height checks
 * before they run their own bound check.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.PropertyViewModels
{
    public class PropertiesViewModelBase : EditorDataViewModelBase
    {
        private string _name;
        private string _height;
        private string _width;
        private string _x;
        private string _y;
        private string _verticalMove;
        private string _verticalResize;
        private string _horizontalMove;
        private string _horizontalResize;

        /// <summary>
        /// The bounds used by the fit checks: Height and Y are limited by EditableHeight, Width and
        /// X by Width.
        /// </summary>
        protected readonly WindowSize WindowSize;

        protected SkinEditorPageViewModel SkinEditorPageViewModel { get; }

        protected ObservableCollection<SkinElementViewModel> SkinElementViewModels { get; }

        protected RemarkTemplateType RemarkTemplateType;

        /// <summary>
        /// Stays null when the constructor gets no element, as it does for CanvasPropertyViewModel.
        /// </summary>
        public SkinElementViewModel SkinElementViewModel { get; }

        public string Name
        {
            get => _name;
            set => FirePropertyChangedIfChanged(value != _name, () =>
            {
                _name = value;
                Validate(nameof(Name));
            });
        }

        public virtual string Height
        {
            get => _height;
            set => FirePropertyChangedIfChanged(value != _height, () =>
            {
                _height = value;
                Validate(nameof(Height));
            });
        }

        public virtual string Width
        {
            get => _width;
            set => FirePropertyChangedIfChanged(value != _width, () =>
            {
                _width = value;
                Validate(nameof(Width));
            });
        }

        public string X
        {
            get => _x;
            set => FirePropertyChangedIfChanged(value != _x, () =>
            {
                _x = value;
                Validate(nameof(X));
            });
        }

        public string Y
        {
            get => _y;
            set => FirePropertyChangedIfChanged(value != _y, () =>
            {
                _y = value;
                Validate(nameof(Y));
            });
        }

        public string VerticalMove
        {
            get => _verticalMove;
            set => FirePropertyChangedIfChanged(value != _verticalMove, () =>
            {
                _verticalMove = value;
                Validate(nameof(VerticalMove));
            });
        }

        public string VerticalResize
        {
            get => _verticalResize;
            set => FirePropertyChangedIfChanged(value != _verticalResize, () =>
            {
                _verticalResize = value;
                Validate(nameof(VerticalResize));
            });
        }

        public string HorizontalMove
        {
            get => _horizontalMove;
            set => FirePropertyChangedIfChanged(value != _horizontalMove, () =>
            {
                _horizontalMove = value;
                Validate(nameof(HorizontalMove));
            });
        }

        public string HorizontalResize
        {
            get => _horizontalResize;
            set => FirePropertyChangedIfChanged(value != _horizontalResize, () =>
            {
                _horizontalResize = value;
                Validate(nameof(HorizontalResize));
            });
        }

        public PropertiesViewModelBase(SkinEditorPageViewModel skinEditorPageViewModel, SkinElementViewModel skinElementViewModel,
            ObservableCollection<SkinElementViewModel> skinElementViewModels, RemarkTemplateType remarkTemplateType, WindowSize windowSize)
        {
            SkinEditorPageViewModel = skinEditorPageViewModel;
            RemarkTemplateType = remarkTemplateType;
            WindowSize = windowSize;
            SkinElementViewModels = skinElementViewModels;

            // Without an element the constructor stops after storing the shared context. Every
            // text property then stays null.
            if (skinElementViewModel is null)
            {
                return;
            }

            SkinElementViewModel = skinElementViewModel;

            // The name and the four percentage fields are assigned directly, so they raise no
            // notification and are not validated here. Height, Width, X and Y go through their
            // setters and are validated at construction. Math.Round rounds halves to even, so 42.5
            // becomes "42" and 43.5 becomes "44".
            _name = skinElementViewModel.Name;
            Height = Math.Round(skinElementViewModel.Height).ToString();
            Width = Math.Round(skinElementViewModel.Width).ToString();
            X = Math.Round(skinElementViewModel.X).ToString();
            Y = Math.Round(skinElementViewModel.Y).ToString();

            _verticalMove = skinElementViewModel.VerticalMove.ToString();
            _verticalResize = skinElementViewModel.VerticalResize.ToString();
            _horizontalMove = skinElementViewModel.HorizontalMove.ToString();
            _horizontalResize = skinElementViewModel.HorizontalResize.ToString();
        }

        /// <summary>
        /// Re-reads every value through the setters. Only values that differ from the current text
        /// raise a notification and are revalidated. This needs SkinElementViewModel to be set.
        /// </summary>
        public virtual void RefreshViewModel()
        {
            Name = SkinElementViewModel.Name;
            Height = Math.Round(SkinElementViewModel.Height).ToString();
            Width = Math.Round(SkinElementViewModel.Width).ToString();
            // X and Y are rounded here too, as validation parses the text as an integer.
            X = Math.Round(SkinElementViewModel.X).ToString();
            Y = Math.Round(SkinElementViewModel.Y).ToString();
            HorizontalMove = SkinElementViewModel.HorizontalMove.ToString();
            HorizontalResize = SkinElementViewModel.HorizontalResize.ToString();
            VerticalMove = SkinElementViewModel.VerticalMove.ToString();
            VerticalResize = SkinElementViewModel.VerticalResize.ToString();
        }
        
        /// <summary>
        /// A non-integer text returns the numeric error at once. Otherwise the later checks
        /// overwrite each other, so the last failing check wins. Example: Y of 300.4 rounds to 300,
        /// and a Height of "200" gives 500, which is above an EditableHeight of 480, so the result
        /// is the exceeds-maximum error.
        /// </summary>
        protected virtual ErrorInfo IsHeightValid(WindowSize windowSize, SkinElementViewModel skinElementViewModel)
        {
            ErrorInfo errorInfo = null;
            if (!int.TryParse(Height, out var height))
            {
                errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                return errorInfo;
            }

            if (height < 1)
            {
                errorInfo = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationValueBelowMinimum, 1) };
            }

            // The bound uses the element's stored Y, not the text currently in the Y box.
            if (Math.Round(skinElementViewModel.Y) + height > WindowSize.EditableHeight)
            {
                errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueExceedsMaximum };
            }

            return errorInfo;
        }

        /// <summary>
        /// Mirrors IsHeightValid against windowSize.Width. Example: X of 700 and a Width of "150"
        /// give 850, which is above a width of 800, so the result is the exceeds-maximum error.
        /// </summary>
        protected virtual ErrorInfo IsWidthValid(WindowSize windowSize, SkinElementViewModel skinElementViewModel)
        {
            ErrorInfo errorInfo = null;
            if (!int.TryParse(Width, out var width))
            {
                errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                return errorInfo;
            }

            if (width < 1)
            {
                errorInfo = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationValueBelowMinimum, 1) };
            }

            if (Math.Round(skinElementViewModel.X) + width > windowSize.Width)
            {
                errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueExceedsMaximum };
            }

            return errorInfo;
        }

        protected ErrorInfo IsXValid(WindowSize windowSize, SkinElementViewModel skinElementViewModel)
        {
            ErrorInfo errorInfo = null;
            if (!int.TryParse(X, out var x))
            {
                errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                return errorInfo;
            }

            if (x < 0)
            {
                errorInfo = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationValueBelowMinimum, 0) };
            }

            // The Width check is run again on the current Width text. If it fails, the fit test is
            // skipped, so X reports only its own parse or minimum problem.
            if (GetErrorMessage(nameof(Width)) is not null)
            {
                return errorInfo;
            }

            // The fit test uses the element's rounded Width, not the Width text. Example: x of 650
            // plus a width of 200 gives 850, which is above 800, so the result is the
            // exceeds-maximum error.
            if (x + Math.Round(skinElementViewModel.Width) > windowSize.Width)
            {
                errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueExceedsMaximum };
            }

            return errorInfo;
        }

        protected ErrorInfo IsYValid(WindowSize windowSize, SkinElementViewModel skinElementViewModel)
        {
            ErrorInfo errorInfo = null;
            if (!int.TryParse(Y, out var y))
            {
                errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                return errorInfo;
            }

            if (y < 0)
            {
                errorInfo = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationValueBelowMinimum, 0) };
            }

            // As with X, a failing Height check leaves only Y's own parse or minimum result.
            if (GetErrorMessage(nameof(Height)) is not null)
            {
                return errorInfo;
            }

            if (y > WindowSize.EditableHeight || y + Math.Round(skinElementViewModel.Height) > WindowSize.EditableHeight)
            {
                errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueExceedsMaximum };
            }

            return errorInfo;
        }

        /// <summary>
        /// Accepts whole numbers from 0 to 100 inclusive. "101" and "-1" get the percent error, and
        /// "abc" gets the numeric error.
        /// </summary>
        protected ErrorInfo IsPercentValueValid(string property)
        {
            ErrorInfo errorInfo = null;
            if (!int.TryParse(property, out var value))
            {
                errorInfo = new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBeNumeric };
                return errorInfo;
            }

            errorInfo = value < 0 || value > 100 ? new ErrorInfo { ErrorMessage = Resources.ValidationValueMustBePercent } : null;

            return errorInfo;
        }

        /// <summary>
        /// Names not listed here yield null, meaning no error. Height and Width go through virtual
        /// methods, so derived view models can replace their rules.
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;
            switch (propName)
            {
                case nameof(Name):
                    errorInfo = GetNameErrorInfo(Name);
                    break;
                case nameof(Height):
                    errorInfo = IsHeightValid(WindowSize, SkinElementViewModel);
                    break;
                case nameof(Width):
                    errorInfo = IsWidthValid(WindowSize, SkinElementViewModel);
                    break;
                case nameof(X):
                    errorInfo = IsXValid(WindowSize, SkinElementViewModel);
                    break;
                case nameof(Y):
                    errorInfo = IsYValid(WindowSize, SkinElementViewModel);
                    break;
                case nameof(VerticalMove):
                    errorInfo = IsPercentValueValid(VerticalMove);
                    break;
                case nameof(VerticalResize):
                    errorInfo = IsPercentValueValid(VerticalResize);
                    break;
                case nameof(HorizontalMove):
                    errorInfo = IsPercentValueValid(HorizontalMove);
                    break;
                case nameof(HorizontalResize):
                    errorInfo = IsPercentValueValid(HorizontalResize);
                    break;
            }

            return errorInfo;
        }

        /// <summary>
        /// Validates the given name against the names of the other elements
        /// </summary>
        /// <param name="name">Name to validate</param>
        private ErrorInfo GetNameErrorInfo(string name)
        {
            // Names equal to the edited element's stored Name are left out, so the element is not
            // compared against itself. Any other element sharing that same name is dropped too.
            // The candidate name is then appended once before GetIdErrorInfo checks the list.
            var usedIdList = SkinElementViewModels
                .Where(skinElementViewModel => skinElementViewModel.Name != SkinElementViewModel.Name)
                .Select(skinElementViewModel => skinElementViewModel.Name)
                .Concat(new[] { name });

            return GetIdErrorInfo(name, usedIdList);
        }
    }
}
