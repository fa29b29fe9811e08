' A dialog that lets the user choose directory service entry points and hands the choice back as a
' settings value. The constructor fills the selector with the globally configured directory
' services. OK runs validation, copies the selection into a new settings value and sets
' DialogResult to OK. Invalid input is flagged beside the caption and in a callout, which Load and
' successful validation hide.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.Utils.UI.Forms

Public Class frmDirectoryServiceBrowserSettings
    Private ReadOnly _cp As CalloutProvider = New CalloutProvider(False)
    Private ReadOnly _entryPoints As New List(Of EntryPoint)
    ''' <summary>
    ''' Value returned when OK never succeeds: not using all entry points, with an empty list.
    ''' </summary>
    Private _settings As DirectoryServiceBrowserSettings = New DirectoryServiceBrowserSettings(False, New List(Of EntryPoint)())
    Public ReadOnly Property Settings() As DirectoryServiceBrowserSettings
        Get
            Return _settings
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        SetupUI()
    End Sub

    Private Sub frmActiveDirectoryBrowserSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        errProvider.Clear()
        _cp.Hide()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        If (IsValidUserInput()) Then
            ' Each settings value shares this list, so an earlier value returned by Settings sees
            ' its contents replaced on a later OK.
            _entryPoints.Clear()
            _entryPoints.AddRange(ucDiretoryServiceEntryPointSelector.EntryPoints)
            _settings = New DirectoryServiceBrowserSettings(ucDiretoryServiceEntryPointSelector.UseAllEntryPoints, _entryPoints)
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub SetupUI()
        ' With no configured services, the selector keeps whatever list it already had.
        If (Global.PRIRADEX.aws.Admin.Core.Settings.Instance.DirectoryServices.Count > 0) Then
            ucDiretoryServiceEntryPointSelector.DirectoryServices = Global.PRIRADEX.aws.Admin.Core.Settings.Instance.DirectoryServices.Values.ToList()
        End If
    End Sub

    Private Function IsValidUserInput() As Boolean
        errProvider.Clear()

        Dim lst As List(Of EntryPoint) = ucDiretoryServiceEntryPointSelector.EntryPoints
        ' An empty or Nothing selection fails even when UseAllEntryPoints is set.
        If (lst Is Nothing OrElse Not lst.Any()) Then
            Dim msg As String = My.Resources.frmActiveDirectoryBrowser_IsValidUserInput_PleaseSelectAnEntryPoint
            errProvider.SetError(lblEntryPointsCaption, msg)
            _cp.Show(Me, My.Resources.Common_InvalidInput, msg, False)
            Return False
        End If

        _cp.Hide()
        Return True
    End Function

    Public Structure DirectoryServiceBrowserSettings
        Public ReadOnly EntryPoints As List(Of EntryPoint)
        Public ReadOnly UseAllEntryPoints As Boolean

        Public Sub New(useAllEntryPoints As Boolean, entryPoints As List(Of EntryPoint))
            Me.EntryPoints = entryPoints
            Me.UseAllEntryPoints = useAllEntryPoints
        End Sub
    End Structure
End Class
