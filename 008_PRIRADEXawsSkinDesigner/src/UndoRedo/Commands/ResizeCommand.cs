/*
 * Applies or reverts element sizes from ResizeItem records, each holding a SkinElementViewModel
 * with its old and new Height and Width.
 */
using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    public class ResizeCommand : ICommandUndoRedo
    {
        private readonly List<ResizeItem> _itemsToResize;

        public ResizeCommand(List<ResizeItem> itemsToResize)
        {
            _itemsToResize = itemsToResize;
        }
        
        public void Execute()
        {
            // Items are handled in list order, Height before Width, and both values come from the
            // record, so running Execute twice leaves the same result as running it once.
            foreach (var resizeItem in _itemsToResize)
            {
                resizeItem.SkinElementViewModel.Height = resizeItem.NewHeight;
                resizeItem.SkinElementViewModel.Width = resizeItem.NewWidth;
            }
        }

        public void UnExecute()
        {
            foreach (var resizeItem in _itemsToResize)
            {
                resizeItem.SkinElementViewModel.Height = resizeItem.OldHeight;
                resizeItem.SkinElementViewModel.Width = resizeItem.OldWidth;
            }
        }
    }
}
