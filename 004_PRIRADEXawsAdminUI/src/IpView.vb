Partial Friend Class IpView
    Inherits ContentBase
    Implements IChangeableOptions

#Region "Constructor"
    Public Sub New()
        MyBase.New(My.Resources.frmMain_Navigation_NodeIpPool, My.Resources.IpPoolBig)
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
    Private Sub aclAddresses_LinkClicked() Handles aclAddresses.LinkClicked
        ' These keys must match the sub-page names known to SubContent.
        ContentContainer.ContentRequest(SubContent("PoolAddresses").ID)
    End Sub
    Private Sub aclAddressGroups_LinkClicked() Handles aclAddressGroups.LinkClicked
        ContentContainer.ContentRequest(SubContent("PoolAddressGroups").ID)
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Below 450 pixels the picture panel is hidden.
        If pnlPicture IsNot Nothing Then pnlPicture.Visible = Me.Width >= 450
    End Sub

    ''' <summary>
    ''' As in the other pool views, the controls are created in Load.
    ''' </summary>
    Private Sub IpView_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeComponent()
        RegisterOptions()
    End Sub
#End Region

#Region "Events"
    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged
#End Region

#Region "Members"
    Private Enum OptionKeys
        Help
    End Enum
#End Region

End Class
