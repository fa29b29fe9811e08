Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI.Ext

Public Class frmTenantSelection

    Private _tenantPaths As String()
    Private _selectedTenantPath As String
    Public ReadOnly Property SelectedTenantPath As String
        Get
            Return _selectedTenantPath
        End Get
    End Property

    ''' <summary>
    ''' Use the form to let the user select a tenant from the list for backup.
    ''' </summary>
    ''' <param name="tenantPaths">A list with the tenant paths to be displayed in the card.</param>
    Public Sub New(tenantPaths As String())
        InitializeComponent()
        _tenantPaths = tenantPaths
    End Sub

    ''' <summary>
    ''' Initialize the components on UI construction.
    ''' </summary>
    Private Sub SetupUI()
        Icon = My.Resources.Icon
    End Sub

    ''' <summary>
    ''' Adds the tenant paths to the grid view.
    ''' </summary>
    Private Sub FillTenants()
        For Each tenantPath In _tenantPaths
            ' Shows only the last folder name, e.g. "C:\Tenants\Alpha" gives "Alpha".
            Dim tenantName = New IO.DirectoryInfo(tenantPath).Name
            Dim row = New DataGridViewRow()
            row.CreateCells(dgvTenants)
            row.Cells(clmTenantName.Index).Value = tenantName
            row.Tag = tenantPath

            dgvTenants.AddRow(tenantName, row)
        Next

        ' An empty path list shows the placeholder label over an empty grid.
        lblEmpty.Visible = Not _tenantPaths.Any
    End Sub

    Private Sub dgvTenants_SelectionChanged(sender As Object, e As EventArgs) Handles dgvTenants.SelectionChanged
        btnApply.Enabled = dgvTenants.SelectedRows.Count = 1
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        ' Expects a selected row; the path comes from the row Tag, not from the displayed name.
        _selectedTenantPath = DirectCast(dgvTenants.SelectedRows(0).Tag, String)
        ' Set here because ItemSelectionRequest calls this without a button click, so the button's
        ' own DialogResult would not close the form.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub dgvTenants_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvTenants.ItemSelectionRequest
        btnApply_Click(dgvTenants, EventArgs.Empty)
    End Sub

    Private Sub frmTenantSelection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupUI()
        FillTenants()
        ' Clears the grid's default selection so the user must actively pick a tenant.
        dgvTenants.ClearSelection()
    End Sub
End Class
