' Serves as the base for views hosted in an IContentContainer. It holds each view's title, image,
' loading message and read-only flag, plus the options and shortcuts its managers register. The
' container calls SignalShowing, which builds and sizes the view on first use, raises Showing and
' reports ContentShown. When the view loses its Parent it raises Closing and reports
' ContentClosed. A shortcut passed to ControlShortcutPressed comes back through this class's own
' ShortcutPressed handler, which runs the matching actions. ContentContainer must be set before
' the view is shown or detached.
Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.BusinessObjects
Imports System.Collections

''' <summary>
''' This class is used as the base class for all the views that are shown in the contentcontainer
''' </summary>
''' <remarks></remarks>
Class ContentBase
    Implements IContent


#Region "Properties"


    Friend Event Closing()
    Friend Event Showing()
    Friend Event Refreshing()
    Friend Event PropertyChanged(sender As Object, propertyName As String) Implements IContent.PropertyChanged
    Friend Event ShortcutPressed(content As IContent, args As ShortcutPressedEventArgs) Implements IContent.ShortcutPressed
    Friend Event ContentObsolete(content As IContent) Implements IContent.ContentObsolete

    Private _id As Guid
    Private _title As String
    Private _image As Image
    Private _loadingMessage As String
    ''' <summary>
    ''' Derived views can swap this or the shortcut manager through the protected properties, and
    ''' Options and Shortcuts read whichever manager is current.
    ''' </summary>
    Private _optionsManager As New OptionsManager
    Private _shortcutManager As New ShortcutManager
    Private _contentContainer As IContentContainer
    Private _showReadOnlyInfo As Boolean = False
    Private _hasInitializedOnce As Boolean = False 'De-activates the designer

    Friend Property ID As Guid Implements IContent.ID
        Get
            Return _id
        End Get
        Set(Value As Guid)
            _id = Value
        End Set
    End Property

    Friend Property ContentName As String Implements IContent.ContentName

    Friend ReadOnly Property Title As String Implements IContent.Title
        Get
            Return _title
        End Get
    End Property

    Friend ReadOnly Property Image As Image Implements IContent.Image
        Get
            Return _image
        End Get
    End Property

    Friend Property LoadingMessage As String Implements IContent.LoadingMessage
        Get
            Return _loadingMessage
        End Get
        Set(Value As String)
            ' VB's string <> treats Nothing and "" as equal, so switching between them raises no
            ' PropertyChanged.
            If _loadingMessage <> Value Then
                _loadingMessage = Value
                RaiseEvent PropertyChanged(Me, "LoadingMessage")
            End If
        End Set
    End Property

    Friend ReadOnly Property Options As Dictionary(Of Integer, OptionBase) Implements IContent.Options
        Get
            ' GetOptions returns the manager's own dictionary, so callers see later registrations
            ' and their edits reach the manager.
            Return _optionsManager.GetOptions()
        End Get
    End Property

    Protected Property OptionsManager As OptionsManager
        Get
            Return _optionsManager
        End Get
        Set(Value As OptionsManager)
            _optionsManager = Value
        End Set
    End Property

    Friend ReadOnly Property Shortcuts As Dictionary(Of Integer, ShortcutAction) Implements IContent.Shortcuts
        Get
            Return _shortcutManager.GetShortcuts()
        End Get
    End Property

    Protected Property ShortcutManager As ShortcutManager
        Get
            Return _shortcutManager
        End Get
        Set(Value As ShortcutManager)
            _shortcutManager = Value
        End Set
    End Property

    Friend Property ContentContainer As IContentContainer Implements IContent.ContentContainer
        Get
            Return _contentContainer
        End Get
        Set(Value As IContentContainer)
            _contentContainer = Value
        End Set
    End Property

    Friend Property ParentContent As IContent Implements IContent.ParentContent
    ''' <summary>
    ''' Created once per instance; only the reference is read-only, and anyone holding it can add or
    ''' remove entries.
    ''' </summary>
    Friend ReadOnly Property SubContent As Dictionary(Of String, IContent) = New Dictionary(Of String, IContent) Implements IContent.SubContent

    Friend Property ShowReadOnlyInfo As Boolean Implements IContent.ShowReadOnlyInfo
        Get
            Return _showReadOnlyInfo
        End Get
        Set(Value As Boolean)
            If _showReadOnlyInfo <> Value Then
                _showReadOnlyInfo = Value
                RaiseEvent PropertyChanged(Me, "ShowReadOnlyInfo")
            End If
        End Set
    End Property

#End Region

