' Runs the publication prerequisite check for the given remark groups on a background thread while
' this dialog shows progress, and keeps the outcome for the caller. Loading the form starts the
' check through a delegate's BeginInvoke. The completion callback marshals the result or exception
' back to the UI thread, which stores it in PrerequisiteCheckResult and sets DialogResult to OK.
' Cancelling only sets a flag the background work reads, and closing is blocked until that OK
' result is set.
Imports System.Threading
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI

Public Class frmPrerequisiteChecker

  Private ReadOnly _remarkGroups As List(Of RemarkGroup)
  Private ReadOnly _mobileRemarkGroups As List(Of MobileRemarkGroup)

#Region " Construction "

  ''' <summary>
  ''' Either list may be Nothing, as the single-group overloads pass Nothing for the other kind;
  ''' both are handed unchanged to the checker.
  ''' </summary>
  Sub New(
      remarkGroups As List(Of RemarkGroup),
      mobileRemarkGroups As List(Of MobileRemarkGroup))
    Me._remarkGroups = remarkGroups
    Me._mobileRemarkGroups = mobileRemarkGroups

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me.SetupUI()
  End Sub

  Sub New(remarkGroup As RemarkGroup)
    Me.New(New List(Of RemarkGroup) From {remarkGroup}, Nothing)
  End Sub

  Sub New(mobileRemarkGroup As MobileRemarkGroup)
    Me.New(Nothing, New List(Of MobileRemarkGroup) From {mobileRemarkGroup})
  End Sub

#End Region

  Private Sub SetupUI()
    Icon = NativeMethods.IconFromBitmap(My.Resources.NoteExport)
  End Sub

#Region " Prerequisites Check "

  ''' <summary>
  ''' The callback later gets this delegate back through AsyncResult.AsyncDelegate to call
  ''' EndInvoke.
  ''' </summary>
  Private Sub CheckPublicationPrerequisitesAsync()
    Dim checkDelegate As New Func(Of PublicationPrerequisiteChecker.PrerequisiteCheckResult)(
      AddressOf CheckPublicationPrerequisites)
    checkDelegate.BeginInvoke(
        AddressOf CheckPublicationPrerequisitesAsyncCallback,
        Nothing)
  End Sub

  Private Function CheckPublicationPrerequisites() As PublicationPrerequisiteChecker.PrerequisiteCheckResult
    ' The flag is read only before and after the check, so a check already running is not
    ' interrupted; a cancelled run yields Nothing.
    If _cancelPending Then Return Nothing

    ' Execute the main task: check the prerequisites of the 
    ' publication summary notes
    Dim checkResult =
        PublicationPrerequisiteChecker.CheckPrerequisites(
            _remarkGroups,
            _mobileRemarkGroups)
    If _cancelPending Then Return Nothing

    Return checkResult
  End Function

  Private Sub CheckPublicationPrerequisitesAsyncCallback(ar As IAsyncResult)
    Try
      ' EndInvoke rethrows any exception raised by the check, which the Catch forwards to the UI
      ' thread.
      Dim result =
          CType(
              CType(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate,
              Func(Of PublicationPrerequisiteChecker.PrerequisiteCheckResult)).EndInvoke(ar)

      ' Invoke needs the window handle to marshal onto the UI thread, so nothing is reported once
      ' it is gone.
      If IsHandleCreated Then
        ' Close the dialog. Wait a defined time.
        Thread.Sleep(200)
        Invoke(
            New Action(Of PublicationPrerequisiteChecker.PrerequisiteCheckResult, Exception)(
                AddressOf CheckPublicationPrerequisitesCompleted), {result, Nothing})
      End If
    Catch ex As Exception
      Logger.Instance.Log(ex, "D5F6")

      If IsHandleCreated Then
        Invoke(
            New Action(Of PublicationPrerequisiteChecker.PrerequisiteCheckResult, Exception)(
                AddressOf CheckPublicationPrerequisitesCompleted), {Nothing, ex})
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Runs on the UI thread. DialogResult becomes OK even after an error or cancel, so callers must
  ''' test PrerequisiteCheckResult for Nothing.
  ''' </summary>
  Private Sub CheckPublicationPrerequisitesCompleted(checkResult As PublicationPrerequisiteChecker.PrerequisiteCheckResult, ex As Exception)
    Me.PrerequisiteCheckResult = checkResult

    If ex IsNot Nothing Then
      Forms.ErrorDialog.ShowError(Me, ex)
    End If

    Me.DialogResult = DialogResult.OK
  End Sub

#End Region

#Region " Form and User Interaction "

  Private Sub frmPrerequisiteChecker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    CheckPublicationPrerequisitesAsync()
  End Sub

  ''' <summary>
  ''' Set on the UI thread and read by the background check.
  ''' </summary>
  Private _cancelPending As Boolean = False

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    Me.btnCancel.Enabled = False
    Me.lblProgress.Text = My.Resources.Common_Progress_Aborting
    _cancelPending = True
  End Sub

  Public Property PrerequisiteCheckResult As PublicationPrerequisiteChecker.PrerequisiteCheckResult

  ''' <summary>
  ''' A user close triggers cancellation once and is refused; the form closes only after the
  ''' completion handler sets OK.
  ''' </summary>
  Private Sub frmDomainDeregistration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    If Me.DialogResult <> DialogResult.OK Then
      If Not _cancelPending Then
        btnCancel.PerformClick()
      End If

      e.Cancel = True
    End If
  End Sub

#End Region

End Class
