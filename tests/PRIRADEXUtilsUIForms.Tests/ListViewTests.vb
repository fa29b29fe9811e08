''' <summary>
''' Checks that Ctrl+A in the library's ListView selects every item while a plain A selects none,
''' and that KeyDown is still raised for both presses; a nested subclass feeds key events straight
''' into OnKeyDown on a shown form.
''' </summary>
Public Class ListViewTests

    Private Class KeyListView
        Inherits PRIRADEX.Utils.UI.Forms.ListView

        ''' <summary>
        ''' OnKeyDown is protected, so this subclass exposes it to simulate key presses without a
        ''' keyboard.
        ''' </summary>
        Public Sub Press(keys As Keys)
            OnKeyDown(New KeyEventArgs(keys))
        End Sub
    End Class

    <Fact>
    Public Sub CtrlA_SelectsEveryItem_AndStillRaisesKeyDown()
        UiThread.Run(Sub()
                         Using host As New Form, list As New KeyListView With {.View = View.Details}
                             list.Columns.Add("Name")
                             list.Items.AddRange({New ListViewItem("Berlin"), New ListViewItem("Chur"), New ListViewItem("Davos")})
                             host.Controls.Add(list)
                             host.Show()
                             ' Lets the shown form handle its pending messages before the
                             ' selection is reset.
                             Application.DoEvents()
                             ' Showing the list selects its first item here; start with none selected.
                             list.Items(0).Selected = False
                             Dim keyDowns = 0
                             AddHandler list.KeyDown, Sub() keyDowns += 1

                             ' No item starts with "A", so type-ahead search selects none either.
                             list.Press(Keys.A)
                             Assert.Equal(0, list.Items.Cast(Of ListViewItem).Count(Function(i) i.Selected))

                             list.Press(Keys.Control Or Keys.A)
                             Assert.True(list.Items.Cast(Of ListViewItem).All(Function(i) i.Selected))
                             ' Both presses reached the KeyDown handler, so Ctrl+A handling does
                             ' not swallow the event.
                             Assert.Equal(2, keyDowns)
                         End Using
                     End Sub)
    End Sub
End Class