#Region "Init"

    Friend Sub New()
        ' Gives a placeholder title of "Empty" and the Dummy resource image.
        MyClass.New("Empty", My.Resources.Dummy)
    End Sub

    Friend Sub New(title As String, image As Image)
        MyBase.New()
        _title = title
        _image = image
    End Sub

    ''' <summary>
    ''' Builds the view and sizes it only on the first SignalShowing. The view must already have a
    ''' Parent, because CalcAvailableSize reads the parent's client size. Dock Fill is set after the
    ''' explicit size.
    ''' </summary>
    Private Sub InitializeOnce()
        If Not _hasInitializedOnce Then
            InitializeComponent()
            _hasInitializedOnce = True
            Me.Size = CalcAvailableSize(Me.Parent)
            Me.Dock = DockStyle.Fill
        End If
    End Sub

#End Region

#Region "Title"

    Protected Sub SetTitle(ByVal value As String)
        ' Listeners hear of a title change only when the value differs, while SetImage below
        ' notifies on every call.
        If _title <> value Then
            _title = value
            RaiseEvent PropertyChanged(Me, "Title")
        End If
    End Sub

    Protected Sub SetImage(ByVal value As Image)
        _image = value
        RaiseEvent PropertyChanged(Me, "Image")
    End Sub

#End Region

#Region "Cleanup"

    Private Sub ContentBase_ParentChanged(sender As Object, e As System.EventArgs) Handles MyBase.ParentChanged
        If Not DesignMode Then
            'A ContentBase is only removed when it's no longer needed
            If Me.Parent Is Nothing Then
                ' Listeners get Closing before the container is told, so they can still reach it.
                RaiseEvent Closing()
                ' ContentContainer must be set here, or detaching the view throws
                ' NullReferenceException.
                ContentContainer.ContentClosed(Me)
            End If
        End If
    End Sub

#End Region

#Region "Refresh"

    Private Sub RefreshContent() Implements IContent.RefreshContent
        RaiseEvent Refreshing()
    End Sub


#End Region

#Region "Showing"

    Protected Sub SignalContentObsolete()
        RaiseEvent ContentObsolete(Me)
    End Sub

#End Region

#Region "Shortcuts"

    ''' <summary>
    ''' Wraps the key in event args; this class handles its own ShortcutPressed event in
    ''' ContentBase_ShortcutPressed.
    ''' </summary>
    Private Sub ControlShortcutPressed(shortcut As Shortcut) Implements IContent.ControlShortcutPressed
        RaiseEvent ShortcutPressed(Me, New ShortcutPressedEventArgs(shortcut))
    End Sub


#End Region

#Region "Size"

    ''' <summary>
    ''' Subtracts this view's margin and the parent's padding from the parent's client area.
    ''' Example: client 800x600, Margin 3 on each side (Horizontal 6, Vertical 6), parent Padding 5
    ''' on each side (Horizontal 10, Vertical 10) gives 784x584.
    ''' </summary>
    Private Function CalcAvailableSize(parentControl As Control) As Size
        Return New Size(parentControl.ClientSize.Width - Me.Margin.Horizontal - parentControl.Padding.Horizontal,
                         parentControl.ClientSize.Height - Me.Margin.Vertical - parentControl.Padding.Vertical)
    End Function

#End Region

#Region "Context Menu"

    Private Sub ContentBase_ShortcutPressed(content As IContent, args As ShortcutPressedEventArgs) Handles Me.ShortcutPressed
        ' Every registered action whose Shortcut matches runs, so two actions on one key both
        ' fire. Actions without CodeBehind are skipped.
        For Each action In Me.ShortcutManager.GetShortcuts.Values
            If action.Shortcut = args.Shortcut Then
                If action.CodeBehind IsNot Nothing Then
                    ' Control.Invoke runs the delegate synchronously on the control's thread.
                    Me.Invoke(action.CodeBehind)
                End If
            End If
        Next
    End Sub

#End Region

#Region "Generic Actions"

    Protected Sub Help()
        Core.Help.ShowHelp(Core.Help.HelpLinkType.VideoTutorial)
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Does nothing unless a derived view overrides it; the interface call below routes here.
    ''' </summary>
    Protected Overridable Sub PasteItems()

    End Sub

    Private Sub IContent_PasteItems() Implements IContent.PasteItems
        Me.PasteItems()
    End Sub

#End Region

#End Region

#Region "Common Functions"

    Public Sub SignalShowing() Implements IContent.SignalShowing
        InitializeOnce()
        ' InitializeOnce must run first, so Showing handlers see the built and sized view.
        RaiseEvent Showing()

        'Throw the showing signal so the container updates properly
        ContentContainer.ContentShown(Me)

    End Sub

    ''' <summary>
    ''' By default the view rejects every drag-and-drop source; derived views override this to
    ''' accept some.
    ''' </summary>
    Protected Overridable Function AcceptsDragAndDropContent(ByVal source As IContent, ByVal content As ClipboardContext) As Boolean

        Return False

    End Function

    Private Function IContent_AcceptsDragAndDropContent(ByVal source As IContent, ByVal content As ClipboardContext) As Boolean Implements IContent.AcceptsDragAndDropContent
        Return Me.AcceptsDragAndDropContent(source, content)
    End Function

#End Region


End Class
