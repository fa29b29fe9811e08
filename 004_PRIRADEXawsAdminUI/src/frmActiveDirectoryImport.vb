' Runs a five-step wizard that reads values from a text file and resolves them to directory
' entities, so the caller can collect the rows the user keeps. GoForward and GoBackward move
' between steps, and GoToWizardStep sets up each page. The file is loaded into _import with the
' chosen encoding, and its values become grid rows whose indices are stored in _values. The domain
' list is fetched on a delegate thread, and the search runs in bgwQuery; both marshal results back
' with Invoke, and LockNavigation/UnlockNavigation keep the buttons disabled meanwhile. Resolved
' entities collect in _imported, keyed by distinguished name, and GetImportedDirectoryItems reads
' the checked rows once the dialog returns OK.
Imports System.Text
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.UI.Forms

Public Class frmActiveDirectoryImport

#Region " Variables "
#Region " Fields "
    ''' <summary>
    ''' Shows a callout on the summary step when fewer entities are in _imported than there are
    ''' rows.
    ''' </summary>
    Private _cp As New CalloutProvider
    Private _currentWizardStep As WizardStep
    Private _import As Core.DirectoryService.Import
    ''' <summary>
    ''' Created anew for each query so FormClosing cancels the search that bgwQuery is currently
    ''' running.
    ''' </summary>
    Private _directorySearch As Core.DirectoryService.DirectorySearch
    ''' <summary>
    ''' Maps grid row index to the raw file value; the search handlers use the id they receive as a
    ''' row index into dgvDirectoryItems.
    ''' </summary>
    Private _values As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' True once the full system encoding list is loaded; it stops cmbEncoding_SelectedIndexChanged
    ''' from reloading on its last item.
    ''' </summary>
    Private _showAllEncodingTypes As Boolean = False
    ''' <summary>
    ''' Keyed by distinguished name; filled item by item by DirectoryItemResolved and replaced by
    ''' the search result when DoWork gets one.
    ''' </summary>
    Private _imported As New Dictionary(Of String, Core.DirectoryService.Entity)
    ''' <summary>
    ''' Created on the first close attempt during a running query; it polls _queryCompleted through
    ''' TryClose.
    ''' </summary>
    Private _timer As Timer
    ''' <summary>
    ''' Set by bgwQuery_RunWorkerCompleted whether or not the run was cancelled, so a deferred close
    ''' can finish.
    ''' </summary>
    Private _queryCompleted As Boolean = False
#End Region

