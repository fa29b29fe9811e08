' A modal dialog that lets the user pick code registrations, either from the one remark group
' passed to the constructor or from every remark group when Nothing is passed. When the form is
' shown, a delegate's BeginInvoke loads the registrations on a worker thread while a loading
' dialog blocks the UI. The result is marshalled back to the UI thread, flattened into code/group
' pairs and wrapped in a searchable collection. The grid is rebuilt from that collection's last
' result set after loading and after each search. Select turns the selected rows into references
' before closing with OK, and column settings are restored at construction and saved on closing.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Public Class frmCodeBrowser

#Region "Public Members"

    ''' <summary>
    ''' Filled only by btnSelect_Click, which clears it first, so the caller sees just the rows
    ''' selected on the final click.
    ''' </summary>
    Public ReadOnly Property SelectedCodes As New List(Of RegistrationOptionReference)

#End Region

#Region "Private Members"

    Private _loadingForm As frmLoading

    ''' <summary>
    ''' Nothing means every remark group is loaded. It also decides whether the remark group column
    ''' is shown.
    ''' </summary>
    Private ReadOnly _remarkGroup As MobileRemarkGroup

    ''' <summary>
    ''' Pairs each code with its owning group. It is assigned only when loading completes, and
    ''' InitializeGrid and Filter both read it.
    ''' </summary>
    Private _codes As CollectionSearch(Of KeyValuePair(Of CodeRegistration, MobileRemarkGroup))

#End Region

#Region "Constructor"

    Public Sub New(remarkGroup As Core.MobileRemarkGroup)

        _remarkGroup = remarkGroup

        '' This call is required by the designer.
        InitializeComponent()

        '' Initialize UI
        SetupUI()

    End Sub

#End Region

