/*
 * Holds one element's four stretch settings as they were before a change and as they are after it:
 * vertical move, vertical resize, horizontal move and horizontal resize. The undo manager passes
 * lists of these to its stretch change and property transfer commands.
 */
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

public class StretchItem
{
    public int NewHorizontalMove;
    public int NewHorizontalResize;
    public int NewVerticalMove;
    public int NewVerticalResize;
    public int OldHorizontalMove;
    public int OldHorizontalResize;
    public int OldVerticalMove;
    public int OldVerticalResize;
    public SkinElementViewModel SkinElementViewModel;

    /// <summary>
    /// All four old values come first, then all four new ones, each group in the order vertical
    /// move, vertical resize, horizontal move, horizontal resize; swapping two arguments of the
    /// same int type would compile without error.
    /// </summary>
    public StretchItem(SkinElementViewModel skinElementViewModel, int oldVerticalMove, int oldVerticalResize,
        int oldHorizontalMove, int oldHorizontalResize, int newVerticalMove, int newVerticalResize,
        int newHorizontalMove, int newHorizontalResize)
    {
        SkinElementViewModel = skinElementViewModel;

        OldVerticalMove = oldVerticalMove;
        NewVerticalMove = newVerticalMove;

        OldVerticalResize = oldVerticalResize;
        NewVerticalResize = newVerticalResize;

        OldHorizontalMove = oldHorizontalMove;
        NewHorizontalMove = newHorizontalMove;

        OldHorizontalResize = oldHorizontalResize;
        NewHorizontalResize = newHorizontalResize;

    }
}
