' Holds one option's title, image, enabled and visible flags, and the delegate it runs. When
' constructed with a container, the option subscribes to that container's ItemChanged event. Each
' event first passes the option and the changed item to the container's CheckItem and then raises
' OptionChanged, so listeners see whatever CheckItem changed.
Imports PRIRADEX.aws.Admin.Core.BusinessObjects

Public MustInherit Class OptionBase

    Private _container As IChangeableOptions

    Public Event OptionChanged()

    ''' <summary>
    ''' OptionsManager.RegisterOption overwrites this with the registration key.
    ''' </summary>
    Private _id As Integer
    Private _image As Image
    Private _title As String
    Private _enabled As Boolean
    Private _visible As Boolean
    Private _showInContextMenu As Boolean = False
    ''' <summary>
    ''' Typed as a general Delegate, so any signature can be stored and callers must invoke it with
    ''' matching arguments.
    ''' </summary>
    Private _delegate As [Delegate]

    Public Property ID As Integer
        Get
            Return _id
        End Get
        Set(value As Integer)
            _id = value
        End Set
    End Property

    Public Property Image As Image
        Get
            Return _image
        End Get
        Set(value As Image)
            _image = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return _title
        End Get
        Set(value As String)
            _title = value
        End Set
    End Property

    Public Property Enabled As Boolean
        Get
            Return _enabled
        End Get
        Set(value As Boolean)
            _enabled = value
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
        End Set
    End Property

    Public Property ShowInContextMenu As Boolean
        Get
            Return _showInContextMenu
        End Get
        Set(value As Boolean)
            _showInContextMenu = value
        End Set
    End Property

    Public Property CodeBehind As [Delegate]
        Get
            Return _delegate
        End Get
        Set(value As [Delegate])
            _delegate = value
        End Set
    End Property

    Public Sub New(title As String, image As Image, codeBehind As [Delegate], sender As IChangeableOptions)
        Me._title = title
        Me._image = image
        Me._delegate = codeBehind
        ' New options start enabled and visible but out of the context menu; derived constructors
        ' may change these afterwards.
        Me._enabled = True
        Me._visible = True
        Me._showInContextMenu = False
        Me._container = sender
        If sender IsNot Nothing Then
            ' Only a non-null container is subscribed, so ItemChanged below can rely on _container
            ' being set.
            AddHandler sender.ItemChanged, AddressOf ItemChanged
        End If
    End Sub

    Private Sub ItemChanged(item As Object)
        ' CheckItem runs before OptionChanged, so listeners see the result of the check.
        Me._container.CheckItem(Me, item)
        RaiseEvent OptionChanged()
    End Sub

End Class
