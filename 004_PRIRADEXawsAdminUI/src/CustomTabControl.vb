Imports System.ComponentModel

''' <summary>
''' A tab control whose optional tabs can be hidden and shown again in their original order. While
''' tabs are hidden and ShowAddButtonIfNotAllTabsAreVisible is set, a last "+" tab stands for the
''' add button: clicking it raises NewTabAdding. A tab that may be closed closes on a middle click,
''' after TabClosing.
''' </summary>
Public Class CustomTabControl
    Inherits EnhancedTabControl

    Public Event NewTabAdding(sender As Object, e As TabAddingEventArgs)
    Public Event TabClosing(sender As Object, e As TabControlCancelEventArgs)

    Private Const ADD_TAB_NAME As String = "__addTab"

    ''' <summary>
    ''' Every tab page in its designed order, hidden ones included.
    ''' </summary>
    Private ReadOnly _allTabs As New List(Of TabPage)
    Private ReadOnly _addTab As New TabPage("+") With {.Name = ADD_TAB_NAME}

    Public Sub New()
        MyBase.New()
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property DisplayStyleProvider As New TabStyleProvider(Me)

    <DefaultValue(5)>
    Public Property AddTabButtonMargin As Integer = 5

    <DefaultValue(22)>
    Public Property AddTabButtonSize As Integer = 22

    <DefaultValue(False)>
    Public Property ShowAddButtonIfNotAllTabsAreVisible As Boolean

    Public ReadOnly Property IsAddButtonVisible As Boolean
        Get
            Return TabPages.Contains(_addTab)
        End Get
    End Property

    Public ReadOnly Property AddTabButtonIndex As Integer
        Get
            Return TabPages.IndexOf(_addTab)
        End Get
    End Property

    Public Function IsTabVisible(tab As TabPage) As Boolean
        Return TabPages.Contains(tab)
    End Function

    Public Sub ShowTab(tab As TabPage)
        RememberTabs()
        If Not _allTabs.Contains(tab) Then _allTabs.Add(tab)
        If TabPages.Contains(tab) Then Return

        ' The tab goes in front of the first visible tab that follows it in the designed order.
        Dim position As Integer = _allTabs.IndexOf(tab)
        Dim insertAt As Integer = TabPages.Count - If(IsAddButtonVisible, 1, 0)
        For i As Integer = position + 1 To _allTabs.Count - 1
            If TabPages.Contains(_allTabs(i)) Then
                insertAt = TabPages.IndexOf(_allTabs(i))
                Exit For
            End If
        Next
        TabPages.Insert(insertAt, tab)
        UpdateAddButton()
    End Sub

    Public Sub HideTab(tab As TabPage)
        RememberTabs()
        If Not TabPages.Contains(tab) Then Return
        TabPages.Remove(tab)
        UpdateAddButton()
    End Sub

    Public Function CanTabBeClosed(index As Integer) As Boolean
        If index < 0 OrElse index >= TabPages.Count Then Return False
        Dim tab = TabPages(index)
        Return tab IsNot _addTab AndAlso DisplayStyleProvider.ShowTabCloser AndAlso
               (DisplayStyleProvider.TabPagesWithoutCloser Is Nothing OrElse Not DisplayStyleProvider.TabPagesWithoutCloser.Contains(tab.Name))
    End Function

    ''' <summary>
    ''' Hides the tab unless a TabClosing handler cancels.
    ''' </summary>
    Public Sub CloseTab(index As Integer)
        If Not CanTabBeClosed(index) Then Return
        Dim tab = TabPages(index)
        Dim e As New TabControlCancelEventArgs(tab, index, False, TabControlAction.Deselecting)
        RaiseEvent TabClosing(Me, e)
        If e.Cancel Then Return
        HideTab(tab)
    End Sub

    ''' <summary>
    ''' The designed pages are known once the designer has added them.
    ''' </summary>
    Private Sub RememberTabs()
        For Each tab As TabPage In TabPages
            If tab IsNot _addTab AndAlso Not _allTabs.Contains(tab) Then _allTabs.Add(tab)
        Next
    End Sub

    Private Sub UpdateAddButton()
        Dim show As Boolean = ShowAddButtonIfNotAllTabsAreVisible AndAlso _allTabs.Any(Function(t) Not TabPages.Contains(t))
        If show AndAlso Not IsAddButtonVisible Then
            TabPages.Add(_addTab)
        ElseIf Not show AndAlso IsAddButtonVisible Then
            TabPages.Remove(_addTab)
        End If
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        RememberTabs()
        UpdateAddButton()
    End Sub

    Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
        If e.TabPage Is _addTab AndAlso e.Action = TabControlAction.Selecting Then
            e.Cancel = True
            Dim args As New TabAddingEventArgs(RectangleToScreen(GetTabRect(AddTabButtonIndex)))
            RaiseEvent NewTabAdding(Me, args)
            Return
        End If
        MyBase.OnSelecting(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> MouseButtons.Middle Then Return
        For i As Integer = 0 To TabPages.Count - 1
            If GetTabRect(i).Contains(e.Location) Then
                CloseTab(i)
                Exit For
            End If
        Next
    End Sub
End Class

''' <summary>
''' The look of a CustomTabControl's tab headers as the designer sets it.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class TabStyleProvider
    Private ReadOnly _owner As TabControl

    Public Sub New(owner As TabControl)
        _owner = owner
    End Sub

    Public Property AdderColor As Color
    Public Property BorderColor As Color
    Public Property BorderColorHot As Color
    Public Property BorderColorSelected As Color
    Public Property CloserColor As Color
    Public Property FocusTrack As Boolean
    Public Property HotTrack As Boolean
    Public Property ImageAlign As ContentAlignment
    Public Property Opacity As Single = 1
    Public Property Overlap As Integer
    Public Property Padding As Point
    Public Property ShowTabCloser As Boolean
    Public Property TabPagesWithoutCloser As String()
    Public Property TextColor As Color
    Public Property TextColorDisabled As Color
    Public Property TextColorSelected As Color

    Public Function GetTabRect(index As Integer) As Rectangle
        Return _owner.GetTabRect(index)
    End Function
End Class

''' <summary>
''' The add button of a CustomTabControl was clicked; AddButtonRect is in screen coordinates.
''' </summary>
Public Class TabAddingEventArgs
    Inherits CancelEventArgs

    Public ReadOnly Property AddButtonRect As Rectangle

    Public Sub New(addButtonRect As Rectangle)
        _AddButtonRect = addButtonRect
    End Sub
End Class
