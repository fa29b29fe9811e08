/*
 * Holds one textbox element with its textbox style before and after a change. The undo manager
 * passes lists of these to its textbox style and property transfer commands.
 */
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

public class TextBoxStyleItem
{
    public SkinTextboxStyle NewTextBoxStyle;
    public SkinTextboxStyle OldTextBoxStyle;
    public SkinElementTextboxViewModel SkinElementTextBoxViewModel;

    public TextBoxStyleItem(SkinElementTextboxViewModel skinElementTextBoxViewModel, SkinTextboxStyle oldTextBoxStyle,
        SkinTextboxStyle newTextBoxStyle)
    {
        OldTextBoxStyle = oldTextBoxStyle;
        NewTextBoxStyle = newTextBoxStyle;
        SkinElementTextBoxViewModel = skinElementTextBoxViewModel;
    }
}
