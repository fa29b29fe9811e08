''' <summary>
''' Modal dialog showing a custom message above a read-only details box built from an exception. The
''' constructor is private, so instances come only from ShowError.
''' </summary>
Public Class ErrorDialog

    ''' <summary>
    ''' Starts True to match the designer layout, where the details box is visible. The first
    ''' collapse then really shrinks the form; starting False would leave it at full height while
    ''' looking collapsed.
    ''' </summary>
    Private _expanded As Boolean = True

    'Contains the message that should be displayed on the dialog.
    Private _dialogMessage As String
    'Contains the Message of the Exception.
    Private _errorMessage As String
    'Contains the current stack trace.
    Private _errorTrace As String
    'Contains the stack trace of the inner exception.
    Private _exceptionTrace As String
    'Contains the parameters associated with the error.
    Private _errorParams As String()
    'Contains the type of the root exception
    Private _exceptionType As String

#Region "Events"
    ''' <summary>
    ''' Executed when the form is created. Resizes the form to minimize it.
    ''' </summary>
    Private Sub ErrorDialog_HandleCreated(sender As System.Object, e As System.EventArgs) Handles MyBase.HandleCreated
        ' Collapses once the handle exists, reducing the height by txtDetails.Height + 12 before
        ' the form is first shown.
        ToggleDetails(False)
    End Sub

    ''' <summary>
    ''' Executed while the form loads. Populates the text areas.
    ''' </summary>
    Private Sub ErrorDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The fields are filled by ShowError before ShowDialog, so they are set when Load runs.
        lblMessage.Text = _dialogMessage

        Dim msg As New System.Text.StringBuilder

        msg.AppendLine(My.Resources.ErrorDialog_Message)
        msg.AppendLine("   " + String.Format("{0}", _errorMessage))
        msg.AppendLine()

        ' A Nothing or empty array drops the whole parameter section, heading included.
        If _errorParams IsNot Nothing AndAlso _errorParams.Length > 0 Then
            msg.AppendLine(My.Resources.ErrorDialog_Parameter)

            For Each item In _errorParams
                msg.AppendLine("   " + String.Format("- {0}", item))
            Next
            msg.AppendLine()
        End If

        msg.AppendLine(My.Resources.ErrorDialog_ExceptionType)
        msg.AppendLine("   " + String.Format("{0}", _exceptionType))
        msg.AppendLine()

        msg.AppendLine(My.Resources.ErrorDialog_Stacktrace)
        ' StackTrace can be Nothing for an exception that was never thrown; AppendLine then writes
        ' only a line break.
        msg.AppendLine(_errorTrace)
        msg.AppendLine()

        ' Through ShowError this is never Nothing, because GetInnerExceptionStack always returns a
        ' string. An empty string means there is no inner exception.
        If Not _exceptionTrace.Equals(String.Empty) Then
            msg.AppendLine(My.Resources.ErrorDialog_InnerExceptions)
            msg.AppendLine(_exceptionTrace)
            msg.AppendLine()
        End If

        txtDetails.Text = msg.ToString()
    End Sub
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Initializes a new instance of the <see cref="ErrorDialog" /> class.
    ''' </summary>
    Private Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Displays the error dialog using the specified exception. This method does not terminate the application. Use the 
    ''' BugTracking library to achieve full exception handling.
    ''' 
    ''' Note: This methods requires that the default English resource file is translated to the current language.
    ''' </summary>
    ''' <param name="ex">The exception that occured.</param>
    Public Shared Sub ShowError(ex As Exception)
        ' Overloads without an owner pass Nothing, and those without parameters pass an empty
        ' array, which hides the parameter section.
        ShowError(Nothing, ex, My.Resources.ErrorDialog_DefaultMessage, New String() {})
    End Sub

    ''' <summary>
    ''' Displays the error dialog using the specified exception. This method does not terminate the application. Use the 
    ''' BugTracking library to achieve full exception handling.
    ''' 
    ''' Note: This methods requires that the default English resource file is translated to the current language.
    ''' </summary>
    ''' <param name="owner">The owner window.</param>
    ''' <param name="ex">The exception that occured.</param>
    Public Shared Sub ShowError(owner As Form, ex As Exception)
        ShowError(owner, ex, My.Resources.ErrorDialog_DefaultMessage, New String() {})
    End Sub

    ''' <summary>
    ''' Displays the error dialog using the specified exception. This method does not terminate the application. Use the 
    ''' BugTracking library to achieve full exception handling.
    ''' 
    ''' Note: This methods requires that the default English resource file is translated to the current language.
    ''' </summary>
    ''' <param name="ex">The exception that occured.</param>
    ''' <param name="params">The params that should be displayed.</param>
    Public Shared Sub ShowError(ex As Exception, params As String())
        ShowError(Nothing, ex, My.Resources.ErrorDialog_DefaultMessage, params)
    End Sub

    ''' <summary>
    ''' Displays the error dialog using the specified exception. This method does not terminate the application. Use the 
    ''' BugTracking library to achieve full exception handling.
    ''' 
    ''' Note: This methods requires that the default English resource file is translated to the current language.
    ''' </summary>
    ''' <param name="owner">The owner window.</param>
    ''' <param name="ex">The exception that occured.</param>
    ''' <param name="params">The params that should be displayed.</param>
    Public Shared Sub ShowError(owner As Form, ex As Exception, params As String())
        ShowError(owner, ex, My.Resources.ErrorDialog_DefaultMessage, params)
    End Sub

    ''' <summary>
    ''' Displays the error dialog using the specified exception. This method does not terminate the application. Use the 
    ''' BugTracking library to achieve full exception handling.
    ''' 
    ''' Note: This methods requires that the default English resource file is translated to the current language.
    ''' </summary>
    ''' <param name="ex">The exception that occured.</param>
    ''' <param name="dialogMessage">The custom message to be displayed.</param>
    Public Shared Sub ShowError(ex As Exception, dialogMessage As String)
        ShowError(Nothing, ex, dialogMessage, New String() {})
    End Sub

    ''' <summary>
    ''' Displays the error dialog using the specified exception. This method does not terminate the application. Use the 
    ''' BugTracking library to achieve full exception handling.
    ''' 
    ''' Note: This methods requires that the default English resource file is translated to the current language.
    ''' </summary>
    ''' <param name="owner">The owner window.</param>
    ''' <param name="ex">The exception that occured.</param>
    ''' <param name="dialogMessage">The custom message to be displayed.</param>
    Public Shared Sub ShowError(owner As Form, ex As Exception, dialogMessage As String)
        ShowError(owner, ex, dialogMessage, New String() {})
    End Sub

    ''' <summary>
    ''' Displays the error dialog using the specified exception. This method does not terminate the application. Use the 
    ''' BugTracking library to achieve full exception handling.
    ''' 
    ''' Note: This methods requires that the default English resource file is translated to the current language.
    ''' </summary>
    ''' <param name="ex">The exception that occured.</param>
    ''' <param name="dialogMessage">The custom message to be displayed.</param>
    ''' <param name="params">The params that should be displayed.</param>
    Public Shared Sub ShowError(ex As Exception, dialogMessage As String, params As String())
        ShowError(Nothing, ex, dialogMessage, params)
    End Sub

    ''' <summary>
    ''' Displays the error dialog using the specified exception. This method does not terminate the application. Use the 
    ''' BugTracking library to achieve full exception handling.
    ''' 
    ''' Note: This methods requires that the default English resource file is translated to the current language.
    ''' </summary>
    ''' <param name="owner">The owner window.</param>
    ''' <param name="ex">The exception that occured.</param>
    ''' <param name="dialogMessage">The custom message to be displayed.</param>
    ''' <param name="params">The params that should be displayed.</param>
    Public Shared Sub ShowError(owner As Form, ex As Exception, dialogMessage As String, params As String())
        ' ex must not be Nothing; its Message, StackTrace and type are read at once.
        Dim dialog = New ErrorDialog()
        dialog._dialogMessage = dialogMessage
        dialog._errorMessage = ex.Message
        dialog._errorTrace = ex.StackTrace
        dialog._exceptionTrace = GetInnerExceptionStack(ex)
        dialog._errorParams = params
        dialog._exceptionType = ex.GetType.ToString()
        ' The dialog is centred on the screen even when an owner is given.
        dialog.StartPosition = FormStartPosition.CenterScreen

        ' Without an owner the dialog appears in the taskbar so it can be found behind other
        ' windows. With an owner it stays out of it.
        If owner Is Nothing Then
            dialog.ShowInTaskbar = True
            dialog.ShowDialog()
        Else
            ' From another thread the dialog is shown on the owner's thread. Invoke blocks the
            ' caller until the dialog closes, and ShowInTaskbar keeps the designer value False.
            If owner.InvokeRequired Then
                owner.Invoke(New Action(Of Form)(Function(o As Form) dialog.ShowDialog(o)), New Object() {owner})
            Else
                dialog.ShowInTaskbar = False
                dialog.ShowDialog(owner)
            End If
        End If
        ' A form shown with ShowDialog is not disposed when it closes.
        dialog.Dispose()
    End Sub

    ''' <summary>
    ''' Returns a string containing all inner exception traces and messages.
    ''' </summary>
    ''' <param name="ex">The exception whose inner stack should be extracted.</param>
    ''' <returns>A string containing all inner exception traces and messages.</returns>
    Public Shared Function GetInnerExceptionStack(ex As Exception) As String
        ' Writes one line per inner exception, outermost first: its message and type, but not its
        ' stack trace. With two nested inner exceptions A and B, A's line is written and then B's.
        ' Returns an empty string when there is no inner exception.
        Return GetInnerExceptionStack(New System.Text.StringBuilder, ex)
    End Function

    ''' <summary>
    ''' Returns a string containing all inner exception traces and messages.
    ''' </summary>
    ''' <param name="stack">The StringBuilder that should be used to append the traces and messages.</param>
    ''' <param name="ex">The exception whose inner stack should be extracted.</param>
    ''' <returns>A string containing all inner exception traces and messages.</returns>
    Private Shared Function GetInnerExceptionStack(stack As System.Text.StringBuilder, ex As Exception) As String
        ' Recursion depth equals the length of the inner exception chain.
        If ex.InnerException IsNot Nothing Then
            stack.Append(String.Format("   - {0} ", My.Resources.ErrorDialog_InnerException))
            stack.Append(ex.InnerException.Message)
            stack.Append(" (")
            stack.Append(ex.InnerException.GetType.ToString)
            stack.Append(")")
            stack.AppendLine()
            Return GetInnerExceptionStack(stack, ex.InnerException)
        Else
            Return stack.ToString()
        End If
    End Function

    ''' <summary>
    ''' Toggles the detailed description of the exception.
    ''' </summary>
    Private Sub ToggleDetails()
        ' Flips the current state; used by the details button.
        ToggleDetails(Not Me._expanded)
    End Sub

    ''' <summary>
    ''' Toggles the detailed description of the exception. Expands or shrinks depending on the specified value.
    ''' </summary>
    ''' <param name="expanded">If true, expands the detailed description. Otherwise shrinks.</param>
    Private Sub ToggleDetails(expanded As Boolean)

        ' Each branch acts only on a real state change, so calling twice with the same value does
        ' not change the height twice.
        If expanded Then
            If Not Me._expanded Then
                btnDetails.Image = My.Resources.DetailOff
                ' The same txtDetails.Height + 12 is subtracted on collapse, so toggling always
                ' returns to the same heights.
                Me.Height += txtDetails.Height + 12
                Me._expanded = True
            End If
        Else
            If Me._expanded Then
                btnDetails.Image = My.Resources.DetailOn
                Me.Height -= txtDetails.Height + 12
                Me._expanded = False
            End If
        End If
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnDetails_Click(sender As System.Object, e As System.EventArgs) Handles btnDetails.Click
        ToggleDetails()
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Try
            ' The two line breaks keep the text non-empty even with an empty message. SetText
            ' fails when another process holds the clipboard, so the failure is reported as a
            ' message instead of being thrown.
            System.Windows.Forms.Clipboard.SetText(lblMessage.Text + Environment.NewLine + Environment.NewLine + txtDetails.Text, TextDataFormat.UnicodeText)
        Catch ex As Exception
            MessageBox.Show(Me, My.Resources.ErrorDialog_CopyFailed, My.Resources.General_Information, MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End Try
    End Sub
#End Region
End Class
