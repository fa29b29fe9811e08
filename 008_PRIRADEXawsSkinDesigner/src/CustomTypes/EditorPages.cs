namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    /// <summary>
    /// Resource ids of the tab headers of editors that have no id of their own.
    /// </summary>
    public enum EditorPages
    {
        TabHeaderFontStyles,
        TabHeaderButton,
        TreeViewImageEditor
    }
}
