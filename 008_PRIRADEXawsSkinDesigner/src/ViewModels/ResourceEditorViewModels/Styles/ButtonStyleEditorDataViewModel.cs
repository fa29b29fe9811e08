/*
 * Wraps one button style for editing. The font, background image and background color setters
 * write their values straight into the wrapped style and raise change notifications that the
 * owning editor listens to. The constructor must set ButtonStyle before BackgroundImage and Font,
 * because both setters write into it. It must also set Images before BackgroundImage, which looks
 * up the "None" entry there. GetErrorMessage reports errors by property name: the id is checked
 * against the button style ids, and the color picker's own errors show up as an error on this row.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Media;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class ButtonStyleEditorDataViewModel : EditorDataViewModelBase, ICloneable
    {
        #region Properties
        public ObservableCollection<SkinButtonStyle> ButtonStyles { get; }
        public ObservableCollection<SkinFontStyle> FontStyles { get; }

        public ObservableCollection<ImageViewModel> Images { get; }
        

        private SkinButtonStyle _buttonStyle;
        public SkinButtonStyle ButtonStyle
        {
            get => _buttonStyle;
            set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _buttonStyle), () => { _buttonStyle = value; }, nameof(ButtonStyle));
        }

        private ColorPickerViewModel _backgroundColorPickerViewModel;
        public ColorPickerViewModel BackgroundColorPickerViewModel
        {
            get => _backgroundColorPickerViewModel;
            set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _backgroundColorPickerViewModel), () =>
            {
                _backgroundColorPickerViewModel = value;
                // Each picker change re-validates this property and re-raises it as a change of
                // this row, so the owning editor sees color edits as row changes.
                _backgroundColorPickerViewModel.PropertyChanged += (sender, args) =>
                {
                    Validate(nameof(BackgroundColorPickerViewModel));
                    FirePropertyChanged(nameof(BackgroundColorPickerViewModel));
                };
            }, nameof(BackgroundColorPickerViewModel));
        }

        private SkinFontStyle _font;
        public SkinFontStyle Font
        {
            get => _font;
            set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _font), () =>
            {
                _font = value;
                // Writes through to the wrapped style, so ButtonStyle must already be set when
                // this runs.
                ButtonStyle.FontStyle = value;
            }, nameof(Font));
        }

        private ImageViewModel _backgroundImage;

        public ImageViewModel BackgroundImage
        {
            get => _backgroundImage;
            // A null value skips the setter body, which leaves the previous image in place.
            set => FirePropertyChangedIfChanged(!ReferenceEquals(_backgroundImage, value) && value != null, () =>
            {
                _backgroundImage = value; 
                // A "None" value is replaced by the "None" entry held in Images, so the style
                // references that listed instance even when the value is a different object with
                // the same key; any other image is stored as given.
                ButtonStyle.BackgroundImage = value.Key.Equals("None") ? Images.First(i => i.Key.Equals("None")) : value;
            }, nameof(BackgroundImage));
        }

        #endregion Properties

        #region Constructor

        public ButtonStyleEditorDataViewModel(SkinButtonStyle skinButtonStyle, ObservableCollection<SkinButtonStyle> buttonStyles, ObservableCollection<SkinFontStyle> fontStyles, ObservableCollection<ImageViewModel> images) : base(skinButtonStyle)
        {
            FontStyles = fontStyles;
            Images = images;
            ButtonStyles = buttonStyles;
            ButtonStyle = skinButtonStyle;
            Id = skinButtonStyle.Id;
            // A style with no image falls back to the "None" entry; First throws if Images has no
            // such entry.
            BackgroundImage = skinButtonStyle.BackgroundImage ?? Images.First(i => i.Key.Equals("None"));
            // Picks the FontStyles instance with the same id, so the row and the style share the
            // listed object; First throws if no id matches.
            Font = FontStyles.First(k => k.Id.Equals(skinButtonStyle.FontStyle.Id));

            var backgroundColorPickerViewModel = new ColorPickerViewModel(ButtonStyle.BackgroundColor);
            // This handler is subscribed before the picker is assigned, so on each change the
            // color is copied into the style before the setter's handler validates and notifies.
            backgroundColorPickerViewModel.PropertyChanged += (sender, args) =>
            {
                ButtonStyle.BackgroundColor = backgroundColorPickerViewModel.Color;
            };
            BackgroundColorPickerViewModel = backgroundColorPickerViewModel;
        }

        #endregion Constructor

        #region Methods

        /// <summary>
        /// Returns null for valid values and for every property name other than the two handled
        /// here.
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo error = null;
            switch (propName)
            {
                case nameof(BackgroundColorPickerViewModel):
                    if (BackgroundColorPickerViewModel.HasErrors)
                    {
                        error = new ErrorInfo { ErrorMessage = string.Format(Resources.ValidationTabHasErrors, "Button style editor") };
                    }
                    break;
                case nameof(Id):
                    // The id list includes this style's own id; how matches are counted is left to
                    // GetIdErrorInfo.
                    error = GetIdErrorInfo(Id, ButtonStyles.Select(b => b.Id));

                    break;
            }

            return error;
        }

        public object Clone()
        {
            // This is a shallow copy, so the clone shares the wrapped style, the three collections
            // and the color picker with this instance.
            return MemberwiseClone();
        }

        #endregion Methods
    }
}
