/*
 * Holds a label element's text, text type and style. The loading constructor resolves the style
 * from the supplied collection by Id, so the view model refers to an instance from that
 * collection. The second constructor creates a new label from a given text and style.
 */
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using static PRIRADEX.aws.SkinDesigner.CustomTypes.TextValue;
using PRIRADEX.aws.SkinDesigner.Skin.Content;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels
{
    public class SkinElementLabelViewModel : SkinElementViewModel
    {
        private LocalizedString _localizedString;
        private TextValueType _textType;
        private SkinLabelStyle _style;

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

        public SkinLabelStyle Style
        {
            get => _style;
            set => FirePropertyChangedIfChanged(value != _style, () => _style = value);
        }

        public SkinElementLabelViewModel(SkinElementLabel labelElement, ObservableCollection<SkinLabelStyle> labelStyles) : base(labelElement)
        {
            TextType = labelElement.ValueType;

            // First throws InvalidOperationException when no style in labelStyles has the
            // element's style Id.
            Style = labelStyles.First(s => s.Id.Equals(labelElement.Style.Id));

            var localizedString = labelElement.Value;
            // A null Value from the element leaves LocalizedString at null, its initial value.
            if (localizedString is not null)
            {
                LocalizedString = localizedString;
            }
        }

        /// <summary>
        /// TextType is not set here, so it keeps the enum's default value.
        /// </summary>
        public SkinElementLabelViewModel(LocalizedString localizedString, SkinLabelStyle skinLabelStyle)
        {
            LocalizedString = localizedString;
            Style = skinLabelStyle;
        }
    }
}
