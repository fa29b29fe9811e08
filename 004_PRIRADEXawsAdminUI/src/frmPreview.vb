' Shows a remark preview by writing it to a file in the user's application data folder and
' starting an external client executable on that file. On load, a loop checks the configured
' client path until it passes or the user cancels. A valid path must exist, must have the expected
' internal name, and must not be older than this application. The user may pick another file at
' each failure. Once the path is valid, a presentation hint is shown, a file endpoint provider
' writes the preview, and a ClientMonitor starts the client. The client's exit event sets an OK
' DialogResult, which closes the form. Closing detaches that handler, may stop the client, and
' deletes the preview file.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Publish
Imports PRIRADEX.aws.Admin.UI.My.Resources
Imports PRIRADEX.Utils.UI.Forms
Imports System.Globalization
Imports System.IO

Public Class frmPreview
    Private ReadOnly _remark As RemarkBase
    Private ReadOnly _remarkGroup As RemarkGroupBase
    Private ReadOnly _culture As CultureInfo
    ''' <summary>
    ''' Stays Nothing if loading ends before the client is started, so every use checks for Nothing
    ''' first.
    ''' </summary>
    Private _clientMonitor As ClientMonitor
    ''' <summary>
    ''' Empty until loading reaches preview creation, so closing earlier deletes nothing.
    ''' </summary>
    Private _pathPreviewFile As String = String.Empty
    Public Sub New(remark As RemarkBase, remarkGroup As RemarkGroupBase, culture As CultureInfo)
        InitializeComponent()
        _remark = remark
        _remarkGroup = remarkGroup
        _culture = culture
    End Sub
 
    Private Sub frmPreview_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If (_clientMonitor IsNot Nothing) Then
                ' Detaching first keeps a client exit during shutdown from calling CloseForm again
                ' on a closing form.
                RemoveHandler _clientMonitor.ClientExited, AddressOf OnClientExited
            End If

            ' A Cancel result or any close reason other than None stops the running client. An OK
            ' close with no reason, as set by CloseForm, leaves it alone.
            If DialogResult = DialogResult.Cancel OrElse e.CloseReason <> CloseReason.None Then
                If _clientMonitor IsNot Nothing Then
                    _clientMonitor.StopClient()
                End If
            End If

            RemovePreviewFile()
        Catch ex As Exception
            Logger.Instance.Log(ex, "D87D")
            ErrorDialog.ShowError(ex)
        End Try
    End Sub

    Private Sub frmPreview_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Dim pathVarValid As Boolean = False
            Dim cancel As Boolean = False
            Dim pathVarValues As New Dictionary(Of ClientPathVariables, String)
            ' These variables are substituted into the client and skin paths. The tenant name is
            ' filled only in multi-tenant mode and is otherwise empty.
            pathVarValues.Add(ClientPathVariables.TenantName, If(ApplicationSettings.MultiTenantMode, ApplicationSettings.TenantName, String.Empty))
            pathVarValues.Add(ClientPathVariables.RemarkGroupName, If(_remarkGroup IsNot Nothing, _remarkGroup.Name, String.Empty))

            ' Picking a file in the dialog only stores the new path. The next pass re-runs every
            ' check on it, so the loop ends only on a fully valid path or a cancel.
            Do

                pathVarValid = False

                If My.Settings.ClientPath = String.Empty OrElse Not File.Exists(Helper.ResolveClientPath(My.Settings.ClientPath, pathVarValues)) Then
                    If MessageBox.Show(Me, frmPreview_NoClientPathSpecified, Common_ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                        If Not SetClientPathDialog() Then
                            cancel = True
                        End If
                    Else
                        cancel = True
                    End If
                Else
                    Dim versionInfo = FileVersionInfo.GetVersionInfo(Helper.ResolveClientPath(My.Settings.ClientPath, pathVarValues))
                    ' An existing file with a different internal name gets the same prompt as a
                    ' missing path.
                    If Not String.Equals(versionInfo.InternalName, "PRIRADEX.aws.Client.exe", StringComparison.InvariantCultureIgnoreCase) Then
                        If MessageBox.Show(Me, frmPreview_NoClientPathSpecified, Common_ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                            If Not SetClientPathDialog() Then
                                cancel = True
                            End If
                        Else
                            cancel = True
                        End If
                    Else
                        Dim clientVersion As New Version(versionInfo.FileMajorPart, versionInfo.FileMinorPart, versionInfo.FileBuildPart)
                        ' The check uses the client's file version parts, but the message below
                        ' shows its product version parts.
                        If My.Application.Info.Version.CompareTo(clientVersion, False) = VersionComparison.GreaterThan Then
                            If MessageBox.Show(Me, String.Format(frmPreview_OldClientVersion, versionInfo.ProductMajorPart & "." & versionInfo.ProductMinorPart & "." & versionInfo.ProductBuildPart, My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build), Common_ProductName, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                                If Not SetClientPathDialog() Then
                                    cancel = True
                                End If
                            Else
                                cancel = True
                            End If
                        Else
                            pathVarValid = True
                        End If
                    End If
                End If
            Loop While Not pathVarValid AndAlso Not cancel

            ' A Cancel result here closes the form before it is shown, so no preview file is
            ' written and no client is started.
            If cancel Then
                DialogResult = DialogResult.Cancel
                Return
            End If

            CreatePresentationTypeHint()
            ' Show and DoEvents make the form visible and painted before the slower preview
            ' writing and client start.
            Show()
            System.Windows.Forms.Application.DoEvents()

            ' The path is fixed, so every preview reuses the same file name.
            _pathPreviewFile = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\CYSAREX AG\PRIRADEX-aws\Admin\priradex.aws.admin.preview.priradex"
            ' The endpoint is built with Guid.Empty only so that it can carry the preview path to
            ' the provider chosen for it.
            Dim previewEndpoint = FileEndpoint.CreateFileEndpoint(Guid.Empty)
            previewEndpoint.Path = _pathPreviewFile

            Dim previewProvider = Provider.GetProvider(previewEndpoint)
            previewProvider.CreatePreview(_remark)

            _clientMonitor = New ClientMonitor()
            AddHandler _clientMonitor.ClientExited, AddressOf OnClientExited
            ' The skin path is resolved with the same variables, but only when it is set.
            _clientMonitor.StartClient(Helper.ResolveClientPath(My.Settings.ClientPath, pathVarValues), _pathPreviewFile, If(String.IsNullOrEmpty(My.Settings.SkinPath), String.Empty, Helper.ResolveClientPath(My.Settings.SkinPath, pathVarValues)), _culture, My.Settings.ClientParameters)
        Catch ex As PublishException
            Logger.Instance.Log(ex, "46FF")
            If _clientMonitor IsNot Nothing Then
                RemoveHandler _clientMonitor.ClientExited, AddressOf OnClientExited
            End If

            RemovePreviewFile()

            ErrorDialog.ShowError(Me.ParentForm, ex, frmPreview_Load_ErrorPreviewFailed)
            CloseForm()
        End Try
    End Sub

    Private Sub RemovePreviewFile()
        ' This runs on both the closing path and the load error path.
        If Not String.IsNullOrEmpty(_pathPreviewFile) Then
            File.Delete(_pathPreviewFile)
        End If
    End Sub

    Private Sub CreatePresentationTypeHint()
        ' Only a Remark gets a hint. Any other RemarkBase hides the panel.
        If TypeOf _remark Is Remark Then
            Dim currentRemark = DirectCast(_remark, Remark)

            Dim presentation As PresentationType
            ' The first warning's presentation type takes precedence over the remark's own type.
            If currentRemark.Warnings.Count > 0 Then
                presentation = currentRemark.Warnings.First().Value.PresentationType
            Else
                presentation = currentRemark.PresentationType
            End If

            Select Case presentation
                Case PresentationType.Insertion
                    lblHintText.Text = frmPreview_Tip_InsertionSymbol
                Case PresentationType.Silent
                    lblHintText.Text = frmPreview_Tip_SilentSymbol
                ' Only Insertion and Silent have tip texts. Every other type hides the hint panel.
                Case Else
                    pnlHint.Visible = False
            End Select
        Else
            pnlHint.Visible = False
        End If
    End Sub

    Private Function SetClientPathDialog() As Boolean
        ' Returns True only when the user picks a file.
        If ofdClient.ShowDialog(Me) = DialogResult.OK Then
            My.Settings.ClientPath = ofdClient.FileName
            ' The new path stays in memory even if saving fails, and the failure is only logged,
            ' so the load loop still checks the chosen file.
            Try
                My.Settings.Save()
            Catch exSave As Exception
                Logger.Instance.Log(exSave, "92F6")
            End Try

            Return True
        End If

        Return False
    End Function

    Private Sub OnClientExited()
        ' The monitor may raise this event off the UI thread, which CloseForm handles.
        CloseForm()
    End Sub

    Private Sub CloseForm()
        ' The call is marshalled to the UI thread when needed, because DialogResult must be set
        ' there to close the form.
        If InvokeRequired Then
            Invoke(New Action(AddressOf CloseForm))
        Else
            DialogResult = DialogResult.OK
        End If
    End Sub
End Class
