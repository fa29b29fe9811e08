/*
 * Switches the style of each recorded textbox element to its new style on Execute and back to its
 * old style on UnExecute, so the whole list is one undo step.
 */
using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    public class TextBoxStyleChangeCommand : ICommandUndoRedo
    {
        /// <summary>
        /// Each item holds a textbox element and both of its styles; the list itself is kept by
        /// reference.
        /// </summary>
        private readonly List<TextBoxStyleItem> _textBoxStyleItems;

        public TextBoxStyleChangeCommand(List<TextBoxStyleItem> textBoxStyleItems)
        {
            _textBoxStyleItems = textBoxStyleItems;
        }

        public void Execute()
        {
            foreach (var textBoxStyleItem in _textBoxStyleItems)
            {
                textBoxStyleItem.SkinElementTextBoxViewModel.Style = textBoxStyleItem.NewTextBoxStyle;
            }
        }

        public void UnExecute()
        {
            foreach (var textBoxStyleItem in _textBoxStyleItems)
            {
                textBoxStyleItem.SkinElementTextBoxViewModel.Style = textBoxStyleItem.OldTextBoxStyle;
            }
        }
    }
}
