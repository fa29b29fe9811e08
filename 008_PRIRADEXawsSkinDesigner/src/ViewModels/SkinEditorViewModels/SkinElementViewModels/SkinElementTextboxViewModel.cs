/*
 * Holds a textbox element's text, text type and style, mirroring the label view model. The loading
 * constructor resolves the style from the supplied collection by Id. The constructor for a new
 * textbox sets TextType to Dynamic explicitly.
 */
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using static PRIRADEX.aws.SkinDesigner.CustomTypes.TextValue;
using PRIRADEX.aws.SkinDesigner.Skin.Content;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels
{
    public class SkinElementTextboxViewModel : SkinElementViewModel
    {
        private LocalizedString _localizedString;
        private TextValueType _textType;
        private SkinTextboxStyle _style;

        public LocalizedString LocalizedString
        {
            get => _localizedString;
            set => FirePropertyChangedIfChanged(value != _localizedString, () => _localizedString = value);
        }

        public TextValueType TextType
        {
            get => _textType;
            set => FirePropertyChangedIfChanged(value != _textType, () => _textType = value);
        }

        public SkinTextboxStyle Style
        {
            get => _style;
            set => FirePropertyChangedIfChanged(value != _style, () => _style = value);
        }

        public SkinElementTextboxViewModel(SkinElementTextbox textboxElement, ObservableCollection<SkinTextboxStyle> textBoxStyles) : base(textboxElement)
        {
            TextType = textboxElement.ValueType;

            // First throws InvalidOperationException when textBoxStyles has no style with the
            // element's style Id.
            Style = textBoxStyles.First(s => s.Id.Equals(textboxElement.Style.Id));

            // A null Value leaves LocalizedString null. No notification is raised for it.
            var localizedString = textboxElement.Value;
            if (localizedString is not null)
            {
                LocalizedString = localizedString;
            }
        }

        public SkinElementTextboxViewModel(LocalizedString localizedString, SkinTextboxStyle skinTextboxStyle)
        {
            LocalizedString = localizedString;
            Style = skinTextboxStyle;
            // A newly created textbox always starts with Dynamic text, unlike a new label.
            TextType = TextValueType.Dynamic;
        }
    }
}
