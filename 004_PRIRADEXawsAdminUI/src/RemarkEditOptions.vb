''' <summary>
''' Flags a caller hands to the remark editors (frmRemark, frmMobileRemark) to say in which
''' context the remark is edited.
''' </summary>
<Flags>
Public Enum RemarkEditOptions
    None = 0
    ''' <summary>The editor opens with the resolve part active.</summary>
    DoResolving = 1
    ''' <summary>The remark is edited to be resolved (RemarkList resolve option).</summary>
    IsResolve = 2
    ''' <summary>One of a pasted set, edited before it is saved (frmPastedRemarksEditor).</summary>
    IsPastedRemarkEdit = 4
    ''' <summary>The remark is created from a template.</summary>
    IsCreatingFromTemplate = 8
    ''' <summary>The remark is the content of a template (uclRemarkTemplateEditor).</summary>
    IsTemplateEdit = 16
    ''' <summary>Saving asks first when an active remark with the same external id exists.</summary>
    RequiresConfirmationIfActiveRemarkWithSameExternalIdExists = 32
    ''' <summary>Saving asks first when an active remark with the same origin exists.</summary>
    RequiresConfirmationIfActiveRemarkWithSameOriginExists = 64
End Enum
