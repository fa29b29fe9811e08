/*
 * Edits one label style by mirroring its font style, text alignment, line-break and
 * overflow-tooltip settings; each setter stores the value and writes it straight into the wrapped
 * SkinLabelStyle. The only validation checks the Id against the Ids of the shared label style
 * collection.
 */
using System.Collections.ObjectModel;

using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class LabelStyleEditorDataViewModel : EditorDataViewModelBase
    {
        private SkinLabelStyle _labelStyle;

        private Alignment _selectedTextAlignment;

        private SkinFontStyle _selectedFontStyle;

        private bool _showLineBreaks;

        private bool _showOverflowTooltip;

        public LabelStyleEditorDataViewModel(SkinLabelStyle labelStyle, ObservableCollection<SkinLabelStyle> labelStyles) : base(labelStyle)
        {
            // Assigned first because the setters below write into LabelStyle.
            LabelStyle = labelStyle;
            LabelStyles = labelStyles;

            Id = labelStyle.Id;
            // Copying the model's values goes through the setters, which write the same values
            // back into the model.
            SelectedFontStyle = labelStyle.FontStyle;
            SelectedTextAlignment = labelStyle.TextAlignment;
            ShowLineBreaks = labelStyle.ShowLineBreaks;
            ShowOverflowTooltip = labelStyle.ShowOverflowTooltip;
        }

        public ObservableCollection<SkinLabelStyle> LabelStyles { get; }

        public SkinLabelStyle LabelStyle
        {
            get => _labelStyle;
            set => FirePropertyChangedIfChanged(value != _labelStyle, () => _labelStyle = value);
        }

        public Alignment SelectedTextAlignment
        {
            get => _selectedTextAlignment;
            set => FirePropertyChangedIfChanged(value != _selectedTextAlignment, () =>
            {
                _selectedTextAlignment = value;
                LabelStyle.TextAlignment = value;
            });
        }

        public SkinFontStyle SelectedFontStyle
        {
            get => _selectedFontStyle;
            set => FirePropertyChangedIfChanged(value != _selectedFontStyle, () =>
            {
                _selectedFontStyle = value;
                LabelStyle.FontStyle = value;
            });
        }

        public bool ShowLineBreaks
        {
            get => _showLineBreaks;
            set => FirePropertyChangedIfChanged(value != _showLineBreaks, () =>
            {
                _showLineBreaks = value;
                LabelStyle.ShowLineBreaks = value;
            });
        }

        public bool ShowOverflowTooltip
        {
            get => _showOverflowTooltip;
            set => FirePropertyChangedIfChanged(value != _showOverflowTooltip, () =>
            {
                _showOverflowTooltip = value;
                LabelStyle.ShowOverflowTooltip = value;
            });
        }

        protected override ErrorInfo? GetErrorMessage(string propName)
        {
            ErrorInfo? errorInfo = null;
            // Only Id is validated; for every other property name no error is returned.
            if (propName == nameof(Id))
            {
                // Passes the Id and every label style's Id from the shared collection to
                // GetIdErrorInfo.
                errorInfo = GetIdErrorInfo(Id, LabelStyles.Select(b => b.Id));
            }

            return errorInfo;
        }
    }
}
