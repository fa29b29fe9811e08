/*
 * Holds a text change on one element: the localized string and the text value type before the
 * change and after it. The undo manager passes lists of these to its text change and property
 * transfer commands.
 */
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;

namespace PRIRADEX.aws.SkinDesigner.UndoRedo.CustomClasses;

public class TextItem
{
    public LocalizedString OldLocalizedString;
    public LocalizedString NewLocalizedString;
    public TextValue.TextValueType OldTextValueType;
    public TextValue.TextValueType NewTextValueType;
    public SkinElementViewModel SkinElementViewModel;

    /// <summary>
    /// The arguments alternate string and type, with the old pair first and the new pair second, so
    /// that both parts of an element's text state can be restored together.
    /// </summary>
    public TextItem(SkinElementViewModel skinElementViewModel, LocalizedString oldLocalizedString, TextValue.TextValueType oldTextValueType,
        LocalizedString newLocalizedString, TextValue.TextValueType newTextValueType)
    {
        OldLocalizedString = oldLocalizedString;
        NewLocalizedString = newLocalizedString;
        OldTextValueType = oldTextValueType;
        NewTextValueType = newTextValueType;
        SkinElementViewModel = skinElementViewModel;
    }
}
