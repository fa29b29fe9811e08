/*
 * Holds one element's position before and after a move. The undo manager hands lists of these to
 * its move, move-resize and transfer commands.
 */
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

public class MoveItem
{
    public double NewX;
    public double NewY;
    public double OldX;
    public double OldY;
    public SkinElementViewModel SkinElementViewModel;

    /// <summary>
    /// Takes both old coordinates first, then both new ones.
    /// </summary>
    public MoveItem(SkinElementViewModel skinElementViewModel, double oldX, double oldY, double newX, double newY)
    {
        SkinElementViewModel = skinElementViewModel;
        OldX = oldX;
        OldY = oldY;
        NewX = newX;
        NewY = newY;
    }
}
