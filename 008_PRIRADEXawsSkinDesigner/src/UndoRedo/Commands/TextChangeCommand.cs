/*
 * Sets the localized string and text value type of each recorded element through one shared
 * helper. Execute passes the new pair and UnExecute the old pair.
 */
using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    /// <summary>
    /// Changes the string and its value type of label and textbox elements.
    /// </summary>
    public class TextChangeCommand : ICommandUndoRedo
    {
        /// <summary>
        /// Each item holds the element together with its old and new string and value type.
        /// </summary>
        private readonly List<TextItem> _textItems;

        public TextChangeCommand(List<TextItem> textItems)
        {
            _textItems = textItems;
        }

        public void Execute()
        {
            foreach (var textItem in _textItems)
            {
                SetText(textItem.SkinElementViewModel, textItem.NewLocalizedString, textItem.NewTextValueType);
            }
        }

        public void UnExecute()
        {
            foreach (var textItem in _textItems)
            {
                SetText(textItem.SkinElementViewModel, textItem.OldLocalizedString, textItem.OldTextValueType);
            }
        }

        private static void SetText(SkinElementViewModel skinElementViewModel, LocalizedString localizedString, TextValue.TextValueType textValueType)
        {
            // Labels and textboxes are handled in separate cases. For any other element kind no
            // case matches, so that item is skipped without error.
            switch (skinElementViewModel)
            {
                case SkinElementLabelViewModel labelViewModel:
                    labelViewModel.TextType = textValueType;
                    labelViewModel.LocalizedString = localizedString;
                    break;
                case SkinElementTextboxViewModel textboxViewModel:
                    textboxViewModel.TextType = textValueType;
                    textboxViewModel.LocalizedString = localizedString;
                    break;
            }
        }
    }
}
