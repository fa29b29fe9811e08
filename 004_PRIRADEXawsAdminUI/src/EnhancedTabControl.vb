''' <summary>
''' A TabControl whose tab headers can be hidden, with selection then allowed only from code. While
''' TabHeadersVisible is False and the control is not in design mode, OnSelecting cancels any
''' selection unless the _isSelectingTab flag is set, and only the three SelectTab overloads set
''' that flag around their change. WndProc answers window message &amp;H1328 with a result of 1 and
''' skips base handling under the same conditions. Changing the property also sets TabStop and
''' recreates the handle. A resize invalidates the selected page.
''' </summary>
Public Class EnhancedTabControl
  Inherits TabControl

#Region " Private Properties "
  Private _isSelectingTab As Boolean = False
  Private _tabHeadersVisible As Boolean = True
#End Region

#Region " Public Properties "
  Public Property TabHeadersVisible() As Boolean
    Get
      Return _tabHeadersVisible
    End Get
    Set(Value As Boolean)
      If _tabHeadersVisible <> Value Then
        _tabHeadersVisible = Value
        Me.TabStop = _tabHeadersVisible
        Me.RecreateHandle()
      End If
    End Set
  End Property
#End Region

#Region " Public Overloads Methods "
  Public Overloads Sub SelectTab(tab As TabPage)
    _isSelectingTab = True
    Me.SelectedTab = tab
    _isSelectingTab = False
  End Sub

  Public Overloads Sub SelectTab(index As Integer)
    _isSelectingTab = True
    MyBase.SelectTab(index)
    _isSelectingTab = False
  End Sub

  Public Overloads Sub SelectTab(tabPageName As String)
    _isSelectingTab = True
    MyBase.SelectTab(tabPageName)
    _isSelectingTab = False
  End Sub
#End Region

#Region " Control Event Overrides "
  Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
    If Not _tabHeadersVisible AndAlso
       Not Me.DesignMode AndAlso
       Not _isSelectingTab Then
      e.Cancel = True
    Else
      MyBase.OnSelecting(e)
    End If
  End Sub

  Protected Overrides Sub WndProc(ByRef m As Message)
    If m.Msg = &H1328 AndAlso
       Not _tabHeadersVisible AndAlso
       Not Me.DesignMode Then
      m.Result = New IntPtr(1)

      Return
    End If

    MyBase.WndProc(m)
  End Sub

  Protected Overrides Sub OnSizeChanged(e As EventArgs)
    MyBase.OnSizeChanged(e)

    If (Me.SelectedTab IsNot Nothing) Then
      Me.SelectedTab.Invalidate()
    End If
  End Sub
#End Region

End Class
