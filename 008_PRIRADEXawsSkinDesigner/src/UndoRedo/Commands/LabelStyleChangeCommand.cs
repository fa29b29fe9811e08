/*
 * Sets or restores the Style of each label view model from the old and new pairs recorded in
 * LabelStyleItem entries; Execute applies every NewLabelStyle and UnExecute every OldLabelStyle.
 */
using System.Collections.Generic;
using System.Windows;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    public class LabelStyleChangeCommand : ICommandUndoRedo
    {
        private readonly List<LabelStyleItem> _labelStyleItems;

        public LabelStyleChangeCommand( List<LabelStyleItem> labelStyleItems)
        {
            _labelStyleItems = labelStyleItems;
        }
        
        public void Execute()
        {
            foreach (var labelStyleItem in _labelStyleItems)
            {
                labelStyleItem.SkinElementLabelViewModel.Style = labelStyleItem.NewLabelStyle;
            }
        }

        /// <summary>
        /// Reads only the stored old values, so undo does not depend on what Style holds at that
        /// moment; an empty list makes both methods do nothing.
        /// </summary>
        public void UnExecute()
        {
            foreach (var labelStyleItem in _labelStyleItems)
            {
                labelStyleItem.SkinElementLabelViewModel.Style = labelStyleItem.OldLabelStyle;
            }
        }
    }
}
