Imports PRIRADEX.Utils.UI.Forms

Public Class CalloutProviderTests

    ''' <summary>
    ''' Top padding of 5 lets the tests check that the callout adds its height to existing padding
    ''' and later restores exactly 5.
    ''' </summary>
    Private Shared Function NewHost() As Form
        Dim host As New Form With {.ClientSize = New Size(400, 300), .Padding = New Padding(0, 5, 0, 0)}
        host.Show()
        Return host
    End Function

    <Fact>
    Public Sub Show_SlidesInWithTitleMessageAndLink_PushesContentDown_AndHideRestoresPadding()
        UiThread.Run(Sub()
                         ' With False the callout pushes the host's content down by its own
                         ' height; the instance built with True in the auto-close test leaves
                         ' padding at 5.
                         Using host = NewHost(), callout As New CalloutProvider(False)
                             callout.Show(host, "Saved", "The message group was saved.", "More", New Uri("http://localhost/help"))

                             ' Show slides the callout in from above; PumpUntil keeps messages
                             ' flowing until its Top reaches 0.
                             Assert.True(UiThread.PumpUntil(Function() callout.Top = 0), "The callout did not slide in.")
                             Assert.True(host.Controls.Contains(callout))
                             ' The callout spans the host's client width, and the host's top
                             ' padding grows from 5 by the callout height so the content moves
                             ' below it.
                             Assert.Equal(host.ClientSize.Width, callout.Width)
                             Assert.Equal(5 + callout.Height, host.Padding.Top)
                             Assert.Equal("Saved", UiThread.Find(Of Label)(callout, "lblCaption").Text)
                             Assert.Equal("The message group was saved.", UiThread.Find(Of Label)(callout, "lblDescription").Text)
                             Dim link = UiThread.Find(Of LinkLabel)(callout, "lblLink")
                             Assert.True(link.Visible)
                             Assert.Equal("More", link.Text)

                             ' Hide slides the callout out, removes it from host.Controls and sets
                             ' the padding back to 5.
                             callout.Hide()

                             Assert.True(UiThread.PumpUntil(Function() Not host.Controls.Contains(callout)), "The callout did not slide out.")
                             Assert.Equal(5, host.Padding.Top)
                             Assert.False(callout.Visible)
                         End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub Show_Again_KeepsPaddingOfOneCallout_AndHidesMissingLink()
        UiThread.Run(Sub()
                         Using host = NewHost(), callout As New CalloutProvider(False)
                             callout.Show(host, "First", "First message", "More", New Uri("http://localhost/help"))
                             Assert.True(UiThread.PumpUntil(Function() callout.Top = 0))

                             ' Showing again while visible replaces the texts and adds the height
                             ' to the padding only once; with no link arguments the link label is
                             ' hidden.
                             callout.Show(host, "Second", "Second message")
                             Assert.True(UiThread.PumpUntil(Function() callout.Top = 0))

                             Assert.Equal(5 + callout.Height, host.Padding.Top)
                             Assert.Equal("Second", UiThread.Find(Of Label)(callout, "lblCaption").Text)
                             Assert.False(UiThread.Find(Of LinkLabel)(callout, "lblLink").Visible)
                         End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub Show_WithAutoClose_HidesAfterDisplayDuration_AndOverlapLeavesPadding()
        UiThread.Run(Sub()
                         Using host = NewHost(), callout As New CalloutProvider(True) With {.DisplayDuration = 200}
                             ' The final True asks for the callout to close itself after
                             ' DisplayDuration, 200 ms here.
                             callout.Show(host, "Published", "Two messages were published.", True)
                             Assert.True(UiThread.PumpUntil(Function() callout.Top = 0))
                             ' With True in the constructor the callout lies over the content and
                             ' padding stays at 5.
                             Assert.Equal(5, host.Padding.Top)

                             Assert.True(UiThread.PumpUntil(Function() Not host.Controls.Contains(callout)), "The callout did not close itself.")
                             Assert.False(callout.Visible)
                         End Using
                     End Sub)
    End Sub

    <Fact>
    Public Sub Show_WithoutAutoClose_AfterAutoCloseShow_StaysOpen()
        UiThread.Run(Sub()
                         Using host = NewHost(), callout As New CalloutProvider(False) With {.DisplayDuration = 200}
                             callout.Show(host, "Published", "Closes itself.", True)
                             Assert.True(UiThread.PumpUntil(Function() callout.Top = 0))

                             ' A later Show without the flag cancels the earlier auto-close: 600
                             ' ms, three times DisplayDuration, must pass with the callout still
                             ' in place.
                             callout.Show(host, "Failed", "Stays open.")
                             Assert.True(UiThread.PumpUntil(Function() callout.Top = 0))

                             Assert.False(UiThread.PumpUntil(Function() Not host.Controls.Contains(callout), 600), "The second callout closed itself.")
                             Assert.True(callout.Visible)
                         End Using
                     End Sub)
    End Sub
End Class
