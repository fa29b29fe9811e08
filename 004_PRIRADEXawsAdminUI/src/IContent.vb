' Defines three kinds of OptionBase and the IContent contract that views and their container
' share. GlobalOption has no IChangeableOptions, so it only runs its action and stays enabled.
' ContentOption lets the caller set ShowInContextMenu and Enabled. ItemOption starts disabled and
' hands ItemChanged events to the given container's CheckItem.
Imports System.Drawing
Imports PRIRADEX.aws.Admin

Public Class GlobalOption
    Inherits OptionBase

    Public Sub New(title As String, image As Image, del As Action)
        MyBase.New(title, image, del, Nothing)
    End Sub

End Class

Public Class ContentOption
    Inherits OptionBase

    ''' <summary>
    ''' Enabled defaults to True, and without a sender the option never reacts to item changes.
    ''' </summary>
    Public Sub New(title As String, image As Image, showInContextMenu As Boolean, del As Action, Optional sender As IChangeableOptions = Nothing, Optional enabled As Boolean = True)
        MyBase.New(title, image, del, sender)
        Me.ShowInContextMenu = showInContextMenu
        Me.Enabled = enabled
    End Sub

End Class

Public Class ItemOption
    Inherits OptionBase

    ''' <summary>
    ''' The IChangeableOptions argument named enabled becomes the option's container. It is not a
    ''' flag.
    ''' </summary>
    Public Sub New(title As String, image As Image, del As Action, [enabled] As IChangeableOptions)
        MyBase.New(title, image, del, [enabled])
        ' Overrides the True that the base constructor set.
        Me.Enabled = False
    End Sub

End Class

''' <summary>
''' A view that frmMain shows in its content area through the ContentManager.
''' </summary>
Public Interface IContent
    Property ID As Guid
    Property ContentName As String
    ReadOnly Property Title As String
    ReadOnly Property Image As Image
    Property LoadingMessage As String
    ReadOnly Property Options As Dictionary(Of Integer, OptionBase)
    ReadOnly Property Shortcuts As Dictionary(Of Integer, ShortcutAction)
    Property ContentContainer As IContentContainer
    Property ParentContent As IContent
    ReadOnly Property SubContent As Dictionary(Of String, IContent)
    Property ShowReadOnlyInfo As Boolean

    Event PropertyChanged(sender As Object, propertyName As String)
    Event ShortcutPressed(content As IContent, args As ShortcutPressedEventArgs)
    Event ContentObsolete(content As IContent)

    Sub RefreshContent()
    Sub ControlShortcutPressed(shortcut As Shortcut)
    Sub PasteItems()
    Sub SignalShowing()
    Function AcceptsDragAndDropContent(source As IContent, content As ClipboardContext) As Boolean
End Interface
