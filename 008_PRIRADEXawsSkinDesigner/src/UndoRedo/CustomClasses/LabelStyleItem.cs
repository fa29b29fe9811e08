using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

/// <summary>
/// Holds one label element with its label style before and after a change. The undo manager passes
/// lists of these to its label style and property transfer commands.
/// </summary>
public class LabelStyleItem
{
    public SkinLabelStyle NewLabelStyle;
    public SkinLabelStyle OldLabelStyle;
    public SkinElementLabelViewModel SkinElementLabelViewModel;

    /// <summary>
    /// The parameters come in the order element, old, new, even though the fields are declared new
    /// before old.
    /// </summary>
    public LabelStyleItem(SkinElementLabelViewModel skinElementLabelViewModel, SkinLabelStyle oldLabelStyle,
        SkinLabelStyle newLabelStyle)
    {
        OldLabelStyle = oldLabelStyle;
        NewLabelStyle = newLabelStyle;
        SkinElementLabelViewModel = skinElementLabelViewModel;
    }
}
