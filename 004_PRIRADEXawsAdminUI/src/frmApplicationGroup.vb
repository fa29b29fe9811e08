Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits an application group: name, description and the applications it holds. An
''' edit works on a copy, which ApplicationGroup returns after OK.
''' </summary>
Public Class frmApplicationGroup
    Inherits Form

    ''' <summary>
    ''' Stays Nothing for a new group. When editing, it holds the edited group's ID so that the
    ''' duplicate-name check in btnOk_Click can skip the group itself.
    ''' </summary>
    Private ReadOnly _originalId As Guid?
    Private ReadOnly txtName As New EnhancedTextBox With {.Dock = DockStyle.Top}
    Private ReadOnly txtDescription As New EnhancedTextBox With {.Dock = DockStyle.Top, .Multiline = True, .Height = 50}
    Private ReadOnly clbApplications As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
    Private WithEvents btnOk As New Button With {.Text = "OK"}

    ''' <summary>
    ''' Auto-implemented and ReadOnly, so only the constructor can set it, through the implicit
    ''' backing field _ApplicationGroup. The caller should read it only after OK, because
    ''' btnOk_Click writes the name, description and membership into it just before closing.
    ''' </summary>
    Public ReadOnly Property ApplicationGroup As ApplicationGroup

    Public Sub New(group As ApplicationGroup)
        If group Is Nothing Then
            ' A new group gets a fresh Guid and leaves _originalId unset.
            _ApplicationGroup = Core.ApplicationGroup.CreateApplicationGroup(Guid.NewGuid)
            Text = My.Resources.frmApplicationGroup_Title_CreateApplicationGroup
        Else
            _originalId = group.ID
            ' Copy() gives a new ID; the edit keeps the group's ID so that it replaces the stored one.
            _ApplicationGroup = Core.ApplicationGroup.CreateApplicationGroup(group.ID)
            _ApplicationGroup.Name = group.Name
            _ApplicationGroup.Description = group.Description
            ' Each application is added to the copy's own collection. Checking and unchecking in
            ' btnOk_Click then work against the copy and not against group.Applications.
            For Each application In group.Applications.Values
                _ApplicationGroup.Applications.Add(application)
            Next
            Text = My.Resources.frmApplicationGroup_Title_EditApplicationGroup
        End If

        FormBorderStyle = FormBorderStyle.Sizable
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ClientSize = New Size(420, 420)
        Padding = New Padding(10)

        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 35}
        buttons.Controls.AddRange({btnCancel, btnOk})
        ' The add order matters because WinForms docks the last-added control first. The buttons
        ' panel claims the bottom, then the Name label and txtName take the very top, followed by
        ' the description label and box. clbApplications, added first, fills whatever space
        ' remains.
        Controls.Add(clbApplications)
        Controls.Add(txtDescription)
        Controls.Add(New Label With {.Text = My.Resources.frmApplication_TabTitle_Description, .Dock = DockStyle.Top})
        Controls.Add(txtName)
        Controls.Add(New Label With {.Text = "Name", .Dock = DockStyle.Top})
        Controls.Add(buttons)
        AcceptButton = btnOk
        CancelButton = btnCancel

        txtName.Text = _ApplicationGroup.Name
        txtDescription.Text = _ApplicationGroup.Description
        ' Lists every known application sorted by name. An item starts checked when the group
        ' already holds its ID. The items are Application objects, shown through DisplayMember and
        ' cast back in btnOk_Click.
        For Each application In Applications.List.Values.OrderBy(Function(a) a.Name)
            clbApplications.Items.Add(application, _ApplicationGroup.Applications.ContainsKey(application.ID))
        Next
        clbApplications.DisplayMember = NameOf(Core.Application.Name)
    End Sub

    ''' <summary>
    ''' A name is required and must be unique among the groups.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Trimming makes a blank-only entry count as empty and keeps surrounding spaces out of the
        ' stored name.
        Dim name = txtName.Text.Trim
        If String.IsNullOrEmpty(name) Then
            MessageBox.Show(Me, My.Resources.Common_RequiredField, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' For a new group the comparison ID is Guid.Empty, so every stored group with a real ID
        ' takes part. The match ignores case under the current culture. For example, " sales "
        ' trims to "sales" and is rejected if a group named "Sales" exists under another ID.
        If ApplicationGroups.List.Values.Any(Function(g) Not g.ID.Equals(_originalId.GetValueOrDefault(Guid.Empty)) AndAlso String.Equals(g.Name, name, StringComparison.CurrentCultureIgnoreCase)) Then
            MessageBox.Show(Me, My.Resources.frmApplicationGroup_SaveApplicationGroupClick_MessageBoxExistsBody, My.Resources.frmApplicationGroup_SaveApplicationGroupClick_MessageBoxExistsCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        _ApplicationGroup.Name = name
        _ApplicationGroup.Description = txtDescription.Text
        ' Brings membership in line with the check marks and leaves unchanged entries alone. For
        ' example, if the group holds A and B and the user checks C and unchecks B, C is added, B
        ' is removed and A stays.
        For i As Integer = 0 To clbApplications.Items.Count - 1
            Dim application = DirectCast(clbApplications.Items(i), Application)
            Dim isMember = _ApplicationGroup.Applications.ContainsKey(application.ID)
            If clbApplications.GetItemChecked(i) AndAlso Not isMember Then
                _ApplicationGroup.Applications.Add(application.ID, application)
            ElseIf Not clbApplications.GetItemChecked(i) AndAlso isMember Then
                _ApplicationGroup.Applications.Remove(application.ID)
            End If
        Next
        DialogResult = DialogResult.OK
    End Sub
End Class
