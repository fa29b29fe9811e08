' Shows the registry pool page, from which the user opens the entries or groups sub-page, and it
' registers a video-tutorial option when ShowTutorial is set. When the page loads, it builds its
' controls, applies the width rule once, runs the empty setup hook and then registers options.
' CheckItem turns an option on or off from a Boolean item.
Partial Friend Class RegistryView
    Inherits ContentBase
    Implements IChangeableOptions

#Region "Constructor"
    Public Sub New()
        MyBase.New(My.Resources.frmMain_Navigation_NodeRegistryPool, My.Resources.RegistryPoolBig)
    End Sub

#End Region

#Region "Private methods"
    Private Sub SetupUI()

    End Sub

    Private Sub RegisterOptions()
        ' With ShowTutorial off, no Help option is registered for this page.
        If My.Settings.ShowTutorial Then OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Help))

    End Sub
#End Region

#Region "Interface functions"
    Public Sub CheckItem([option] As OptionBase, item As Object) Implements IChangeableOptions.CheckItem
        ' Enable/Disable the option depending on whether an item is selected
        If TypeOf item Is Boolean Then
            ' A non-Boolean item, including Nothing, leaves Enabled as it was.
            [option].Enabled = CBool(item)
        End If
    End Sub
#End Region

#Region "EventHandler"
    Private Sub aclRegistryEntries_LinkClicked() Handles aclRegistryEntries.LinkClicked
        ContentContainer.ContentRequest(SubContent("PoolRegistryEntries").ID)
    End Sub
    Private Sub aclRegistryGroups_LinkClicked() Handles aclRegistryGroups.LinkClicked
        ContentContainer.ContentRequest(SubContent("PoolRegistryGroups").ID)
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' pnlPicture stays Nothing until InitializeComponent runs in Load, so a size change before
        ' then returns without doing anything.
        If pnlPicture Is Nothing Then Return
        ' Example: a width of 449 hides the picture, and 450 or more shows it.
        If Me.Width < 450 Then
            pnlPicture.Visible = False
        Else
            pnlPicture.Visible = True
        End If
    End Sub

    Private Sub RegistryView_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Do actions in the right order
        InitializeComponent()
        ' The width rule is applied as soon as the controls exist, because earlier SizeChanged
        ' calls returned before the panel existed.
        Me_SizeChanged(Me, EventArgs.Empty)
        SetupUI()
        RegisterOptions()
    End Sub

#End Region

#Region "Properties"


#End Region

#Region "Events"
    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged


#End Region

#Region "Helper classes"


#End Region

#Region "Members"


    ''' <summary>
    ''' Help is the only key this page registers with OptionsManager.
    ''' </summary>
    Private Enum OptionKeys
        Help
    End Enum
#End Region


End Class
