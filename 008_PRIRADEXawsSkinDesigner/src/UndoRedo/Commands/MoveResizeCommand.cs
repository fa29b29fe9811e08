/*
 * Combines a move and a resize into one undo step by wrapping the two item lists in short-lived
 * MoveCommand and ResizeCommand objects on each call; both lists are kept by reference and reused
 * for every redo and undo.
 */
using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    public class MoveResizeCommand: ICommandUndoRedo
    {
        private readonly List<ResizeItem> _itemsToResize;
        private readonly List<MoveItem> _itemsToMove;

        public MoveResizeCommand(List<MoveItem> itemsToMove, List<ResizeItem> itemsToResize)
        {
            _itemsToMove = itemsToMove;
            _itemsToResize = itemsToResize;
        }


        public void Execute()
        {
            new MoveCommand(_itemsToMove).Execute();
            new ResizeCommand(_itemsToResize).Execute();
        }

        /// <summary>
        /// Undo runs in the same move-then-resize order as Execute, not in reverse.
        /// </summary>
        public void UnExecute()
        {
            new MoveCommand(_itemsToMove).UnExecute();
            new ResizeCommand(_itemsToResize).UnExecute();
        }
    }
}
