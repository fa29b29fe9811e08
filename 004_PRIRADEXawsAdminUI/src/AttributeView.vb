Partial Friend Class AttributeView
    Inherits ContentBase
    Implements IChangeableOptions

#Region "Constructor"
    Public Sub New()
        MyBase.New(My.Resources.frmMain_Navigation_NodeAttributePool, My.Resources.AttributePoolBig)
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
    Private Sub aclAttributes_LinkClicked() Handles aclAttributes.LinkClicked
        ' These keys must match the sub-page names known to SubContent.
        ContentContainer.ContentRequest(SubContent("PoolAttributes").ID)
    End Sub
    Private Sub aclAttributeGroups_LinkClicked() Handles aclAttributeGroups.LinkClicked
        ContentContainer.ContentRequest(SubContent("PoolAttributeGroups").ID)
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Below 450 pixels the picture panel is hidden.
        If pnlPicture IsNot Nothing Then pnlPicture.Visible = Me.Width >= 450
    End Sub

    ''' <summary>
    ''' As in the other pool views, the controls are created in Load.
    ''' </summary>
    Private Sub AttributeView_Load(sender As Object, e As EventArgs) Handles Me.Load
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
