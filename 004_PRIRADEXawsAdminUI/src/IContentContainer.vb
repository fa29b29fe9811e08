Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' The window that hosts the content views (frmMain).
''' </summary>
Public Interface IContentContainer
    ReadOnly Property Clipboard As Clipboard(Of ClipboardContext)
    ReadOnly Property Form As Form
    ReadOnly Property IsRefreshPending As Boolean

    Sub ContentShown(content As IContent)
    Sub ContentClosed(content As IContent)
    Sub ContentRequest(id As Guid)
    Function ShowQuestionDialog(message As String, Optional field1 As String = Nothing) As DialogResult

    Sub AddRemarkGroup(remarkGroup As RemarkGroup)
    Sub EditRemarkGroup(remarkGroup As RemarkGroup)
    Sub AddMobileRemarkGroup(remarkGroup As MobileRemarkGroup)
    Sub EditMobileRemarkGroup(remarkGroup As MobileRemarkGroup)
    Sub AddCategoryGroup(remarkGroup As MobileRemarkGroup, categoryGroup As CategoryGroup)
    Sub RefreshCategoryGroup(categoryGroup As CategoryGroup)
End Interface

''' <summary>
''' A content view whose options are enabled or disabled by the item that is selected in it.
''' </summary>
Public Interface IChangeableOptions
    Event ItemChanged(item As Object)
    Sub CheckItem([option] As OptionBase, item As Object)
End Interface

''' <summary>
''' What the items on the program's clipboard are.
''' </summary>
Public Enum ClipboardContext
    None
    Remarks
    MobileRemarks
    StandaloneRemarks
    Warnings
    StatusUpdates
    MobileStatusUpdates
    RemarkTemplateListEntity
    CategoryListEntity
End Enum

''' <summary>
''' The program's clipboard, one for the main window, shared by the content views and editors.
''' </summary>
Public Class ClipboardManager
    Inherits Clipboard(Of ClipboardContext)
End Class

''' <summary>
''' The key combinations that frmMain passes to the current content view.
''' </summary>
Public Enum Shortcut
    None
    [New]
    Search
    Refresh
End Enum
