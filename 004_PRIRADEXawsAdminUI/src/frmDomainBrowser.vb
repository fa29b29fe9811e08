' Shows a modal dialog that lists verified domain registrations from one remark group, or from
' every remark group, and lets the user pick some of them. When the form is shown, the
' registrations are gathered on a background delegate while a loading dialog blocks the UI. The
' callback moves the result back to the UI thread, which closes the loading dialog, wraps the
' domain and group pairs in a searchable collection and fills the grid. Search box events run the
' search again over that collection and rebuild the grid. Select turns the selected rows into
' RegistrationOptionReference entries and closes with OK, and column settings are saved on close.
Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Public Class frmDomainBrowser

    Private _loadingForm As frmLoading

    ''' <summary>
    ''' When Nothing, domains of every remark group are loaded and the remark group column is shown.
    ''' </summary>
    Private ReadOnly _remarkGroup As MobileRemarkGroup
    ''' <summary>
    ''' Pairs each verified domain with its owning remark group. It is Nothing until the first load
    ''' completes, then replaced on each load, and the grid shows its LastResultSet.
    ''' </summary>
    Private _domains As CollectionSearch(Of KeyValuePair(Of DomainRegistration, MobileRemarkGroup))
    ''' <summary>
    ''' Written only by btnSelect_Click, which clears it first, so it holds only the last confirmed
    ''' selection.
    ''' </summary>
    Private _SelectedDomains As New List(Of RegistrationOptionReference)

    Public ReadOnly Property SelectedDomains As List(Of RegistrationOptionReference)
        Get
            Return _SelectedDomains
        End Get
    End Property

    Public Sub New(ByVal remarkGroup As MobileRemarkGroup)
        Me._remarkGroup = remarkGroup

        InitializeComponent()

        SetupUI()
    End Sub

    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Domain)

        dgvDomains.RestoreColumnSettings(My.Settings.DomainBrowserColumnSettings.OrderBy(Function(c) c.Order))
    End Sub

    Private Sub InitializeGrid()
        Dim row As DataGridViewRow

        dgvDomains.Rows.Clear()

        ' The remark group column is needed only when domains from several groups can appear
        ' together.
        clmRemarkGroup.Visible = (_remarkGroup Is Nothing)

        For Each itm In _domains.LastResultSet
            row = CreateDomainRow(itm.Key, itm.Value)

            dgvDomains.Rows.Add(row)
        Next

        lblNoItems.Visible = (dgvDomains.RowCount = 0)

        dgvDomains.ClearSelection()

        ' Adding rows does not re-sort the grid, so the active column and direction are applied
        ' again after every rebuild.
        dgvDomains.RestoreGridSort()
        RestoreGridSort()
    End Sub

    Private Sub LoadDomainRegistrationsAsync(ByVal mobileRemarkGroup As MobileRemarkGroup)
        ' Created before the worker starts so the completion handler has a dialog to close.
        ' ShowDialog below blocks this method until that handler closes it.
        _loadingForm = New frmLoading(Me)
        _loadingForm.Text = My.Resources.Common_Message_LoadingDomains

        If (mobileRemarkGroup Is Nothing) Then
            ' BeginInvoke runs LoadDomainRegistrations on a thread pool thread and calls
            ' LoadDomainRegistrationsAsyncCallback when it finishes.
            Dim caller As New Func(Of List(Of MobileRemarkGroup), Dictionary(Of MobileRemarkGroup, List(Of DomainRegistration)))(AddressOf LoadDomainRegistrations)

            caller.BeginInvoke(MobileRemarkGroups.List.Values.ToList, AddressOf LoadDomainRegistrationsAsyncCallback, Nothing)
        Else
            Dim caller As New Func(Of List(Of MobileRemarkGroup), Dictionary(Of MobileRemarkGroup, List(Of DomainRegistration)))(AddressOf LoadDomainRegistrations)

            ' A single group is wrapped in a one-element list so the same worker serves both
            ' cases.
            caller.BeginInvoke(New List(Of MobileRemarkGroup)({mobileRemarkGroup}), AddressOf LoadDomainRegistrationsAsyncCallback, Nothing)
        End If

        _loadingForm.ShowDialog(Me)

        _loadingForm = Nothing
    End Sub

    Private Function LoadDomainRegistrations(ByVal mobileRemarkGroups As List(Of MobileRemarkGroup)) As Dictionary(Of MobileRemarkGroup, List(Of DomainRegistration))
        Dim result As New Dictionary(Of MobileRemarkGroup, List(Of DomainRegistration))
        Dim domains As List(Of DomainRegistration)

        For Each itm In mobileRemarkGroups
            ' Only Verified registrations are kept, and a group with none still gets an entry with
            ' an empty list.
            domains = itm.DomainRegistrations.Values.Where(Function(d) (d.Status = DomainRegistration.RegistrationStatus.Verified)).ToList

            result.Add(itm, domains)
        Next

        ' This pause runs on the worker thread, so the UI thread is not blocked by it.
        Threading.Thread.Sleep(200)

        Return result
    End Function

    Private Sub LoadDomainRegistrationsAsyncCallback(ByVal ar As IAsyncResult)
        Try
            ' EndInvoke returns the worker's dictionary, or rethrows any exception the worker
            ' raised, which then lands in the Catch below.
            Dim result As Dictionary(Of MobileRemarkGroup, List(Of DomainRegistration)) = DirectCast(DirectCast(ar, Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Func(Of List(Of MobileRemarkGroup), Dictionary(Of MobileRemarkGroup, List(Of DomainRegistration)))).EndInvoke(ar)

            ' Invoke needs a window handle, so if the handle does not exist the result or error is
            ' dropped.
            If (Me.IsHandleCreated) Then
                Dim deleg As New Action(Of Dictionary(Of MobileRemarkGroup, List(Of DomainRegistration)), Exception)(AddressOf LoadDomainRegistrationsAsyncCompleted)

                Me.Invoke(deleg, result, Nothing)
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "7EB3")

            If (Me.IsHandleCreated) Then
                Dim deleg As New Action(Of Dictionary(Of MobileRemarkGroup, List(Of DomainRegistration)), Exception)(AddressOf LoadDomainRegistrationsAsyncCompleted)

                Me.Invoke(deleg, Nothing, ex)
            End If
        End Try
    End Sub

    Private Sub LoadDomainRegistrationsAsyncCompleted(ByVal domains As Dictionary(Of MobileRemarkGroup, List(Of DomainRegistration)), ByVal ex As Exception)
        ' Closing the loading dialog ends the ShowDialog call in LoadDomainRegistrationsAsync.
        _loadingForm.Close()

        '...create domainRegistration list and swap domains...
        Dim registrations As New List(Of KeyValuePair(Of DomainRegistration, MobileRemarkGroup))

        ' After a failure domains is Nothing, and _domains becomes an empty collection rather than
        ' Nothing.
        If (domains IsNot Nothing) Then
            For Each entry In domains
                For Each itm In entry.Value
                    ' Flattens the groups into pairs: group A with two domains and group B with
                    ' one domain give three pairs.
                    registrations.Add(New KeyValuePair(Of DomainRegistration, MobileRemarkGroup)(itm, entry.Key))
                Next
            Next
        End If

        _domains = New CollectionSearch(Of KeyValuePair(Of DomainRegistration, MobileRemarkGroup))(registrations)

        If (ex Is Nothing) Then
            InitializeGrid()
        Else
            ErrorDialog.ShowError(Me, ex)
            ' Setting DialogResult closes this modal browser after the error is shown.
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub


#Region "filter domainRegistrations"
    Private Function CreateDomainRow(ByVal domain As DomainRegistration, ByVal mobileRemarkGroup As MobileRemarkGroup) As DataGridViewRow
        Dim gridRow As New DataGridViewRow()

        gridRow.CreateCells(dgvDomains)

        ' btnSelect_Click reads the domain back from the row Tag and the group back from the
        ' remark group cell's Tag.
        gridRow.Tag = domain

        Dim typeImage = domain.GetTypeImage

        gridRow.Cells(clmTypeImage.Index).Value = typeImage.Icon
        gridRow.Cells(clmTypeImage.Index).ToolTipText = typeImage.ToolTip
        gridRow.Cells(clmDomain.Index).Value = domain.DomainName
        gridRow.Cells(clmRegion.Index).Value = domain.Region
        ' N0 adds group separators and no decimals, so 12345 shows as "12,345" under en-US.
        gridRow.Cells(clmDeviceRegistrationsCount.Index).Value = domain.DeviceRegistrationsCount.ToString("N0", Globalization.CultureInfo.CurrentCulture)
        gridRow.Cells(clmRemarkGroup.Index).Value = mobileRemarkGroup.Name
        gridRow.Cells(clmRemarkGroup.Index).Tag = mobileRemarkGroup

        Return gridRow
    End Function

    Private Sub RestoreGridSort()
        If (dgvDomains.SortedColumn Is Nothing = False) Then
            If (dgvDomains.SortOrder = SortOrder.Ascending) Then
                dgvDomains.Sort(dgvDomains.SortedColumn, ListSortDirection.Ascending)
            Else
                dgvDomains.Sort(dgvDomains.SortedColumn, ListSortDirection.Descending)
            End If
        End If
    End Sub

    Private Sub Filter()
        ' CollectionSearch calls DomainItemProcessing for each pair with the search text, and
        ' InitializeGrid then shows the matches.
        _domains.Search(txtSearch.Text, AddressOf DomainItemProcessing)

        InitializeGrid()
    End Sub

    Private Function DomainItemProcessing(ByVal searchPattern As String, ByVal domainRegistration As KeyValuePair(Of DomainRegistration, MobileRemarkGroup)) As Boolean
        Return FilterDomainItem(searchPattern, domainRegistration.Key)
    End Function

    Private Function FilterDomainItem(ByVal searchPattern As String, ByVal domain As DomainRegistration) As Boolean
        ' Does a case-insensitive substring match on the domain name, then on the region. For
        ' example, "EU" matches the region "eu-west-1".
        If (domain.DomainName.IndexOf(searchPattern, StringComparison.InvariantCultureIgnoreCase) > -1) Then Return True

        If (domain.Region.IndexOf(searchPattern, StringComparison.InvariantCultureIgnoreCase) > -1) Then Return True

        Return False
    End Function
#End Region


    Private Sub SaveColumnSettings()
        ' Copies the grid's current column layout into the settings before saving. A failed save
        ' is only logged, so closing still goes ahead.
        dgvDomains.TransferColumnSettings(My.Settings.DomainBrowserColumnSettings)

        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "A5C1")
        End Try
    End Sub


    Private Sub frmDomainBrowser_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        LoadDomainRegistrationsAsync(_remarkGroup)
        ' LoadDomainRegistrationsAsync returns only after loading ends, so this centres the "no
        ' items" label against the final layout.
        frmDomainBrowser_SizeChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub frmDomainBrowser_Closing() Handles Me.Closing
        SaveColumnSettings()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Dim domain As DomainRegistration
        Dim remarkGroup As MobileRemarkGroup

        SelectedDomains.Clear()

        For Each row As DataGridViewRow In dgvDomains.SelectedRows
            domain = DirectCast(row.Tag, DomainRegistration)
            ' Reads the remark group stored in the cell Tag by CreateDomainRow.
            remarkGroup = DirectCast(row.Cells(clmRemarkGroup.Index).Tag, MobileRemarkGroup)

            SelectedDomains.Add(RegistrationOptionReference.Create(domain.Id, RegistrationOptionType.Domain, domain.GetCaption, remarkGroup.ID))
        Next

        ' Closes the dialog with OK, and the caller then reads SelectedDomains.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#Region "DomainsSearch"

    Private Sub txtSearch_Search(sender As Object, e As EventArgs) Handles txtSearch.Executed
        Filter()
    End Sub

    Private Sub txtSearch_SearchCleared(sender As Object, e As EventArgs) Handles txtSearch.Cleared
        ' With the text cleared the pattern is empty, IndexOf returns 0, and every domain matches
        ' again.
        Filter()
    End Sub

#End Region


    Private Sub dgvDomains_SelectionChanged(sender As Object, e As EventArgs) Handles dgvDomains.SelectionChanged
        ' Select is enabled only while at least one row is selected.
        btnSelect.Enabled = (dgvDomains.SelectedRows.Count > 0)
    End Sub

    Private Sub dgvDomains_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvDomains.ItemSelectionRequest
        ' Sends the grid's selection request through the Select button so the same collect and
        ' close logic runs.
        btnSelect.PerformClick()
    End Sub

    Private Sub frmDomainBrowser_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Centres the label inside the flow panel, with CInt rounding the half-pixel offsets.
        lblNoItems.Location = New Point(CInt((fplDomains.Width - lblNoItems.Width) / 2), CInt((fplDomains.Height - lblNoItems.Height) / 2))
    End Sub


End Class
