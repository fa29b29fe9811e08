''' <summary>
''' Whether an edit dialog creates a new object, modifies a given one, or (frmMobileRemark) adds
''' a remark to a group in another way than by its own create path.
''' frmPastedRemarksEditor keeps its own nested EditMode for its two modes.
''' </summary>
Public Enum EditMode
    Create
    Modify
    Add
End Enum
