Imports PRIRADEX.aws.Admin.Core.DirectoryService

''' <summary>
''' Shows one directory object with its attributes, loaded from its source. Opened through the
''' ShowDialog overload with the entity; ActionType.View shows only a Close button,
''' ActionType.Select also offers OK to choose the object.
''' </summary>
Public Class frmEntityDetails

    Public Enum ActionType
        View
        [Select]
    End Enum

    Private _entity As Entity
    Private _highlightedAttribute As String

    ''' <param name="highlightedAttribute">An attribute name that is listed first (e.g. the
    ''' column searched by the caller); Nothing for none.</param>
    Public Overloads Function ShowDialog(owner As IWin32Window, entity As Entity, highlightedAttribute As String, action As ActionType) As DialogResult
        _entity = entity
        _highlightedAttribute = highlightedAttribute
        btnSelect.Visible = action = ActionType.Select
        Return MyBase.ShowDialog(owner)
    End Function

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If _entity Is Nothing Then Return
        Me.Text = _entity.DisplayName
        lblName.Text = _entity.DisplayName
        lblDistinguishedName.Text = _entity.DistinguishedName
        lblDescription.Text = _entity.Description

        If Not _entity.DetailsLoaded AndAlso _entity.Source IsNot Nothing Then
            Try
                _entity.Source.LoadDetails(_entity)
            Catch ex As Exception
                Core.Logger.Instance.Log(ex, "D7A1")
                MessageBox.Show(Me, String.Format(My.Resources.frmActiveDirectoryDetails_ShowDialog_RetrieveDetailsFailure, _entity.Source.Name),
                                My.Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If

        lvwAttributes.BeginUpdate()
        Dim names = _entity.Attributes.Keys.OrderBy(Function(n) If(String.Equals(n, _highlightedAttribute, StringComparison.OrdinalIgnoreCase), 0, 1)).ThenBy(Function(n) n)
        For Each attributeName In names
            For Each value In _entity.Attributes(attributeName)
                lvwAttributes.Items.Add(New ListViewItem({attributeName, If(value Is Nothing, "", value.ToString)}))
            Next
        Next
        lvwAttributes.EndUpdate()
        btnClose.Select()
    End Sub

End Class
