''' <summary>
''' The start page of a pool: its title and picture, and links to the pool's entries and to its groups.
''' </summary>
Partial Friend MustInherit Class PoolView
    Inherits ContentBase
    Implements IChangeableOptions

#Region "Constructor"
    ''' <summary>
    ''' entriesKey and groupsKey name the sub-pages (SubContent) that the two links open.
    ''' </summary>
    Protected Sub New(title As String, image As Image, background As Image,
                      entriesText As String, entriesImage As Image, entriesKey As String,
                      groupsText As String, groupsImage As Image, groupsKey As String)
        MyBase.New(title, image)
        _background = background
        _entries = (entriesText, entriesImage, entriesKey)
        _groups = (groupsText, groupsImage, groupsKey)
    End Sub

#End Region

#Region "Private methods"
    Private Sub RegisterOptions()
        ' When ShowTutorial is off, no Help option is registered at all.
        If My.Settings.ShowTutorial Then OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
    End Sub
#End Region

#Region "Interface functions"
    ''' <summary>
    ''' An item that is not a Boolean leaves the option's Enabled state as it was.
    ''' </summary>
    Public Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        If TypeOf item Is Boolean Then
            [option].Enabled = CBool(item)
        End If
    End Sub
#End Region

#Region "EventHandler"
    Private Sub aclEntries_LinkClicked() Handles aclEntries.LinkClicked
        ContentContainer.ContentRequest(SubContent(_entries.Key).ID)
    End Sub
    Private Sub aclGroups_LinkClicked() Handles aclGroups.LinkClicked
        ContentContainer.ContentRequest(SubContent(_groups.Key).ID)
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Below 450 pixels the picture panel is hidden.
        If pnlPicture IsNot Nothing Then pnlPicture.Visible = Me.Width >= 450
    End Sub

    ''' <summary>
    ''' As in the other pool views, the controls are created in Load.
    ''' </summary>
    Private Sub PoolView_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        PictureBox1.Image = _background
        lblCaption.Text = Title
        aclEntries.LinkText = _entries.Text
        aclEntries.Image = _entries.Image
        aclGroups.LinkText = _groups.Text
        aclGroups.Image = _groups.Image
        RegisterOptions()
    End Sub
#End Region

#Region "Events"
    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged
#End Region

#Region "Members"
    Private ReadOnly _background As Image
    Private ReadOnly _entries As (Text As String, Image As Image, Key As String)
    Private ReadOnly _groups As (Text As String, Image As Image, Key As String)

    Private Enum OptionKeys
        Help
    End Enum
#End Region

End Class
