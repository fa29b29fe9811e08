' A pop-up form lets the user pick an existing tag from a combo box or type a new one, and reports
' the accepted tag through the TagSelected event. Show places it at a control's top-left corner,
' kept inside that screen's working area. Each text change re-validates only to swap the hint
' icon. Enter or Add accepts the tag, and Escape or losing focus closes the form. SelectedTag is
' set before the event is raised, so handlers can read it there.
Imports PRIRADEX.aws.Admin.Core
Imports System.Text.RegularExpressions

Public Class TagSelector
    ' the regex is following VTL specs explained here: 
    ' https://stackoverflow.com/questions/10342360/java-regular-expression
    Const TagRegex As String = "^-?[_a-zA-Z]+[_a-zA-Z0-9-]*$"
    Private _selectedTag As String

    Public Event TagSelected As TagSelectedEventHandler

    Public ReadOnly Property SelectedTag As String
        Get
            Return Me._selectedTag
        End Get
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ttpMain.SetToolTip(Me.pbxTag, My.Resources.frmRemark_Tag_RestrictionsInformation)
        Dim allTags As HashSet(Of Tag) = Helper.GetAllExistingTags
        ' The items are Tag objects, so the list shows each one's ToString text.
        Me.cmbTag.Items.AddRange(allTags.ToArray)
    End Sub

    Public Overloads Sub Show(relativeControl As Control)

        Dim point As Point = relativeControl.PointToScreen(New Point(0, 0))
        Dim currentScreen As Screen = Screen.FromControl(relativeControl)
        Dim workingArea As Rectangle = currentScreen.WorkingArea

        ' check if the point is within the visible working area
        ' of the current screen
        If point.X < workingArea.X Then
            point.X = workingArea.X
        End If
        If point.Y < workingArea.Y Then
            point.Y = workingArea.Y
        End If

        ' ensure form fits on screen -> if this is not the case, pull it back to stay within the visible
        ' area of this screen 
        If point.X + Me.Width > workingArea.Right Then
            ' The form is shifted left by its overhang. For example, with right edge 1920, X 1800
            ' and width 300, X becomes 1620.
            point.X = point.X - (point.X + Me.Width - workingArea.Right)
        End If
        If point.Y + Me.Height > workingArea.Bottom Then
            point.Y = point.Y - (point.Y + Me.Height - workingArea.Bottom)
        End If

        ' now fix the location and show 
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = point
        MyBase.Show()
    End Sub

    Private Sub CheckAndAddTag()
        Dim enteredTag As String = Me.cmbTag.Text.Trim
        If Me.IsValid(enteredTag) Then
            ' normalize input
            Me._selectedTag = enteredTag.ToLowerInvariant
            RaiseTagSelectedEvent()
            ' The form is closed only after handlers run, so they still see the open form and
            ' SelectedTag.
            Me.Close()
        End If
    End Sub

    Private Function IsValid(enteredTag As String) As Boolean
        Dim valid As Boolean = Not String.IsNullOrWhiteSpace(enteredTag) AndAlso
            Regex.IsMatch(enteredTag, TagSelector.TagRegex)

        ' Validation also updates the icon, which is why the text-change handler calls it.
        Me.pbxTag.Image = If(valid,
            My.Resources.Information,
            My.Resources.Exclamation)

        Return valid
    End Function

    Private Sub RaiseTagSelectedEvent()
        If TagSelectedEvent IsNot Nothing Then
            RaiseEvent TagSelected(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub cmbTag_TextChanged(sender As Object, e As EventArgs) Handles cmbTag.TextChanged
        Dim enteredText As String = Me.cmbTag.Text.Trim
        ' The result is ignored here, because only the icon update matters while typing.
        Me.IsValid(enteredText)

    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Me.CheckAndAddTag()
    End Sub

    Private Sub TagSelector_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        ' Clicking outside dismisses the form without raising TagSelected.
        Me.Close()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = Keys.Enter Then
            Me.CheckAndAddTag()
            ' Returning True consumes the key, so it goes no further in the form's normal key
            ' handling.
            Return True
        ElseIf keyData = Keys.Escape Then
            Me.Close()
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

    Public Delegate Sub TagSelectedEventHandler(sender As Object, e As EventArgs)
End Class
