/*
 * Moves every recorded element to its new X and Y on Execute and back to its old position on
 * UnExecute, so moving several elements at once is one undo step.
 */
using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    public class MoveCommand : ICommandUndoRedo
    {
        /// <summary>
        /// Each item holds an element with its old and new coordinates. The list is the caller's
        /// own, so changing it later changes what undo and redo replay.
        /// </summary>
        private readonly List<MoveItem> _itemsToMove;

        public MoveCommand(List<MoveItem> itemsToMove)
        {
            _itemsToMove = itemsToMove;
        }

        public void Execute()
        {
            foreach (var moveItem in _itemsToMove)
            {
                moveItem.SkinElementViewModel.X = moveItem.NewX;
                moveItem.SkinElementViewModel.Y = moveItem.NewY;
            }
        }

        public void UnExecute()
        {
            foreach (var moveItem in _itemsToMove)
            {
                moveItem.SkinElementViewModel.X = moveItem.OldX;
                moveItem.SkinElementViewModel.Y = moveItem.OldY;
            }
        }
    }
}
