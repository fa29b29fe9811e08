/*
 * Holds one element's height and width before and after a resize. The undo manager hands lists of
 * these to its resize-related commands.
 */
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

public class ResizeItem
{
    public int NewHeight;
    public int NewWidth;
    public int OldHeight;
    public int OldWidth;
    public SkinElementViewModel SkinElementViewModel;

    /// <summary>
    /// Height comes before width for both the old and the new pair.
    /// </summary>
    public ResizeItem(SkinElementViewModel skinElementViewModel, int oldHeight, int oldWidth, int newHeight,
        int newWidth)
    {
        SkinElementViewModel = skinElementViewModel;
        OldHeight = oldHeight;
        OldWidth = oldWidth;
        NewHeight = newHeight;
        NewWidth = newWidth;
    }
}