#Region "Private Methods"

    Private Sub SetupUI()

        '' Set Icon image
        Icon = NativeMethods.IconFromBitmap(My.Resources.Resources.Code)

        '' Apply clumn settings
        dgvCodes.RestoreColumnSettings(
            My.Settings.CodeBrowserColumnSettings.OrderBy(Function(c) c.Order))

    End Sub

    Private Sub InitializeGrid()

        dgvCodes.Rows.Clear()

        ' With a single group every row would show the same name, so the column appears only when
        ' browsing all groups.
        clmRemarkGroup.Visible = _remarkGroup Is Nothing

        For Each code In _codes.LastResultSet

            Dim row As DataGridViewRow = CreateCodeRow(code.Key, code.Value)
            dgvCodes.Rows.Add(row)

        Next code

        lblNoItems.Visible = dgvCodes.RowCount = 0

        dgvCodes.ClearSelection()

        ' The local RestoreGridSort below re-sorts by the column and direction the user chose, so
        ' rebuilt rows follow that order.
        dgvCodes.RestoreGridSort()
        RestoreGridSort()

    End Sub

    Private Sub LoadCodeRegistrationsAsync(mobileRemarkGroup As MobileRemarkGroup)

        '' Initialize loading form
        _loadingForm = New frmLoading(Me)
        _loadingForm.Text = My.Resources.Resources.Common_Message_LoadingCodes

        '' Start async (load code registrations to be displayed in grid)
        If mobileRemarkGroup Is Nothing Then
            Dim action As Func(Of List(Of MobileRemarkGroup), Dictionary(Of MobileRemarkGroup, List(Of CodeRegistration))) = AddressOf LoadCodeRegistrations
            action.BeginInvoke(MobileRemarkGroups.List.Values.ToList, AddressOf LoadCodeRegistrationsAsyncCallback, Nothing)
        Else
            Dim action As Func(Of List(Of MobileRemarkGroup), Dictionary(Of MobileRemarkGroup, List(Of CodeRegistration))) = AddressOf LoadCodeRegistrations
            action.BeginInvoke(New List(Of MobileRemarkGroup) From {mobileRemarkGroup}, AddressOf LoadCodeRegistrationsAsyncCallback, Nothing)
        End If

        '' Show progress dialog
        _loadingForm.ShowDialog(Me)
        _loadingForm = Nothing

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and returns one dictionary entry per group. A group listed twice
    ''' would make Dictionary.Add throw, and that exception surfaces through EndInvoke.
    ''' </summary>
    Private Function LoadCodeRegistrations(mobileRemarkGroups As List(Of MobileRemarkGroup)) As Dictionary(Of MobileRemarkGroup, List(Of CodeRegistration))

        Dim result As New Dictionary(Of MobileRemarkGroup, List(Of CodeRegistration))

        For Each mobileRemarkGroup In mobileRemarkGroups

            result.Add(mobileRemarkGroup, mobileRemarkGroup.CodeRegistrations.Values.ToList)

        Next mobileRemarkGroup

        Threading.Thread.Sleep(200)

        Return result

    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread. EndInvoke rethrows any exception from LoadCodeRegistrations,
    ''' so failures end up in the Catch block. Results are dropped when the form has no window
    ''' handle.
    ''' </summary>
    Private Sub LoadCodeRegistrationsAsyncCallback(ar As IAsyncResult)

        Try

            Dim asyncResult As System.Runtime.Remoting.Messaging.AsyncResult = ar
            Dim [delegate] As Func(Of List(Of MobileRemarkGroup), Dictionary(Of MobileRemarkGroup, List(Of CodeRegistration))) = asyncResult.AsyncDelegate
            Dim remarkRegistrations As Dictionary(Of MobileRemarkGroup, List(Of CodeRegistration)) = [delegate].EndInvoke(ar)

            If Me.IsHandleCreated Then

                Dim uiMethod As Action(Of Dictionary(Of MobileRemarkGroup, List(Of CodeRegistration)), Exception) = AddressOf LoadCodeRegistrationsAsyncCompleted
                Me.Invoke(uiMethod, remarkRegistrations, Nothing)

            End If

        Catch ex As Exception

            Logger.Instance.Log(ex, "5E1B")

            If Me.IsHandleCreated Then

                Dim uiMethod As Action(Of Dictionary(Of MobileRemarkGroup, List(Of CodeRegistration)), Exception) = AddressOf LoadCodeRegistrationsAsyncCompleted
                Me.Invoke(uiMethod, Nothing, ex)

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. On error, codes is Nothing, so the search collection is built empty
    ''' before the error is shown.
    ''' </summary>
    Private Sub LoadCodeRegistrationsAsyncCompleted(codes As Dictionary(Of MobileRemarkGroup, List(Of CodeRegistration)), ex As Exception)

        '' Close loading form
        _loadingForm.Close()

        '' Flatten MobileRemarkGroup <-> CodeRegistration structure
        Dim flatCodes As New List(Of KeyValuePair(Of CodeRegistration, MobileRemarkGroup))
        If codes IsNot Nothing Then
            For Each kvp As KeyValuePair(Of MobileRemarkGroup, List(Of CodeRegistration)) In codes
                For Each code In kvp.Value
                    flatCodes.Add(New KeyValuePair(Of CodeRegistration, MobileRemarkGroup)(code, kvp.Key))
                Next code
            Next kvp
        End If

        '' build collection search
        _codes = New CollectionSearch(Of KeyValuePair(Of CodeRegistration, MobileRemarkGroup))(flatCodes)

        '' No error occured
        If ex Is Nothing Then

            '' Initialize data grid
            InitializeGrid()

            Return

        End If

        '' A serious error occured when loading code registrations
        ErrorDialog.ShowError(Me, ex)

        '' Close form.
        DialogResult = DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' btnSelect_Click reads the code from the row Tag and the group from the remark group cell
    ''' Tag, so both tags are set even when that column is hidden.
    ''' </summary>
    Private Function CreateCodeRow(code As CodeRegistration, mobileRemarkGroup As MobileRemarkGroup) As DataGridViewRow

        Dim row As New DataGridViewRow

        row.CreateCells(dgvCodes)
        row.Tag = code

        Dim typeImage As IconContainer = code.GetTypeImage
        row.Cells(clmTypeImage.Index).Value = typeImage.Icon
        row.Cells(clmTypeImage.Index).ToolTipText = typeImage.ToolTip

        row.Cells(clmCode.Index).Value = code.Code

        row.Cells(clmLabel.Index).Value = code.Label

        ' The count is stored as a number and shown culture-formatted, for example 12345 is shown as
        ' "12,345" under en-US.
        row.Cells(clmDeviceRegistrationsCount.Index).Value = code.DeviceRegistrationsCount
        row.Cells(clmDeviceRegistrationsCount.Index).Style.Format = "N0"

        row.Cells(clmRemarkGroup.Index).Value = mobileRemarkGroup.Name
        row.Cells(clmRemarkGroup.Index).Tag = mobileRemarkGroup

        Return row

    End Function

    Private Sub RestoreGridSort()

        ' If no column has been sorted, there is nothing to reapply.
        If dgvCodes.SortedColumn Is Nothing Then Return

        If dgvCodes.SortOrder = SortOrder.Ascending Then

            dgvCodes.Sort(dgvCodes.SortedColumn, System.ComponentModel.ListSortDirection.Ascending)

        Else

            dgvCodes.Sort(dgvCodes.SortedColumn, System.ComponentModel.ListSortDirection.Descending)

        End If

    End Sub

    Private Sub Filter()

        ' CodeItemProcessing is called with the search text and each pair. The matches become
        ' LastResultSet, which InitializeGrid then displays.
        _codes.Search(txtSearch.Text, AddressOf CodeItemProcessing)

        InitializeGrid()

    End Sub

    Private Function CodeItemProcessing(searchPattern As String, codeRegistration As KeyValuePair(Of CodeRegistration, MobileRemarkGroup)) As Boolean

        Return FilterCodeItem(searchPattern, codeRegistration.Key)

    End Function

    Private Function FilterCodeItem(searchPattern As String, code As CodeRegistration) As Boolean

        ' This is a case-insensitive substring match, so the pattern "ab" matches the code "XAB1".
        If code.Code.IndexOf(searchPattern, StringComparison.InvariantCultureIgnoreCase) > -1 Then Return True

        ' When Label is Nothing, the comparison yields Nothing, which If treats as False.
        If code.Label?.IndexOf(searchPattern, StringComparison.InvariantCultureIgnoreCase) > -1 Then Return True

        Return False

    End Function

    Private Sub SaveColumnSettings()

        ' The grid's current column state is copied into the settings object before it is
        ' persisted.
        dgvCodes.TransferColumnSettings(My.Settings.CodeBrowserColumnSettings)

        Try
            My.Settings.Save()
        Catch ex As Exception
            ' A failed save is only logged, so closing the form still proceeds.
            Logger.Instance.Log(ex, "8B85")
        End Try

    End Sub

#End Region

#Region "Form Events"

#Region "Form"

    Private Sub frmCodeBrowser_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        '' Load codes
        LoadCodeRegistrationsAsync(_remarkGroup)

        '' Center no items label
        frmCodeBrowser_SizeChanged(Me, EventArgs.Empty)

    End Sub

    Private Sub frmCodeBrowser_Closing() Handles Me.Closing

        '' Save column settings
        SaveColumnSettings()

    End Sub

#End Region

#Region "Buttons"

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click

        SelectedCodes.Clear()

        ' Produces one reference per selected row, carrying the code's Id and caption and its
        ' group's ID.
        For Each selectedRow As DataGridViewRow In dgvCodes.SelectedRows

            Dim code As CodeRegistration = selectedRow.Tag
            Dim remarkGroup As MobileRemarkGroup = selectedRow.Cells(clmRemarkGroup.Index).Tag
            SelectedCodes.Add(RegistrationOptionReference.Create(code.Id, RegistrationOptionType.Code, code.GetCaption, remarkGroup.ID))

        Next selectedRow

        DialogResult = DialogResult.OK

    End Sub

#End Region

#Region "Search Box"

    Private Sub txtSearch_Search(sender As Object, e As EventArgs) Handles txtSearch.Executed
        Filter()
    End Sub

    Private Sub txtSearch_SearchCleared(sender As Object, e As EventArgs) Handles txtSearch.Cleared
        Filter()
    End Sub

#End Region

#Region "Data Grid View"

    Private Sub dgvCodes_SelectionChanged(sender As Object, e As EventArgs) Handles dgvCodes.SelectionChanged
        btnSelect.Enabled = dgvCodes.SelectedRows.Count > 0
    End Sub

    Private Sub dgvCodes_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvCodes.ItemSelectionRequest
        ' The grid's selection request goes through the Select button so the same path fills
        ' SelectedCodes. PerformClick does nothing while the button is disabled.
        btnSelect.PerformClick()
    End Sub

#End Region

#Region "Frame Panel"

    Private Sub frmCodeBrowser_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Centers the label within fplCodes: a 400-wide panel and a 100-wide label put it at x =
        ' 150.
        lblNoItems.Location = New Point((fplCodes.Width - lblNoItems.Width) / 2, (fplCodes.Height - lblNoItems.Height) / 2)
    End Sub

#End Region

#End Region

End Class