#Region " Enums"
    Private Enum WizardStep
        ''' <summary>
        ''' Selecting import file and encoding
        ''' </summary>
        FileSelection = 0
        ''' <summary>
        ''' Selecting the domain to serve as a base for searching objects
        ''' </summary>
        DomainSelection = 1
        ''' <summary>
        ''' Previewing the items to be searched
        ''' </summary>
        ValuePreview = 2
        ''' <summary>
        ''' Query running
        ''' </summary>
        ValueQuery = 3
        ''' <summary>
        ''' Summary of search
        ''' </summary>
        ValueSummary = 4
    End Enum

    Private Enum SearchType
        DistinguishedNames
        Misc
    End Enum
#End Region

#Region " Structures "
    ''' <summary>
    ''' Carries everything bgwQuery_DoWork needs, passed as the worker argument so the worker thread
    ''' does not read controls.
    ''' </summary>
    Private Structure SearchParam
        Private _searchType As SearchType
        Private _entryPoint As Core.DirectoryService.EntryPoint
        Private _category As Core.DirectoryService.DirectorySearch.CategoryTypes
        Private _values As Dictionary(Of Integer, String)

        Public ReadOnly Property SearchType As SearchType
            Get
                Return Me._searchType
            End Get
        End Property

        Public ReadOnly Property EntryPoint As Core.DirectoryService.EntryPoint
            Get
                Return Me._entryPoint
            End Get
        End Property

        Public ReadOnly Property Category As Core.DirectoryService.DirectorySearch.CategoryTypes
            Get
                Return Me._category
            End Get
        End Property

        Public Property Values As Dictionary(Of Integer, String)
            Get
                Return Me._values
            End Get
            Set(ByVal value As Dictionary(Of Integer, String))
                Me._values = value
            End Set
        End Property

        ''' <summary>
        ''' categoryType is left at None for distinguished-name searches, where
        ''' FindByDistinguishedNames takes no category.
        ''' </summary>
        Public Sub New(searchKind As SearchType, valueMap As Dictionary(Of Integer, String), entry As Core.DirectoryService.EntryPoint, Optional categoryType As Core.DirectoryService.DirectorySearch.CategoryTypes = Core.DirectoryService.DirectorySearch.CategoryTypes.None)
            Me._searchType = searchKind
            Me._entryPoint = entry
            Me._category = categoryType
            Me._values = valueMap
        End Sub
    End Structure
#End Region
    
#Region " Constructors "
    Public Sub New(scope As Core.RestrictionScope)
        InitializeComponent()

        Me._import = New Core.DirectoryService.Import
        Me._scope = scope

        SetupUI()
    End Sub
#End Region

#End Region

#Region " Methods "

    Private _scope As Core.RestrictionScope

#Region " Event handlers "

    Private Sub frmActiveDirectoryImport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An application exit closes the form at once, even while a query is running.
        If e.CloseReason = CloseReason.ApplicationExitCall Then Return

        ' While a query runs, the close is cancelled and retried by the timer every 80 ms until
        ' the worker has finished, so the form is not disposed under a worker that still invokes
        ' onto it.
        If bgwQuery.IsBusy Then
            bgwQuery.CancelAsync()
            Me._directorySearch.CancelSearch()
            Me.btnCancel.Enabled = False

            If Me._timer Is Nothing Then
                Me._timer = New Timer
                Me._timer.Interval = 80
                AddHandler Me._timer.Tick, AddressOf TryClose
            End If
            e.Cancel = True
            Me._timer.Start()
            Return
        End If

        ' Setting DialogResult on a modal form closes it with CloseReason.None, so OK or Abort set
        ' in code is kept; other closes, such as the window's close box, report Cancel.
        If e.CloseReason <> CloseReason.None Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub TryClose(sender As Object, e As EventArgs)
        ' Setting DialogResult closes the modal form; FormClosing runs again, now with the worker
        ' idle and CloseReason.None, so Abort stays the result.
        If Me._queryCompleted Then
            Me._timer.Stop()
            RemoveHandler Me._timer.Tick, AddressOf TryClose
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        End If
    End Sub

    Private Sub frmImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The tab headers are shrunk to a height of one, so pages are switched through
        ' GoToWizardStep rather than by clicking headers.
        Me.tbcImport.ItemSize = New Size(0, 1)
    End Sub

    Private Sub btnChooseFile_Click(sender As Object, e As EventArgs) Handles btnChooseFile.Click
        If Me.ofdCsv.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Return
        Me.txtFile.Text = Me.ofdCsv.FileName

        'Enable next button
        Me.btnNext.Enabled = True
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Me.GoForward()
    End Sub

    Private Sub btnPrevious_Click(sender As Object, e As EventArgs) Handles btnPrevious.Click
        Me.GoBackward()
    End Sub

    Private Sub cmbDomains_TextChanged(sender As Object, e As EventArgs) Handles cmbDomains.TextChanged
        Me.btnNext.Enabled = (Not String.IsNullOrEmpty(Me.cmbDomains.Text))
    End Sub

    Private Sub cmbEncoding_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEncoding.SelectedIndexChanged
        ' In the full list the last item is an ordinary EncodingInfo, so only the short list
        ' treats its last entry as the show-all request.
        If Me._showAllEncodingTypes Then Exit Sub

        ' The short list has nine items (automatic, seven encodings, show-all), so picking index 8
        ' swaps in the full list and opens it again; LoadEncodings then selects index 0, which
        ' re-enters here and exits because the flag is already set.
        If Me.cmbEncoding.SelectedIndex = Me.cmbEncoding.Items.Count - 1 Then
            Me.LoadEncodings(True)
            Me.cmbEncoding.DroppedDown = True
        End If
    End Sub

    Private Sub cbxShowAll_CheckedChanged(sender As Object, e As EventArgs) Handles cbxShowAll.CheckedChanged
        For Each row As DataGridViewRow In Me.dgvDirectoryItems.Rows
            ' Rows without a resolved entity keep Include false, because EditItemRow makes that
            ' cell read-only for them.
            If row.Cells(clmDirectoryObject.Index).Value Is Nothing Then Continue For
            row.Cells(clmInclude.Index).Value = Me.cbxShowAll.Checked
        Next
    End Sub

#Region " Directory Items DataGrid "
    Private Sub dgvDirectoryItems_ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs) Handles dgvDirectoryItems.ItemSelectionRequest
        ' Double-click actions apply only on the summary page; on preview rows no entity exists
        ' yet.
        If Me._currentWizardStep <> WizardStep.ValueSummary Then Return

        ' Resolved rows open their details, while failed or unresolved rows open the browser to
        ' pick a replacement entity.
        If e.Row.Cells(Me.clmDirectoryObject.Index).Value IsNot Nothing Then
            Me.ShowItemDetails()
        Else
            Me.ChangeItem()
        End If
    End Sub

    Private Sub dgvDirectoryItems_ContextMenuRequest(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgvDirectoryItems.ContextMenuRequest
        Me.csmDirectoryItems.Show(Me.dgvDirectoryItems, New Point(e.X, e.Y))
    End Sub

    Private Sub tsiViewDetails_Click(sender As Object, e As EventArgs) Handles tsiViewDetails.Click
        Me.ShowItemDetails()
    End Sub

    Private Sub tsiEditItem_Click(sender As Object, e As EventArgs) Handles tsiChangeItem.Click
        Me.ChangeItem()
    End Sub

    Private Sub csmDirectoryItems_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles csmDirectoryItems.Opening
        ' On the preview page the menu is suppressed, though the item fonts below are still
        ' updated.
        If Me._currentWizardStep = WizardStep.ValuePreview Then
            e.Cancel = True
        End If

        ' The bold item marks the action that a row selection request would take for the selected
        ' row.
        If Me.dgvDirectoryItems.SelectedRows(0).Cells(Me.clmDirectoryObject.Index).Value IsNot Nothing Then
            Me.tsiViewDetails.Font = New Font(Me.tsiViewDetails.Font, FontStyle.Bold)
            Me.tsiChangeItem.Font = New Font(Me.tsiChangeItem.Font, FontStyle.Regular)
            Me.tsiViewDetails.Enabled = True
        Else
            Me.tsiViewDetails.Font = New Font(Me.tsiViewDetails.Font, FontStyle.Regular)
            Me.tsiChangeItem.Font = New Font(Me.tsiChangeItem.Font, FontStyle.Bold)
            Me.tsiViewDetails.Enabled = False
        End If
    End Sub
#End Region

#End Region

#Region " Private "

    Private Sub SetupUI()
        Select Case Me._scope
            Case Core.RestrictionScope.Include
                Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Include)
            Case Else
                Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Exclude)
        End Select
       
        'Load start step
        Me.GoToWizardStep(WizardStep.FileSelection)

        'Load encodings
        Me.LoadEncodings(False)
    End Sub

    ''' <summary>
    ''' Called by the owner after the dialog closes; only rows with Include checked are returned,
    ''' and these always hold an entity because Include can be true only where EditItemRow stored
    ''' one.
    ''' </summary>
    Public Function GetImportedDirectoryItems() As List(Of Core.DirectoryService.Entity)
        Dim result As New List(Of Core.DirectoryService.Entity)

        For Each row As DataGridViewRow In Me.dgvDirectoryItems.Rows
            If DirectCast(row.Cells(clmInclude.Index).Value, Boolean) Then
                Dim entity = DirectCast(row.Cells(Me.clmDirectoryObject.Index).Value, Core.DirectoryService.Entity)

                ' Entities already cached under the same source ID and object identifier are
                ' swapped for the cached instance, so callers share one object per directory item;
                ' new ones are added to the cache.
                If Not Core.DirectoryServiceEntityCache.ContainsEntity(entity.Source.ID, entity.ObjectIdentifier.Value) Then
                    Core.DirectoryServiceEntityCache.AddOrUpdate(entity)
                Else
                    entity = Core.DirectoryServiceEntityCache.GetEntity(entity.Source.ID, entity.ObjectIdentifier.Value)
                End If

                result.Add(entity)
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Index 0 is always the automatic entry, which LoadFile turns into a Nothing encoding.
    ''' </summary>
    Private Sub LoadEncodings(showAllEncodingTypes As Boolean)
        Me._showAllEncodingTypes = showAllEncodingTypes

        Me.cmbEncoding.Items.Clear()
        Me.cmbEncoding.Items.Add(My.Resources.frmActiveDirectoryImport_Encoding_Automatically)

        If Me._showAllEncodingTypes Then
            ' The full list holds EncodingInfo objects shown by DisplayName, while the short list
            ' holds Encoding objects shown by EncodingName; LoadFile handles both types.
            Me.cmbEncoding.DisplayMember = "DisplayName"

            For Each ei As EncodingInfo In System.Text.Encoding.GetEncodings
                Me.cmbEncoding.Items.Add(ei)
            Next
        Else
            Me.cmbEncoding.DisplayMember = "EncodingName"
            Me.cmbEncoding.Items.Add(System.Text.Encoding.ASCII)
            Me.cmbEncoding.Items.Add(System.Text.Encoding.BigEndianUnicode)
            Me.cmbEncoding.Items.Add(System.Text.Encoding.Default)
            Me.cmbEncoding.Items.Add(System.Text.Encoding.Unicode)
            Me.cmbEncoding.Items.Add(System.Text.Encoding.UTF32)
            Me.cmbEncoding.Items.Add(System.Text.Encoding.UTF7)
            Me.cmbEncoding.Items.Add(System.Text.Encoding.UTF8)
            Me.cmbEncoding.Items.Add(My.Resources.frmActiveDirectoryImport_Encoding_ShowAll)
        End If

        Me.cmbEncoding.SelectedIndex = 0
    End Sub

    Private Sub LoadFile(fileName As String)
        ' Nothing lets _import choose the encoding itself.
        If Me.cmbEncoding.SelectedIndex = 0 Then
            Me._import.LoadTextFile(fileName, Nothing)
        Else
            Dim enc As Encoding
            ' The show-all string cannot be selected here, because selecting it reloads the list
            ' and moves the selection back to index 0.
            If TypeOf Me.cmbEncoding.SelectedItem Is EncodingInfo Then
                enc = DirectCast(Me.cmbEncoding.SelectedItem, EncodingInfo).GetEncoding
            Else
                enc = DirectCast(Me.cmbEncoding.SelectedItem, Encoding)
            End If

            Me._import.LoadTextFile(fileName, enc)
        End If
    End Sub

    ''' <summary>
    ''' The current enabled states are kept in the buttons' Tag so UnlockNavigation can restore them
    ''' after the background work; every lock is paired with an unlock in FillDomains,
    ''' ShowDomainsError or bgwQuery_RunWorkerCompleted.
    ''' </summary>
    Private Sub LockNavigation()
        Me.btnPrevious.Tag = Me.btnPrevious.Enabled
        Me.btnPrevious.Enabled = False
        Me.btnNext.Tag = Me.btnNext.Enabled
        Me.btnNext.Enabled = False
    End Sub

    Private Sub UnlockNavigation()
        ' A Tag that was never set by LockNavigation leaves the button unchanged.
        If TypeOf Me.btnPrevious.Tag Is Boolean Then
            Me.btnPrevious.Enabled = DirectCast(Me.btnPrevious.Tag, Boolean)
        End If
        If TypeOf Me.btnNext.Tag Is Boolean Then
            Me.btnNext.Enabled = DirectCast(Me.btnNext.Tag, Boolean)
        End If
    End Sub

    Private Sub GoBackward()
        ' The select-all box and callout belong only to the summary page and are hidden whenever
        ' the user steps back.
        Me.cbxShowAll.Visible = False
        Me._cp.Hide()

        Select Case Me._currentWizardStep
            Case WizardStep.DomainSelection
                Me.GoToWizardStep(WizardStep.FileSelection)
            Case WizardStep.ValuePreview, WizardStep.ValueQuery, WizardStep.ValueSummary
                ' A distinguished-name file with no configured directory services skips the domain
                ' page on the way back and returns to file selection.
                If Me._import.ContainsDistinguishedNames AndAlso Core.Settings.Instance.DirectoryServices.Count = 0 Then
                    Me.GoToWizardStep(WizardStep.FileSelection)
                Else
                    Me.GoToWizardStep(WizardStep.DomainSelection)
                End If
        End Select
    End Sub

    Private Sub GoForward()
        Select Case Me._currentWizardStep
            Case WizardStep.FileSelection
                Try
                    ' LoadFile may throw on an unreadable file; the wizard then stays on file
                    ' selection and shows the error.
                    Me.LoadFile(Me.ofdCsv.FileName)
                    Me.GoToWizardStep(WizardStep.DomainSelection)
                Catch ex As Exception
                    Core.Logger.Instance.Log(ex, "098D")
                    ErrorDialog.ShowError(Me, ex)
                End Try
            Case WizardStep.DomainSelection
                Me.GoToWizardStep(WizardStep.ValuePreview)
            Case WizardStep.ValuePreview
                Me.GoToWizardStep(WizardStep.ValueQuery)
            Case WizardStep.ValueQuery
                Me.GoToWizardStep(WizardStep.ValueSummary)
            Case WizardStep.ValueSummary
                ' Leaving the summary with OK closes the dialog; the owner then reads
                ' GetImportedDirectoryItems.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End Select
    End Sub

    Private Sub GoToWizardStep(ByVal [step] As WizardStep)
        ' Previous is enabled on every page except the first.
        Me.btnPrevious.Enabled = ([step] <> WizardStep.FileSelection AndAlso [step] <= WizardStep.ValueSummary)
        Me._currentWizardStep = [step]

        Select Case [step]
            Case WizardStep.FileSelection
                'configuration
                Me.lblDescription.Text = My.Resources.frmActiveDirectoryImport_WizardStep_FileSelection_Description
                Me.tbcImport.SelectedTab = Me.tabFileSelection
                Me.btnNext.Text = My.Resources.frmActiveDirectoryImport_WizardStep_Default_NextButtonText
                'precondition
                Me.btnNext.Enabled = (Not String.IsNullOrEmpty(Me.txtFile.Text))
            Case WizardStep.DomainSelection
                'configuration
                Me.lblType.Visible = Not Me._import.ContainsDistinguishedNames
                Me.pnlType.Visible = Not Me._import.ContainsDistinguishedNames

                If Me._import.ContainsDistinguishedNames Then
                    Me.lblDescription.Text = My.Resources.frmActiveDirectoryImport_WizardStep_DomainSelection_DomainOnly_Description
                Else
                    Me.lblDescription.Text = My.Resources.frmActiveDirectoryImport_WizardStep_DomainSelection_Description
                End If

                Me.tbcImport.SelectedTab = Me.tabDomainSelection
                Me.btnNext.Text = My.Resources.frmActiveDirectoryImport_WizardStep_Default_NextButtonText
                'precondition
                Me.btnNext.Enabled = (Not String.IsNullOrEmpty(Me.cmbDomains.Text))

                ' LoadDomains returns at once once the combo has items, so the list is fetched
                ' only the first time this page opens.
                Me.LoadDomains()
            Case WizardStep.ValuePreview
                'configuration
                Me.lblDescription.Text = My.Resources.frmActiveDirectoryImport_WizardStep_ValuePreview_Description
                Me.tbcImport.SelectedTab = Me.tabPreview
                Me.btnNext.Text = My.Resources.frmActiveDirectoryImport_WizardStep_ValuePreview_NextButtonText
                ' The preview grid is rebuilt on each visit, so stepping back and forward again
                ' resets all rows to unresolved.
                Me.PreviewFileData()
            Case WizardStep.ValueQuery
                'configuration
                Me.lblDescription.Text = My.Resources.frmActiveDirectoryImport_WizardStep_ValueQuery_Description
                Me.tbcImport.SelectedTab = Me.tabPreview
                Me.QueryActiveDirectoryItems()
            Case WizardStep.ValueSummary
                'configuration
                Me.lblDescription.Text = My.Resources.frmActiveDirectoryImport_WizardStep_ValueSummary_Description
                Me.tbcImport.SelectedTab = Me.tabPreview
                'propose to cancel when user clicked on Next while still loading
                If Me.dgvDirectoryItems.RowCount > Me._imported.Count Then
                    Me._cp.Show(Me, My.Resources.frmActiveDirectoryImport_WizardStep_ValueSummary_CalloutProvider_Title, My.Resources.frmActiveDirectoryImport_WizardStep_ValueSummary_CalloutProvider_IncompleteItems, False)
                End If
                Me.btnNext.Text = My.Resources.frmActiveDirectoryImport_WizardStep_ValueSummary_NextButtonText
        End Select
    End Sub

    Private Sub LoadDomains()
        ' The combo shows a loading text and the wizard is locked until FillDomains or
        ' ShowDomainsError runs back on the UI thread.
        If Me.cmbDomains.Items.Count <> 0 Then Return

        Me.cmbDomains.Text = My.Resources.frmActiveDirectoryImport_Domains_Loading
        Me.cmbDomains.Enabled = False

        Me.Cursor = Cursors.WaitCursor

        Me.LockNavigation()

        Dim caller As New Func(Of List(Of Core.DirectoryService.EntryPoint))(AddressOf Me.GetDomains)
        ' BeginInvoke runs GetDomains on a thread-pool thread and calls GetDomainsCallback on that
        ' thread when it finishes.
        caller.BeginInvoke(AddressOf Me.GetDomainsCallback, Nothing)
    End Sub

    Private Function GetDomains() As List(Of Core.DirectoryService.EntryPoint)
        ' Configured services are tried with the default one first, because ordering Booleans
        ' descending puts True before False.
        If Core.Settings.Instance.DirectoryServices.Count > 0 Then
            Dim result As New List(Of Core.DirectoryService.EntryPoint)

            For Each ds In Core.Settings.Instance.DirectoryServices.Values.OrderByDescending(Function(d) d.IsDefault)
                Try
                    result.Add(ds.GetEntryPoint)
                Catch ex As System.DirectoryServices.Protocols.LdapException
                    ' Only invalid credentials lead to a prompt, which must run on the UI thread,
                    ' hence Me.Invoke; any other LDAP error on the first try skips that service.
                    If ex.ErrorCode = NativeMethods.LDAP_INVALID_CREDENTIALS AndAlso DirectCast(Me.Invoke(New Func(Of Core.DirectoryServiceSource, Boolean)(AddressOf Me.QueryDirectoryServiceCredentials), ds), Boolean) Then
                        Try
                            result.Add(ds.GetEntryPoint)
                        Catch ex2 As System.DirectoryServices.Protocols.LdapException
                            ' On the retry, other LDAP errors propagate to GetDomainsCallback,
                            ' while invalid credentials again skip that service.
                            If ex2.ErrorCode <> NativeMethods.LDAP_INVALID_CREDENTIALS Then Throw
                            'user entered invalid credentials - give up
                        End Try
                    End If
                End Try
            Next

            Return result
        Else
            ' With no configured services, the forest's own domains are offered instead.
            Return Core.DirectoryService.DirectorySearch.GetForestDomains
        End If
    End Function

    Private Function QueryDirectoryServiceCredentials(directoryService As Core.DirectoryServiceSource) As Boolean
        ' Returns False without a dialog once the form has no handle, so the caller skips the
        ' service.
        If Me.IsHandleCreated Then
            Dim dlgCredentials As New frmDirectoryServiceCredentials(directoryService)

            dlgCredentials.ShowDialog(Me)
            If dlgCredentials.DialogResult = System.Windows.Forms.DialogResult.OK Then
                ' New credentials replace any earlier ones for the same service in the temporary
                ' settings, which the retried GetEntryPoint then uses.
                If Core.TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.ContainsKey(directoryService) Then
                    Core.TemporarySettings.Instance.AlternativeDirectoryServiceCredentials(directoryService) = dlgCredentials.Credentials
                Else
                    Core.TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.Add(directoryService, dlgCredentials.Credentials)
                End If

                Return True
            End If
        End If

        Return False
    End Function

    Private Sub GetDomainsCallback(ar As IAsyncResult)
        Try
            ' After the form's handle is gone the result is dropped, since Invoke would fail
            ' without a window.
            If Me.IsHandleCreated Then
                Dim callerAr = DirectCast(ar, System.Runtime.Remoting.Messaging.AsyncResult)
                Dim caller = DirectCast(callerAr.AsyncDelegate, Func(Of List(Of Core.DirectoryService.EntryPoint)))

                ' EndInvoke rethrows any exception from GetDomains, which is then logged and shown
                ' below.
                Dim domains = caller.EndInvoke(ar)
                Me.Invoke(New Action(Of List(Of Core.DirectoryService.EntryPoint))(AddressOf Me.FillDomains), domains)
            End If
        Catch ex As Exception
            Core.Logger.Instance.Log(ex, "0B54")
            If Me.IsHandleCreated Then
                Me.Invoke(New Action(Of Exception)(AddressOf Me.ShowDomainsError), ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Restores the combo, cursor and buttons the same way FillDomains does, so the user can retry
    ''' or go back.
    ''' </summary>
    Private Sub ShowDomainsError(ex As Exception)
        Me.cmbDomains.Enabled = True
        Me.Cursor = Cursors.Default
        Me.UnlockNavigation()
        ErrorDialog.ShowError(Me, ex, My.Resources.frmActiveDirectoryImport_Domains_ExceptionDialogMessage)
    End Sub

    Private Sub FillDomains(domains As List(Of Core.DirectoryService.EntryPoint))
        Me.cmbDomains.Items.Clear()
        Me.cmbDomains.DisplayMember = "Name"

        For Each domain In domains
            Me.cmbDomains.Items.Add(domain)
        Next

        Me.cmbDomains.Enabled = True
        Me.Cursor = Cursors.Default
        Me.UnlockNavigation()

        ' The first domain, the default configured service when there is one, is preselected and
        ' enables Next.
        If Me.cmbDomains.Items.Count > 0 Then
            Me.cmbDomains.SelectedItem = Me.cmbDomains.Items(0)
            Me.btnNext.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Throws when no type option is checked, which stops QueryActiveDirectoryItems before the
    ''' worker starts.
    ''' </summary>
    Private Function GetCategoryType() As Core.DirectoryService.DirectorySearch.CategoryTypes
        If Me.rdbUser.Checked Then
            Return Core.DirectoryService.DirectorySearch.CategoryTypes.Users
        ElseIf Me.rdbGroup.Checked Then
            Return Core.DirectoryService.DirectorySearch.CategoryTypes.Groups
        ElseIf Me.rdbComputer.Checked Then
            Return Core.DirectoryService.DirectorySearch.CategoryTypes.Computers
        ElseIf Me.rdbOrgUnit.Checked Then
            Return Core.DirectoryService.DirectorySearch.CategoryTypes.OrganisationalUnits
        Else
            Throw New Exception("Invalid category selected!")
        End If
    End Function

    ''' <summary>
    ''' A value row starts unresolved: white status, status value 1, and Include off and read-only.
    ''' </summary>
    Private Function CreateValueRow(ByVal value As String) As DataGridViewRow
        Dim row As New DataGridViewRow()
        row.CreateCells(Me.dgvDirectoryItems)

        row.Cells(clmDataValue.Index).Value = value
        Me.EditItemRow(row, Nothing)

        Return row
    End Function

    Private Function CreateItemRow(item As Core.DirectoryService.Entity) As DataGridViewRow
        Dim row As New DataGridViewRow()
        row.CreateCells(Me.dgvDirectoryItems)

        Return Me.EditItemRow(row, item)
    End Function

    ''' <summary>
    ''' The hidden sort columns rank status as 0 resolved, 1 pending and 2 failed, and type image as
    ''' -1 for rows without an entity; a non-Nothing reason marks the row as failed with that text
    ''' as its tooltip.
    ''' </summary>
    Private Function EditItemRow(row As DataGridViewRow, item As Core.DirectoryService.Entity, Optional reason As String = Nothing) As DataGridViewRow
        If item IsNot Nothing Then
            Dim imageContainer = item.GetTypeImage(False)
            row.Cells(clmTypeImage.Index).Value = imageContainer.Icon
            row.Cells(clmTypeImage.Index).ToolTipText = imageContainer.ToolTip
            row.Cells(clmTypeImageValue.Index).Value = imageContainer.SortIndex
            row.Cells(clmID.Index).Value = item.ID
            row.Cells(clmInclude.Index).Value = True
            row.Cells(clmInclude.Index).ReadOnly = False
            row.Cells(clmName.Index).Value = item.Name
            row.Cells(clmDescription.Index).Value = item.Description
            row.Cells(clmStatus.Index).Value = My.Resources.BulletGreen
            row.Cells(clmStatus.Index).ToolTipText = My.Resources.frmActiveDirectoryImport_Status_Checked
            row.Cells(clmStatusValue.Index).Value = 0
            row.Cells(clmDirectoryObject.Index).Value = item
        Else
            row.Cells(clmInclude.Index).Value = False
            row.Cells(clmInclude.Index).ReadOnly = True
            row.Cells(clmTypeImage.Index).Value = New Bitmap(16, 16)
            row.Cells(clmTypeImageValue.Index).Value = -1
            row.Cells(clmDirectoryObject.Index).Value = Nothing

            If reason IsNot Nothing Then
                row.Cells(clmName.Index).Value = "-"
                row.Cells(clmDescription.Index).Value = "-"
                row.Cells(clmStatus.Index).Value = My.Resources.BulletRed
                row.Cells(clmStatus.Index).ToolTipText = reason
                row.Cells(clmStatusValue.Index).Value = 2
            Else
                row.Cells(clmStatus.Index).Value = My.Resources.BulletWhite
                row.Cells(clmStatusValue.Index).Value = 1
            End If
        End If

        Return row
    End Function

#Region " Preview "
    Private Sub PreviewFileData()
        Me.clmDescription.Visible = False

        Me.dgvDirectoryItems.Rows.Clear()
        Me._values.Clear()

        Me.dgvDirectoryItems.SuspendLayout()
        For Each value In Me._import.Values
            ' Rows.Add returns the new row's index, so values "a" and "b" give _values {0:"a",
            ' 1:"b"}, the ids the search reports back.
            Me._values.Add(Me.dgvDirectoryItems.Rows.Add(Me.CreateValueRow(value)), value)
        Next
        Me.dgvDirectoryItems.ResumeLayout()
    End Sub
#End Region

#Region " Search "
    Private Sub QueryActiveDirectoryItems()
        'configuration
        Me.clmDescription.Visible = True

        Me.Cursor = Cursors.WaitCursor
        Me.LockNavigation()

        Me.pgbQuery.Visible = True
        Me.pgbQuery.Value = 0
        ' Each resolved or failed item advances the bar by one, so a full run ends at the row
        ' count.
        Me.pgbQuery.Maximum = Me.dgvDirectoryItems.RowCount

        Me._directorySearch = New Core.DirectoryService.DirectorySearch()

        ' Entries from an earlier run are dropped so the summary count reflects only this query.
        If Me._imported IsNot Nothing Then Me._imported.Clear()

        'and run the query in the background
        Dim sp As SearchParam
        If Me._import.ContainsDistinguishedNames Then
            sp = New SearchParam(SearchType.DistinguishedNames, Me._values, DirectCast(Me.cmbDomains.SelectedItem, Core.DirectoryService.EntryPoint))
            Me.bgwQuery.RunWorkerAsync(sp)
        Else
            ' Distinguished-name files search without a category, while other files use the
            ' selected object type.
            sp = New SearchParam(SearchType.Misc, Me._values, DirectCast(Me.cmbDomains.SelectedItem, Core.DirectoryService.EntryPoint), Me.GetCategoryType)
            Me.bgwQuery.RunWorkerAsync(sp)
        End If
    End Sub
#End Region

    Private Sub ShowItemDetails()
        Dim o As Object = Me.dgvDirectoryItems.SelectedRows(0).Cells(Me.clmDirectoryObject.Index).Value

        If o IsNot Nothing Then
            Dim frm = New frmActiveDirectoryDetails()
            frm.ShowDialog(Me, DirectCast(o, Core.DirectoryService.Entity), Nothing, frmActiveDirectoryDetails.ActionType.View)
        End If
    End Sub

    Private Sub ChangeItem()
        Dim dlg As New frmDirectoryServiceBrowser(False, Me._scope, DirectCast(Me.cmbDomains.SelectedItem, Core.DirectoryService.EntryPoint), frmDirectoryServiceBrowser.InitialTab.Search)
        If dlg.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        ' Only the first selected entity is used, and EditItemRow turns the row into a resolved,
        ' included row.
        Dim item = dlg.SelectedEntities.First
        Dim oldItem = TryCast(Me.dgvDirectoryItems.SelectedRows(0).Cells(Me.clmDirectoryObject.Index).Value, Core.DirectoryService.Entity)
        Me.EditItemRow(Me.dgvDirectoryItems.SelectedRows(0), item)
        ' The previous entity's entry and any entry under the new name are removed first, so the
        ' newly chosen entity is stored under its distinguished name.
        If oldItem IsNot Nothing Then Me._imported.Remove(oldItem.DistinguishedName)
        Me._imported.Remove(item.DistinguishedName)
        If Not Me._imported.ContainsKey(item.DistinguishedName) Then
            Me._imported.Add(item.DistinguishedName, item)
        End If
    End Sub
#End Region

#Region " Background worker "
    Private Sub bgwQuery_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwQuery.DoWork
        Try
            Dim param = DirectCast(e.Argument, SearchParam)

            ' The handlers are attached for each run and detached in Finally, so repeated queries
            ' do not receive duplicate events.
            AddHandler Me._directorySearch.DirectoryItemResolved, AddressOf Me.DirectoryItemResolved
            AddHandler Me._directorySearch.ResolvingDirectoryItemFailed, AddressOf Me.ResolvingDirectoryItemFailed

            Dim result As Dictionary(Of String, Core.DirectoryService.Entity)
            If param.SearchType = SearchType.DistinguishedNames Then
                result = Me._directorySearch.FindByDistinguishedNames(param.EntryPoint, param.Values)
            Else
                result = Me._directorySearch.FindItems(param.EntryPoint, param.Values, param.Category)
            End If

            ' A Nothing result keeps the entries DirectoryItemResolved already added one by one.
            If result IsNot Nothing Then Me._imported = result
        Catch
            ' Rethrowing hands the error to bgwQuery_RunWorkerCompleted through e.Error after
            ' Finally has detached the handlers.
            Throw
        Finally
            RemoveHandler Me._directorySearch.DirectoryItemResolved, AddressOf Me.DirectoryItemResolved
            RemoveHandler Me._directorySearch.ResolvingDirectoryItemFailed, AddressOf Me.ResolvingDirectoryItemFailed
        End Try
    End Sub

    Private Sub bgwQuery_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwQuery.RunWorkerCompleted
        ' Only a run not reported as cancelled restores the UI and moves to the summary; a failed
        ' run still reaches the summary with its rows as far as they got.
        If Not e.Cancelled Then
            Me.pgbQuery.Visible = False
            Me.cbxShowAll.Visible = True
            Me.Cursor = Cursors.Default
            Me.UnlockNavigation()
            If e.Error IsNot Nothing Then
                ErrorDialog.ShowError(Me, e.Error)
            End If
            Me.GoToWizardStep(WizardStep.ValueSummary)
        End If

        Me._queryCompleted = True
    End Sub

    Private Sub DirectoryItemResolved(id As Integer, item As Core.DirectoryService.Entity)
        ' Once cancellation is requested, results are ignored, so no row or progress update
        ' happens while the form is closing.
        If Me.bgwQuery.CancellationPending Then Return

        If Me.InvokeRequired Then
            ' Invoke runs the update synchronously on the UI thread and blocks the worker until
            ' the row is changed.
            Me.Invoke(New Action(Of Integer, Core.DirectoryService.Entity)(AddressOf Me.DirectoryItemResolved), id, item)
            Return
        End If

        ' Dictionary.Add throws if the same distinguished name is reported twice.
        Me._imported.Add(item.DistinguishedName, item)

        'update data row
        Me.EditItemRow(Me.dgvDirectoryItems.Rows(id), item)

        'update progress bar
        Me.pgbQuery.Value += 1
    End Sub

    ''' <summary>
    ''' The failure reason becomes the row's tooltip through EditItemRow; a reason with no text of
    ''' its own shows its enum name.
    ''' </summary>
    Private Sub ResolvingDirectoryItemFailed(id As Integer, reason As Core.DirectoryService.DirectorySearch.SearchFailedReason, ex As Exception)
        If Me.bgwQuery.CancellationPending Then Return

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Integer, Core.DirectoryService.DirectorySearch.SearchFailedReason, Exception)(AddressOf Me.ResolvingDirectoryItemFailed), id, reason, ex)
            Return
        End If

        Dim r As String
        Dim row = Me.dgvDirectoryItems.Rows(id)

        Select Case reason
            Case Core.DirectoryService.DirectorySearch.SearchFailedReason.ItemAlreadyExists
                r = My.Resources.frmActiveDirectoryImport_Status_ItemAlreadyExists
            Case Core.DirectoryService.DirectorySearch.SearchFailedReason.ItemDetailsIncomplete
                r = My.Resources.frmActiveDirectoryImport_Status_ItemDetailsIncomplete
            Case Core.DirectoryService.DirectorySearch.SearchFailedReason.ItemNotFound
                r = My.Resources.frmActiveDirectoryImport_Status_ItemNotFound
            Case Core.DirectoryService.DirectorySearch.SearchFailedReason.ExceptionOccured
                If ex IsNot Nothing Then
                    ' The exception's message and type name fill the resource's format
                    ' placeholder, e.g. "Timeout(System.TimeoutException)".
                    r = String.Format(My.Resources.frmActiveDirectoryImport_Status_ExceptionOccured, ex.Message & "(" & ex.GetType.ToString & ")")
                Else
                    r = String.Format(My.Resources.frmActiveDirectoryImport_Status_ExceptionOccured, String.Empty)
                End If
            Case Else
                r = reason.ToString
        End Select

        Me.EditItemRow(row, Nothing, r)

        'update progress bar
        Me.pgbQuery.Value += 1
    End Sub
#End Region

#End Region

End Class
