' Builds a registration options page whose two links open the domain and code registration
' sub-pages, and adds a help option to the shared options manager, plus a tutorial option when the
' ShowTutorial setting is on. On load it sets up the controls, registers the options, then runs
' the resize logic once so the image and padding suit the starting width. CheckItem receives
' option changes.
Imports PRIRADEX.aws.Admin.Core

Friend Class RegistrationOptionsView
    Inherits ContentBase
    Implements IChangeableOptions

#Region "Events"
    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged
#End Region

#Region "Private Enumerations"
    Private Enum OptionKeys
        Help
        Tutorial
    End Enum
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New(My.Resources.RegistrationOptionsView_FormTitle, My.Resources.RegistrationBig)
    End Sub
#End Region

#Region "Private Methods"
    Private Sub SetupUI()
    End Sub

    Private Sub RegisterOptions()
        Me.OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_Help, My.Resources.Help, New Action(AddressOf ShowHelp)))

        If My.Settings.ShowTutorial = True Then
            ' The tutorial option is registered only when the setting is true; otherwise it is
            ' absent.
            Me.OptionsManager.RegisterOption(OptionKeys.Tutorial, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, New Action(AddressOf Me.Help)))
        End If
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Only a Boolean item changes the option's Enabled flag; any other item is ignored.
    ''' </summary>
    Public Sub CheckItem(ByVal [option] As OptionBase, ByVal item As Object) Implements IChangeableOptions.CheckItem
        If TypeOf item Is Boolean Then
            [option].Enabled = CBool(item)
        End If
    End Sub
#End Region

#Region "Event Handlers"
    Private Sub ShowHelp()
        Global.PRIRADEX.aws.Admin.Core.Help.ShowHelp(Global.PRIRADEX.aws.Admin.Core.Help.HelpLinkType.MobileRemarkGroupRegistrationOptions)
    End Sub

    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.pbxImage Is Nothing OrElse Me.flpContent Is Nothing Then Exit Sub
        ' Left padding is always rebuilt from right padding, so repeated resizes never accumulate:
        ' right 10 gives left 10 below 450 pixels, or left 200 otherwise, leaving room for the
        ' image.
        If Me.Width < 450 Then
            Me.pbxImage.Visible = False
            Me.flpContent.Padding = New Padding(Me.flpContent.Padding.Right, Me.flpContent.Padding.Top, Me.flpContent.Padding.Right, Me.flpContent.Padding.Bottom)
            Exit Sub
        End If

        Me.pbxImage.Visible = True
        Me.flpContent.Padding = New Padding(Me.flpContent.Padding.Right + 190, Me.flpContent.Padding.Top, Me.flpContent.Padding.Right, Me.flpContent.Padding.Bottom)
    End Sub

    Private Sub aclDomains_LinkClicked() Handles aclDomains.LinkClicked
        ContentContainer.ContentRequest(Me.SubContent("DomainRegistrations").ID)
    End Sub

    Private Sub aclCodes_LinkClicked() Handles aclCodes.LinkClicked
        ContentContainer.ContentRequest(Me.SubContent("CodeRegistrations").ID)
    End Sub

    Private Sub RegistrationOptionsView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.InitializeComponent()
        Me.SetupUI()
        Me.RegisterOptions()
        ' Applies the width-based layout before any real resize occurs.
        Me.Me_SizeChanged(Me, System.EventArgs.Empty)
    End Sub
#End Region
End Class
