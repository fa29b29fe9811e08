namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    /// <summary>
    /// Position of a window, a background image or a text inside its area.
    /// </summary>
    public enum Alignment
    {
        TopLeft,
        TopCenter,
        TopRight,
        MiddleLeft,
        MiddleCenter,
        MiddleRight,
        BottomLeft,
        BottomCenter,
        BottomRight
    }

    /// <summary>
    /// How a background image fills its area.
    /// </summary>
    public enum BackgroundStretch
    {
        None,
        Fill,
        FillRepeat,
        HorizontalFill,
        HorizontalFillRepeat,
        VerticalFill,
        VerticalFillRepeat,
        Uniform,
        UniformToFill
    }

    /// <summary>
    /// The window a remark template is shown in.
    /// </summary>
    public enum RemarkTemplateType
    {
        Fullscreen,
        Insertion
    }

    /// <summary>
    /// The kinds of remarks a skin holds a design for (attribute "type" of remarkDesign).
    /// </summary>
    public enum RemarkDesignType
    {
        General,
        GeneralWarning,
        GeneralUpdate,
        GeneralResolve,
        ApplicationSpecific,
        ApplicationSpecificWarning,
        ApplicationSpecificUpdate,
        ApplicationSpecificResolve,
        ApplicationSpecificDateless
    }

    /// <summary>
    /// Content variants of a remark design (attribute "contentType" of remarkDesign).
    /// </summary>
    public enum RemarkContentType
    {
        Default,
        Information,
        Incident,
        Change,
        Alarm,
        Cancellation
    }
}
