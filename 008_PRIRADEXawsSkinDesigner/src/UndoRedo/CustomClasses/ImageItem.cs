/*
 * Holds one image element together with the image view models it had before and after a change.
 * The undo manager passes lists of these to its image change and property transfer commands.
 */
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

public class ImageItem
{
    public SkinElementImageViewModel SkinElementImageViewModel;
    public ImageViewModel OldImageViewModel;

    public ImageViewModel NewImageViewModel;

    public ImageItem(SkinElementImageViewModel skinElementImageViewModel, ImageViewModel oldImageViewModel,
        ImageViewModel newImageViewModel)
    {
        SkinElementImageViewModel = skinElementImageViewModel;
        OldImageViewModel = oldImageViewModel;
        NewImageViewModel = newImageViewModel;
    }
}
