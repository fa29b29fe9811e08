''' <summary>
''' Landing page for global exclusion settings that sends the user on to one of four restriction
''' pages. Each link handler looks up a sub-content entry by its key and passes that entry's ID to
''' ContentContainer.ContentRequest. On load, the controls are built first, then a Help option is
''' registered with OptionsManager, plus a Tutorial option when the setting allows it. CheckItem
''' lets outside code enable or disable an option by passing a Boolean. Resizing hides the picture
''' on narrow widths.
''' </summary>
Class GlobalRestrictionsView
    Implements IChangeableOptions

    #Region "Options"
        ''' <summary>
        ''' Keys under which this view's options are registered with OptionsManager.
        ''' </summary>
        Private Enum OptionKeys As Integer
            Help
            Tutorial
        End Enum

        Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged
    #End Region

    Sub New()
        MyBase.New(My.Resources.GlobalRestrictionsView_FormTitle, My.Resources.ExcludeBig)
    End Sub

#Region "Form Events"

    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' Below 450 pixels the picture is hidden and the panel's left padding drops from 190 to 0,
        ' so the links can use that width; the other padding sides are kept.
        If Me.Width < 450 Then
            Me.PictureBox1.Visible = False
            Me.FlowLayoutPanel1.Padding = New Padding(0, Me.FlowLayoutPanel1.Padding.Top, Me.FlowLayoutPanel1.Padding.Right, Me.FlowLayoutPanel1.Padding.Bottom)
        Else
            Me.PictureBox1.Visible = True
            Me.FlowLayoutPanel1.Padding = New Padding(190, Me.FlowLayoutPanel1.Padding.Top, Me.FlowLayoutPanel1.Padding.Right, Me.FlowLayoutPanel1.Padding.Bottom)
        End If
    End Sub
#End Region

    Private Sub lnkNetworkExclusions_LinkClicked() Handles lnkNetworkExclusions.LinkClicked
        ' The key string must match an existing sub-content entry.
        ContentContainer.ContentRequest(SubContent("NetworkRestrictions").ID)
    End Sub
    Private Sub lnkObjectExclusions_LinkClicked() Handles lnkObjectExclusions.LinkClicked
        ContentContainer.ContentRequest(SubContent("DirectoryServiceObjectRestrictions").ID)
    End Sub
    Private Sub lnkAttributeExclusions_LinkClicked() Handles lnkAttributeExclusions.LinkClicked
        ContentContainer.ContentRequest(SubContent("DirectoryServiceAttributeRestrictions").ID)
    End Sub
    Private Sub lnkRegistryExclusions_LinkClicked() Handles lnkRegistryExclusions.LinkClicked
        ContentContainer.ContentRequest(SubContent("RegistryRestrictions").ID)
    End Sub
#Region "UI"

    Private Sub GlobalRestrictionsView_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        InitializeComponent()
        ' Runs after InitializeComponent, so the controls exist before setup and option
        ' registration.
        SetupUI()
        RegisterOptions()
    End Sub

    Private Sub SetupUI()

    End Sub

    Private Sub RegisterOptions()
        OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_Help, My.Resources.Help, AddressOf ShowHelp))
        ' The Tutorial option is registered only when the ShowTutorial setting is on.
        If My.Settings.ShowTutorial Then OptionsManager.RegisterOption(OptionKeys.Tutorial, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))
    End Sub

    Private Sub CheckItem(ByVal [option] As OptionBase, ByVal item As Object) Implements IChangeableOptions.CheckItem
        ' Any item that is not a Boolean is ignored, so the option's Enabled state stays as it
        ' was.
        If TypeOf item Is Boolean Then
            [option].Enabled = CBool(item)
        End If
    End Sub
    Private Sub ShowHelp()
        Core.Help.ShowHelp(Core.Help.HelpLinkType.GlobalRestrictions)
    End Sub
#End Region

   
End Class
