/*
 * Wraps one font style for editing. Each setter keeps a local copy of the family, size, bold,
 * italic, underline or color value and writes the new value into the wrapped style, raising a
 * notification only when the value differs. The constructor sets FontStyle first because every
 * other setter writes into it. GetErrorMessage checks the id against the font style ids and the
 * size against a minimum of 5, and reports the color picker's errors as an error on this row.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Media;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class FontStyleEditorDataViewModel : EditorDataViewModelBase
    {
        #region Properties
        public ObservableCollection<SkinFontStyle> FontStyles { get; }
        private SkinFontStyle _fontStyle;
        public SkinFontStyle FontStyle
        {
            get => _fontStyle;
            // Null and the current instance are both ignored.
            set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _fontStyle) && value != null, () => { _fontStyle = value; }, nameof(FontStyle));
        }
        private ColorPickerViewModel _colorPickerViewModel;
        public ColorPickerViewModel ColorPickerViewModel
        {
            get => _colorPickerViewModel;
            set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _colorPickerViewModel), () =>
            {
                _colorPickerViewModel = value;
                // Each picker change re-validates this property and re-raises it as a change of
                // this row, so the owning editor sees color edits.
                _colorPickerViewModel.PropertyChanged += (sender, args) =>
                {
                    Validate(nameof(ColorPickerViewModel));
                    FirePropertyChanged(nameof(ColorPickerViewModel));
                };
            }, nameof(ColorPickerViewModel));
        }

        private string _selectedFontFamily = string.Empty;
        public string SelectedFontFamily
        {
            get => _selectedFontFamily;
            set => FirePropertyChangedIfChanged(value != _selectedFontFamily, () =>
            {
                _selectedFontFamily = value;
                FontStyle.FontFamily = value;
            }, nameof(SelectedFontFamily));
        }
        private bool _isBold;
        public bool IsBold
        {
            get => _isBold;
            // The backing fields start at their defaults, so when the constructor passes a
            // matching value, for example IsBold false, the body is skipped and the style is left
            // untouched.
            set => FirePropertyChangedIfChanged(!(value == _isBold), () =>
            {
                _isBold = value;
                FontStyle.IsBold = value;
            }, nameof(IsBold));
        }
        private bool _isItalic;
        public bool IsItalic
        {
            get => _isItalic;
            set => FirePropertyChangedIfChanged(!(value == _isItalic), () =>
            {
                _isItalic = value;
                FontStyle.IsItalic = value;
            }, nameof(IsItalic));
        }
        private bool _isUnderlined;
        public bool IsUnderlined
        {
            get => _isUnderlined;
            set => FirePropertyChangedIfChanged(!(value == _isUnderlined), () =>
            {
                _isUnderlined = value;
                FontStyle.IsUnderlined = value;
            }, nameof(IsUnderlined));
        }
        private int _fontSize;
        public int FontSize
        {
            get => _fontSize;
            set => FirePropertyChangedIfChanged(!(value == _fontSize), () =>
            {
                _fontSize = value;
                FontStyle.FontSize = value;
                // The size is validated on every change, not only when the whole tab is validated.
                Validate(nameof(FontSize));
            }, nameof(FontSize));
        }

        #endregion Properties

        #region Constructor

        public FontStyleEditorDataViewModel(SkinFontStyle fontStyle, ObservableCollection<SkinFontStyle> fontStyles) : base(fontStyle)
        {
            FontStyle = fontStyle;
            FontStyles = fontStyles;
            Id = fontStyle.Id;
            SelectedFontFamily = fontStyle.FontFamily;
            // A style whose size is 0 matches the field's default, so no change fires and the size
            // is not validated during construction.
            FontSize = fontStyle.FontSize;
            IsBold = fontStyle.IsBold;
            IsItalic = fontStyle.IsItalic;
            IsUnderlined = fontStyle.IsUnderlined;

            var colorPickerViewModel = new ColorPickerViewModel(FontStyle.Color);
            // This handler is subscribed before the picker is assigned, so the color reaches the
            // style before the setter's handler validates and notifies.
            colorPickerViewModel.PropertyChanged += (sender, args) =>
            {
                FontStyle.Color = colorPickerViewModel.Color;
            };
            ColorPickerViewModel = colorPickerViewModel;
        }

        #endregion Constructor

        #region Methods

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo error = null;
            switch (propName)
            {
                case nameof(ColorPickerViewModel):
                    if (ColorPickerViewModel.HasErrors)
                    {
                        error = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationTabHasErrors, "Font style editor") };
                    }
                    break;
                case nameof(Id):
                    // The id list holds this style's own id too.
                    error = GetIdErrorInfo(Id, FontStyles.Select(b => b.Id));

                    break;
                case nameof(FontSize):
                    // Any size below 5 fails, 0 included: 4 gives the font size message formatted
                    // with 5, while 5 passes.
                    if (FontSize == 0 || FontSize < 5)
                    {
                        error = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationFontSize, 5) };
                    }

                    break;
            }

            return error;
        }

        #endregion Methods
    }
}
