Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits an application of the pool: name, description, process-termination block,
''' its executables (frmExecutable) and window titles (frmWindowTitle). An edit works on a copy,
''' which Application returns after OK.
''' </summary>
Public Class frmApplication
    Inherits Form

    ''' <summary>
    ''' Chooses the caption of the second list, and it is passed to every frmWindowTitle dialog.
    ''' </summary>
    Private ReadOnly _isWebApplication As Boolean
    ''' <summary>
    ''' Nothing for a new application. On edit, it is the ID excluded from the duplicate-name check,
    ''' so the entry does not clash with itself.
    ''' </summary>
    Private ReadOnly _originalId As Guid?

    Private ReadOnly txtName As New EnhancedTextBox With {.Dock = DockStyle.Top}
    Private ReadOnly txtDescription As New EnhancedTextBox With {.Dock = DockStyle.Top, .Multiline = True, .Height = 50}
    Private ReadOnly cbxBlockProcessTermination As New CheckBox With {.Dock = DockStyle.Top, .Text = "Block process termination", .AutoSize = True}
    Private WithEvents lstExecutables As New ListBox With {.Dock = DockStyle.Fill}
    Private WithEvents lstTitles As New ListBox With {.Dock = DockStyle.Fill}
    Private WithEvents btnOk As New Button With {.Text = "OK"}

    ''' <summary>
    ''' A working object built in the constructor, never the caller's instance. After Cancel it may
    ''' still hold list changes, so callers read it only after OK.
    ''' </summary>
    Public ReadOnly Property Application As Application

    Public Sub New(application As Application, Optional isWebApplication As Boolean = False)
        _isWebApplication = isWebApplication
        If application Is Nothing Then
            ' A new application gets a fresh GUID.
            _Application = Core.Application.CreateApplication(Guid.NewGuid)
            Text = My.Resources.frmApplication_Title_CreateApplication
        Else
            _originalId = application.ID
            ' Copy() gives a new ID; the edit keeps the entry's ID so that it replaces the stored one.
            _Application = Core.Application.CreateApplication(application.ID)
            _Application.Name = application.Name
            _Application.Description = application.Description
            _Application.BlockProcessTermination = application.BlockProcessTermination
            ' CopyTo fills the working collections from the original, so adding or removing
            ' entries here leaves the original's collections unchanged.
            application.Executables.CopyTo(_Application.Executables)
            application.WindowTitles.CopyTo(_Application.WindowTitles)
            Text = My.Resources.frmApplication_Title_EditApplication
        End If

        FormBorderStyle = FormBorderStyle.Sizable
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ClientSize = New Size(480, 460)
        Padding = New Padding(10)

        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 35}
        buttons.Controls.AddRange({btnCancel, btnOk})

        Dim lists As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 2}
        lists.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        lists.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        lists.Controls.Add(CreateListGroup(My.Resources.frmApplication_TabTitle_Description, lstExecutables, AddressOf AddExecutable, AddressOf EditExecutable, AddressOf RemoveExecutable), 0, 0)
        lists.Controls.Add(CreateListGroup(If(isWebApplication, My.Resources.frmApplication_TabTitle_WindowCaptionsUrls, My.Resources.frmApplication_TabTitle_WindowCaptions), lstTitles, AddressOf AddTitle, AddressOf EditTitle, AddressOf RemoveTitle), 0, 1)

        ' Docking is applied from the last-added control to the first. The buttons panel therefore
        ' docks at the bottom first, followed downward by the name label, name box, description
        ' label, description, checkbox, and the lists filling the rest.
        Controls.Add(lists)
        Controls.Add(cbxBlockProcessTermination)
        Controls.Add(txtDescription)
        Controls.Add(New Label With {.Text = My.Resources.frmApplication_TabTitle_Description, .Dock = DockStyle.Top})
        Controls.Add(txtName)
        Controls.Add(New Label With {.Text = "Name", .Dock = DockStyle.Top})
        Controls.Add(buttons)
        AcceptButton = btnOk
        CancelButton = btnCancel

        txtName.Text = _Application.Name
        txtDescription.Text = _Application.Description
        cbxBlockProcessTermination.Checked = _Application.BlockProcessTermination
        FillLists()
    End Sub

    ''' <summary>
    ''' The Add, Edit and Remove buttons run the given actions, and double-clicking the list runs
    ''' the same edit action as Edit.
    ''' </summary>
    Private Shared Function CreateListGroup(caption As String, list As ListBox, add As Action, edit As Action, remove As Action) As Control
        Dim group As New GroupBox With {.Text = caption, .Dock = DockStyle.Fill}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Right, .FlowDirection = FlowDirection.TopDown, .Width = 90}
        Dim btnAdd As New Button With {.Text = My.Resources.Common_Add}
        Dim btnEdit As New Button With {.Text = My.Resources.Common_Option_Edit}
        Dim btnRemove As New Button With {.Text = My.Resources.Common_Option_Remove}
        AddHandler btnAdd.Click, Sub() add()
        AddHandler btnEdit.Click, Sub() edit()
        AddHandler btnRemove.Click, Sub() remove()
        AddHandler list.DoubleClick, Sub() edit()
        buttons.Controls.AddRange({btnAdd, btnEdit, btnRemove})
        group.Controls.Add(list)
        group.Controls.Add(buttons)
        Return group
    End Function

    ''' <summary>
    ''' Both lists are rebuilt from the working application after every change. Each entry carries
    ''' its dictionary key, so edit and remove find entries by ID rather than by list index. An
    ''' executable with file "app.exe" and description "Main" shows as "app.exe Main".
    ''' </summary>
    Private Sub FillLists()
        lstExecutables.Items.Clear()
        For Each executable In _Application.Executables.Values
            lstExecutables.Items.Add(New ListItem(executable.ID, $"{executable.File.Value} {executable.Description}"))
        Next
        lstTitles.Items.Clear()
        For Each title In _Application.WindowTitles.Values
            lstTitles.Items.Add(New ListItem(title.ID, title.Value))
        Next
    End Sub

    Private Sub AddExecutable()
        Using dlg As New frmExecutable()
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                _Application.Executables.Add(dlg.Executable.ID, dlg.Executable)
                FillLists()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The dialog's result replaces the entry under the same key, whatever ID the returned
    ''' executable has.
    ''' </summary>
    Private Sub EditExecutable()
        Dim item = TryCast(lstExecutables.SelectedItem, ListItem)
        If item Is Nothing Then Return
        Using dlg As New frmExecutable(_Application.Executables(item.ID))
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                _Application.Executables(item.ID) = dlg.Executable
                FillLists()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Removal has no confirmation and affects only the working object.
    ''' </summary>
    Private Sub RemoveExecutable()
        Dim item = TryCast(lstExecutables.SelectedItem, ListItem)
        If item Is Nothing Then Return
        _Application.Executables.Remove(item.ID)
        FillLists()
    End Sub

    Private Sub AddTitle()
        Using dlg As New frmWindowTitle(_isWebApplication)
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                _Application.WindowTitles.Add(dlg.WindowTitle.ID, dlg.WindowTitle)
                FillLists()
            End If
        End Using
    End Sub

    Private Sub EditTitle()
        Dim item = TryCast(lstTitles.SelectedItem, ListItem)
        If item Is Nothing Then Return
        Using dlg As New frmWindowTitle(_Application.WindowTitles(item.ID), _isWebApplication)
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                _Application.WindowTitles(item.ID) = dlg.WindowTitle
                FillLists()
            End If
        End Using
    End Sub

    Private Sub RemoveTitle()
        Dim item = TryCast(lstTitles.SelectedItem, ListItem)
        If item Is Nothing Then Return
        _Application.WindowTitles.Remove(item.ID)
        FillLists()
    End Sub

    ''' <summary>
    ''' A name is required and must be unique in the pool, and an application needs an executable.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' The name is trimmed, so "  Editor " is checked and stored as "Editor".
        Dim name = txtName.Text.Trim
        If String.IsNullOrEmpty(name) Then
            MessageBox.Show(Me, My.Resources.Common_RequiredField, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' Names are compared ignoring case under the current culture, so "editor" clashes with
        ' "Editor". A new application has no original ID, so every pool entry takes part in the
        ' comparison.
        If Applications.List.Values.Any(Function(a) Not a.ID.Equals(_originalId.GetValueOrDefault(Guid.Empty)) AndAlso String.Equals(a.Name, name, StringComparison.CurrentCultureIgnoreCase)) Then
            MessageBox.Show(Me, My.Resources.frmApplication_SaveApplicationClick_MessageBoxExistsBody, My.Resources.frmApplication_SaveApplicationClick_MessageBoxExistsCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' The checks stop at the first failure and leave the form open with its input.
        If _Application.Executables.Count = 0 Then
            MessageBox.Show(Me, My.Resources.frmApplication_IsValidUserInput_ErrorNoExecutable, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' The text fields and the checkbox are copied to the working application only after all
        ' checks pass. Setting DialogResult then closes the modal dialog.
        _Application.Name = name
        _Application.Description = txtDescription.Text
        _Application.BlockProcessTermination = cbxBlockProcessTermination.Checked
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Pairs a dictionary key with the display text; the ListBox shows the text through ToString.
    ''' </summary>
    Private Class ListItem
        Public ReadOnly Property ID As Guid
        Private ReadOnly _text As String

        Public Sub New(id As Guid, text As String)
            _ID = id
            _text = text
        End Sub

        Public Overrides Function ToString() As String
            Return _text
        End Function
    End Class
End Class
