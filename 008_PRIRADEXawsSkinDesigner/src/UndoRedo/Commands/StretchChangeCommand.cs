/*
 * Writes all four move and resize flags of each recorded element at once: the New values on
 * Execute and the Old values on UnExecute. A whole list of elements therefore changes in a single
 * undo step.
 */
using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    /// <summary>
    /// Changes how elements move and resize with the window.
    /// </summary>
    public class StretchChangeCommand : ICommandUndoRedo
    {
        /// <summary>
        /// Both methods write all four flags of every item, so each item needs every old and new
        /// value filled in, not only the one that changed.
        /// </summary>
        private readonly List<StretchItem> _stretchItems;

        public StretchChangeCommand(List<StretchItem> stretchItems)
        {
            _stretchItems = stretchItems;
        }

        public void Execute()
        {
            foreach (var stretchItem in _stretchItems)
            {
                stretchItem.SkinElementViewModel.VerticalMove = stretchItem.NewVerticalMove;
                stretchItem.SkinElementViewModel.VerticalResize = stretchItem.NewVerticalResize;
                stretchItem.SkinElementViewModel.HorizontalMove = stretchItem.NewHorizontalMove;
                stretchItem.SkinElementViewModel.HorizontalResize = stretchItem.NewHorizontalResize;
            }
        }

        public void UnExecute()
        {
            foreach (var stretchItem in _stretchItems)
            {
                // UnExecute sets the same four properties in the same order as Execute, only from
                // the Old values.
                stretchItem.SkinElementViewModel.VerticalMove = stretchItem.OldVerticalMove;
                stretchItem.SkinElementViewModel.VerticalResize = stretchItem.OldVerticalResize;
                stretchItem.SkinElementViewModel.HorizontalMove = stretchItem.OldHorizontalMove;
                stretchItem.SkinElementViewModel.HorizontalResize = stretchItem.OldHorizontalResize;
            }
        }
    }
}
