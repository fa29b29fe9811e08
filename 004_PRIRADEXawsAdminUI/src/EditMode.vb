''' <summary>
''' Whether an edit dialog creates a new object or modifies a given one.
''' frmPastedRemarksEditor keeps its own nested EditMode for its two modes.
''' </summary>
Public Enum EditMode
    Create
    Modify
    Add
End Enum
