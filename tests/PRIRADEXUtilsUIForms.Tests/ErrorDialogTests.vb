Imports System.Resources
Imports PRIRADEX.Utils.UI.Forms

Public Class ErrorDialogTests

    ''' <summary>
    ''' Reads the library's own resource strings, so the asserts match the section headings of the
    ''' details text in whatever language they hold.
    ''' </summary>
    Private Shared ReadOnly Texts As New ResourceManager("PRIRADEX.Utils.UI.Forms.Resources", GetType(ErrorDialog).Assembly)

    ''' <summary>
    ''' Runs showError on the current UI thread; while the dialog is open, inspect sees it, then OK closes it.
    ''' </summary>
    Private Shared Sub ShowAndClose(showError As Action, inspect As Action(Of ErrorDialog))
        ' Set by the timer callback and read only after showError has returned.
        Dim seen As ErrorDialog = Nothing
        Dim failure As Exception = Nothing
        Dim ticks = 0
        ' A WinForms timer ticks on this thread's message loop, which keeps running while the
        ' dialog is shown, so the callback can reach the dialog while showError waits.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       ticks += 1
                                       Dim dialog = Application.OpenForms.OfType(Of ErrorDialog)().FirstOrDefault()
                                       ' Until the dialog is open and visible each tick just
                                       ' returns; after 200 ticks of 50 ms, about 10 seconds, the
                                       ' timer stops and the NotNull assert below fails.
                                       If dialog Is Nothing OrElse Not dialog.Visible Then
                                           If ticks > 200 Then timer.Stop()
                                           Return
                                       End If
                                       timer.Stop()
                                       seen = dialog
                                       ' A failure in inspect is kept instead of thrown inside the
                                       ' Tick handler, so the dialog still gets closed and the
                                       ' failure is rethrown once showError returns.
                                       Try
                                           inspect(dialog)
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                       ' Clicking OK closes the dialog and lets showError return;
                                       ' this runs even when inspect failed.
                                       UiThread.Find(Of Button)(dialog, "btnOk").PerformClick()
                                   End Sub
            timer.Start()
            showError()
        End Using
        Assert.NotNull(seen)
        If failure IsNot Nothing Then Throw failure
        Assert.Equal(DialogResult.OK, seen.DialogResult)
        Assert.False(seen.Visible)
    End Sub

    ''' <summary>
    ''' Throwing and catching gives the exception a stack trace, which the details text has to show;
    ''' an exception that was never thrown has none.
    ''' </summary>
    Private Shared Function Thrown(ex As Exception) As Exception
        Try
            Throw ex
        Catch caught As Exception
            Return caught
        End Try
    End Function

    <Fact>
    Public Sub ShowError_ShowsMessageParametersAndInnerChain_AndClosesOnOk()
        ' A three-level chain: outer, middle and innermost exception.
        Dim ex = Thrown(New InvalidOperationException("Outer failure",
                        New ArgumentException("Middle failure", New IO.IOException("Disk failure"))))
        Dim message As String = Nothing
        Dim details As String = Nothing

        ' The overload with a message and a parameter list; the message goes to lblMessage and the
        ' exception data to txtDetails.
        UiThread.Run(Sub() ShowAndClose(Sub() ErrorDialog.ShowError(ex, "Saving the message group failed.", New String() {"Group A", "Endpoint B"}),
                                        Sub(dialog)
                                            message = UiThread.Find(Of Label)(dialog, "lblMessage").Text
                                            details = UiThread.Find(Of TextBox)(dialog, "txtDetails").Text
                                        End Sub))

        Assert.Equal("Saving the message group failed.", message)
        ' Each section heading from the resources is followed on a new line by its content
        ' indented three spaces, and each parameter gets a leading dash.
        Assert.Contains(Texts.GetString("ErrorDialog_Message") & Environment.NewLine & "   Outer failure", details)
        Assert.Contains(Texts.GetString("ErrorDialog_Parameter") & Environment.NewLine & "   - Group A" & Environment.NewLine & "   - Endpoint B", details)
        Assert.Contains(Texts.GetString("ErrorDialog_ExceptionType") & Environment.NewLine & "   System.InvalidOperationException", details)
        ' The stack trace section names Thrown, the method that threw.
        Assert.Contains(NameOf(Thrown), details.Substring(details.IndexOf(Texts.GetString("ErrorDialog_Stacktrace"))))
        ' Inner exceptions are listed outermost first, each with message and type.
        Dim inner = details.Substring(details.IndexOf(Texts.GetString("ErrorDialog_InnerExceptions")))
        Assert.Contains("Middle failure (System.ArgumentException)", inner)
        Assert.True(inner.IndexOf("Middle failure") < inner.IndexOf("Disk failure (System.IO.IOException)"))
    End Sub

    <Fact>
    Public Sub ShowError_ForOwnerWithoutParameters_UsesDefaultMessage_AndDetailsButtonToggles()
        Dim message As String = Nothing
        Dim details As String = Nothing
        Dim collapsed, expanded, collapsedAgain, detailsHeight As Integer

        UiThread.Run(Sub()
                         Using owner As New Form()
                             owner.Show()
                             ' The overload with an owner form and neither message nor parameters.
                             ShowAndClose(Sub() ErrorDialog.ShowError(owner, New Exception("Plain failure")),
                                          Sub(dialog)
                                              message = UiThread.Find(Of Label)(dialog, "lblMessage").Text
                                              details = UiThread.Find(Of TextBox)(dialog, "txtDetails").Text
                                              detailsHeight = UiThread.Find(Of TextBox)(dialog, "txtDetails").Height
                                              Dim toggle = UiThread.Find(Of Button)(dialog, "btnDetails")
                                              collapsed = dialog.Height
                                              toggle.PerformClick()
                                              expanded = dialog.Height
                                              toggle.PerformClick()
                                              collapsedAgain = dialog.Height
                                          End Sub)
                         End Using
                     End Sub)

        ' Without a message the resource default is shown, and the parameter and inner-exception
        ' sections are left out entirely.
        Assert.Equal(Texts.GetString("ErrorDialog_DefaultMessage"), message)
        Assert.Contains("Plain failure", details)
        Assert.DoesNotContain(Texts.GetString("ErrorDialog_Parameter"), details)
        Assert.DoesNotContain(Texts.GetString("ErrorDialog_InnerExceptions"), details)
        ' The dialog opens collapsed; the details button adds the details box and removes it again.
        Assert.Equal(collapsed + detailsHeight + 12, expanded)
        ' Collapsing returns the exact starting height, so toggles don't drift; a 150-pixel dialog
        ' with a 100-pixel box goes 150, 262, 150.
        Assert.Equal(collapsed, collapsedAgain)
    End Sub
End Class
