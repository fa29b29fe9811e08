' A user control that searches a directory service for objects matching one attribute condition
' and lists up to 100 of them in a grid. A caller invokes one of the FillList overloads or
' FillListWithoutFilter, which store the query in fields, restore column layout and sort, then
' call PerformSearch. QueryAffectedObjects runs DirectorySearch.FindByAttribute on a pool thread
' through delegate BeginInvoke, and SearchCallback marshals each result and the final count back
' with Invoke. BlockUI and UnblockUI bracket every search and set or clear _isSearching. If an
' entry point lookup fails with invalid credentials, the user is prompted, the credentials are
' kept for the session, and the lookup is retried. CloseView persists the column layout, with one
' settings set for Azure Active Directory sources and another for all other sources.
Imports System.Threading
Imports PRIRADEX.aws.Admin.Core
Imports System.DirectoryServices.Protocols
Imports System.Text
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.Utils.UI.Forms

''' <summary>
''' Allows to select a Directory Service Object. Object is selected by a direct search
''' in the Directory Service. Only common attributes can be selected
''' </summary>
''' <remarks></remarks>
Public Class DirectoryServiceObjectSelection
#Region "Private Data Members"

    ''' <summary>
    ''' The source's Type selects the column settings set and the GUID/SID formatting, and the
    ''' source is the key under which alternative credentials are stored.
    ''' </summary>
    Private _source As IDirectoryServiceSource
    ''' <summary>
    ''' Passed to every search, and replaced by the result of QueryCurrentEntryPoint after the user
    ''' enters new credentials.
    ''' </summary>
    Private _entryPoint As EntryPoint
    ''' <summary>
    ''' Created once in the constructor and reused by every search: ResetSearch runs before each
    ''' query and CancelSearch is called from the cancel link.
    ''' </summary>
    Private ReadOnly _directorySearch As DirectorySearch
    ''' <summary>
    ''' The query parameters are stored by the Fill methods and read again on each
    ''' QueryAffectedObjects call, so a retry after re-authentication repeats the same query.
    ''' </summary>
    Private _attributeObjectType As ObjectType
    Private _attribute As AttributeDefinition
    Private _attributeValue As AttributeComparisonValue
    Private _comparisonType As AttributeComparisonType
    ''' <summary>
    ''' Set to True in PerformSearch and cleared only in UnblockUI, so it stays True until the
    ''' results or an error have been marshalled back.
    ''' </summary>
    Private _isSearching As Boolean = False
    ''' <summary>
    ''' When True, the search is sent with no comparison value and AttributeComparisonType.Any, so
    ''' the stored value and comparison type are not used.
    ''' </summary>
    Private _ignoreFilter As Boolean = False

#End Region

#Region "Public Events"

    ''' <summary>
    ''' Raised only by the Refresh menu item. The control does not search again by itself, so the
    ''' handler decides what to reload.
    ''' </summary>
    Public Event RefreshList(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised on the UI thread from OnErrorOccurred after the UI has been unblocked. The exception
    ''' is wrapped in ErrorEventArgs.
    ''' </summary>
    Public Event ErrorOccurred(ByVal sender As Object, ByVal e As System.IO.ErrorEventArgs)

#End Region

#Region "Public Properties"

    <ComponentModel.Browsable(True)>
    Public Property ShowMenu As Boolean
        Get
            Return Me.tspActionsBar.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.tspActionsBar.Visible = value
        End Set
    End Property

    Public ReadOnly Property IsSearching As Boolean
        Get
            Return _isSearching
        End Get
    End Property

    Public ReadOnly Property IsIgnoringFilter As Boolean
        Get
            Return _ignoreFilter
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Clears designer placeholder texts, and keeps the cancel link hidden until BlockUI shows it.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add initialization code after InitializeComponent().
        Me.clmAttribute.HeaderText = String.Empty
        Me.lblRowCount.Text = String.Empty
        Me.lblMessage.Text = String.Empty
        Me.lnkCancel.Visible = False

        ' initialize directory service search (runs in background thread)
        Me._directorySearch = New DirectorySearch
    End Sub

#Region "Directory Service Object List"

    Private Sub tmiRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiRefresh.Click
        RaiseEvent RefreshList(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The context menu appears only when a row is selected, at the mouse position relative to the
    ''' grid.
    ''' </summary>
    Private Sub dgvDirectoryServiceObjects_ContextMenuRequest(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvDirectoryServiceObjects.ContextMenuRequest
        ' show context menu if any entity is selected
        If Me.dgvDirectoryServiceObjects.SelectedRows.Count > 0 Then
            Me.cmsActions.Show(Me.dgvDirectoryServiceObjects, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub tmiShowDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiShowDetails.Click
        If Me.dgvDirectoryServiceObjects.SelectedRows.Count = 0 Then Return

        ' The row Tag holds the Entity stored by CreateDirectoryServiceObjectRow.
        Dim entity As Entity = CType(Me.dgvDirectoryServiceObjects.SelectedRows.Item(0).Tag, Entity)
        ShowEntityDetails(entity)
    End Sub

    Private Sub tmiCopyValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmiCopyValue.Click
        If Me.dgvDirectoryServiceObjects.SelectedRows.Count > 0 Then
            Try
                ' Copies the formatted attribute cell text, not its tooltip. Any clipboard
                ' exception is caught and ignored, so the menu click does not throw.
                Clipboard.SetDataObject(Me.dgvDirectoryServiceObjects.SelectedRows.Item(0).Cells(Me.clmAttribute.Index).Value)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A selection request on a row opens the same modal details dialog as the Show Details menu
    ''' item.
    ''' </summary>
    Private Sub dgvDirectoryServiceObjects_ItemSelectionRequest(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvDirectoryServiceObjects.ItemSelectionRequest
        'selection changed
        Dim selectedEntity As Entity = CType(e.Row.Tag, Entity)
        ShowEntityDetails(selectedEntity)
    End Sub

#End Region

#Region "Cancel Linklabel"

    ''' <summary>
    ''' This only signals the search object. The UI is unblocked when the callback reaches
    ''' SearchCompleted or OnErrorOccurred.
    ''' </summary>
    Private Sub lnkCancel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCancel.LinkClicked
        'user wants to cancel currently running search operation
        If Me._directorySearch IsNot Nothing Then Me._directorySearch.CancelSearch()
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' This overload asks the source for its entry point synchronously on the calling thread,
    ''' unlike QueryCurrentEntryPoint, which does it in the background.
    ''' </summary>
    Public Sub FillList(ByVal source As IDirectoryServiceSource, ByVal attribute As AttributeDefinition, ByVal attributeValue As AttributeComparisonValue, ByVal attributeObjectType As ObjectType, ByVal comparisonType As AttributeComparisonType)
        Me._ignoreFilter = False
        ' The fields must be set before RestoreGridColumnSettings, which reads _source.Type, and
        ' before PerformSearch, which reads the query fields.
        Me._source = source
        Me._entryPoint = source.GetEntryPoint()
        Me._attributeObjectType = attributeObjectType
        Me._attribute = attribute
        Me._attributeValue = attributeValue
        Me._comparisonType = comparisonType

        'restore user defined columns
        Me.RestoreGridColumnSettings()

        'sort dgv
        Me.dgvDirectoryServiceObjects.RestoreGridSort()

        'begin search operation
        Me.PerformSearch()
    End Sub

    ''' <summary>
    ''' This overload takes the source from the given entry point instead of querying for one.
    ''' </summary>
    Public Sub FillList(ByVal entryPoint As EntryPoint, ByVal attribute As AttributeDefinition, ByVal attributeValue As AttributeComparisonValue, ByVal attributeObjectType As ObjectType, ByVal comparisonType As AttributeComparisonType)
        Me._ignoreFilter = False
        Me._entryPoint = entryPoint
        Me._source = _entryPoint.Source
        Me._attributeObjectType = attributeObjectType
        Me._attribute = attribute
        Me._attributeValue = attributeValue
        Me._comparisonType = comparisonType

        'restore user defined columns
        Me.RestoreGridColumnSettings()

        'sort dgv
        Me.dgvDirectoryServiceObjects.RestoreGridSort()

        'begin search operation
        Me.PerformSearch()
    End Sub

    ''' <summary>
    ''' _attributeValue and _comparisonType keep their earlier values here. QueryAffectedObjects
    ''' does not read them while _ignoreFilter is True.
    ''' </summary>
    Public Sub FillListWithoutFilter(ByVal entryPoint As EntryPoint, ByVal attribute As AttributeDefinition, ByVal attributeObjectType As ObjectType)
        Me._ignoreFilter = True
        Me._entryPoint = entryPoint
        Me._source = _entryPoint.Source
        Me._attributeObjectType = attributeObjectType
        Me._attribute = attribute

        'restore user defined columns
        Me.RestoreGridColumnSettings()

        'sort dgv
        Me.dgvDirectoryServiceObjects.RestoreGridSort()

        'begin search operation
        Me.PerformSearch()
    End Sub

    Public Sub CancelSearch()
        'user wants to cancel currently running search operation
        Me._directorySearch.CancelSearch()
    End Sub

    ''' <summary>
    ''' Clears the grid and status texts and shows the path column again. The stored query fields
    ''' are left unchanged.
    ''' </summary>
    Public Sub Reset()
        Me.clmAttribute.HeaderText = String.Empty

        Me.pbxWarning.Visible = False
        Me.lblRowCount.Text = String.Empty
        Me.lblMessage.Text = String.Empty
        Me.clmDirectoryServiceObjectPath.Visible = True

        Me.dgvDirectoryServiceObjects.ClearRows()
    End Sub

    ''' <summary>
    ''' Must be called before the control goes away, because the column layout is written to user
    ''' settings only here.
    ''' </summary>
    Public Sub CloseView()
        'save column layout, order and size to user settings
        Me.SaveGridColumnSettings()
    End Sub

#End Region

#Region "Private Methods"

#Region "1) Begin Search Operation"

#Region "Search Methods"

    ''' <summary>
    ''' Goes straight to the object query with the stored entry point. The entry point is looked up
    ''' again only after a credential prompt.
    ''' </summary>
    Private Sub PerformSearch()
        'reset form
        Me._isSearching = True
        Me.pbxWarning.Visible = False
        Me.dgvDirectoryServiceObjects.ClearRows()

        Me.QueryAffectedObjects()
    End Sub

    ''' <summary>
    ''' Disabling Refresh keeps a second search from starting while one is running. The focus move
    ''' lets the escape key reach the cancel link.
    ''' </summary>
    Private Sub BlockUI(ByVal message As String)
        Me.dgvDirectoryServiceObjects.ClearRows()

        Me.lnkCancel.Visible = True

        Me.lblRowCount.Text = String.Empty

        Me.lblMessage.Visible = True
        Me.lblMessage.Text = message

        Me.pgbProgress.Visible = True
        Me.pgbProgress.Enabled = True

        Me.tmiRefresh.Enabled = False

        ' set cancel link active so escape key can be pressed
        Me.ActiveControl = Me.lnkCancel
    End Sub

    ''' <summary>
    ''' The message label stays visible while the warning icon is shown, so a warning text is not
    ''' hidden together with the progress message.
    ''' </summary>
    Private Sub UnblockUI()
        Me._isSearching = False

        Me.lnkCancel.Visible = False

        Me.pgbProgress.Visible = False

        Me.tmiRefresh.Enabled = True

        'if no warning is shown - lblMessage
        If Not Me.pbxWarning.Visible Then
            Me.lblMessage.Visible = False
        End If
    End Sub

#End Region

#Region "1.1) Query for Entry Point"

    ''' <summary>
    ''' Runs the source's GetEntryPoint on a pool thread, and QueryDefaultEntryPointCallback handles
    ''' the result.
    ''' </summary>
    Private Sub QueryCurrentEntryPoint()
        BlockUI(My.Resources.Common_BlockReason_GetEntryPoint)

        Dim actionDelegate As New Func(Of EntryPoint)(AddressOf Me._source.GetEntryPoint)
        actionDelegate.BeginInvoke(AddressOf QueryDefaultEntryPointCallback, Nothing)
    End Sub

    Private Sub QueryDefaultEntryPointCallback(ByVal ar As IAsyncResult)
        ' The delegate is recovered from the AsyncResult so that EndInvoke can return the entry
        ' point or rethrow the exception from GetEntryPoint.
        Dim caller As Func(Of EntryPoint) = CType(DirectCast(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Func(Of EntryPoint))

        Dim newEntry As EntryPoint = Nothing
        Try
            'wait a moment so the UI is ready
            Threading.Thread.Sleep(100)

            newEntry = caller.EndInvoke(ar)
        Catch ex As LdapException
            ' Every UI call is guarded by IsHandleCreated, because Invoke requires a created
            ' window handle.
            If Me.IsHandleCreated Then
                'check if exception is caused by a invalid authentication attempt
                If ex.ErrorCode = NativeMethods.LDAP_INVALID_CREDENTIALS Then
                    ' Returns without updating the entry point, because AskForOtherCredentials
                    ' either retries the lookup or calls UpdateCurrentEntryPoint(Nothing) itself.
                    Me.Invoke(New Action(AddressOf AskForOtherCredentials))
                    Return
                Else
                    ' For other errors the flow still continues to the final Invoke with newEntry
                    ' = Nothing, which unblocks the UI again.
                    Me.Invoke(New Action(Of Exception)(AddressOf OnErrorOccurred), ex)
                End If
            End If
        Catch ex As Exception
            If Me.IsHandleCreated Then Me.Invoke(New Action(Of Exception)(AddressOf OnErrorOccurred), ex)
        End Try

        If Me.IsHandleCreated Then Me.Invoke(New Action(Of EntryPoint)(AddressOf UpdateCurrentEntryPoint), newEntry)
    End Sub

    Private Sub OnErrorOccurred(ex As Exception)
        Me.lblRowCount.Text = String.Empty

        Me.UnblockUI()

        Dim args = New System.IO.ErrorEventArgs(ex)
        RaiseEvent ErrorOccurred(Me, args)
    End Sub

    ''' <summary>
    ''' A valid entry point starts the object query. Nothing ends the attempt and just unblocks the
    ''' UI.
    ''' </summary>
    Private Sub UpdateCurrentEntryPoint(ByVal entry As EntryPoint)
        If entry IsNot Nothing Then
            Me._entryPoint = entry
            QueryAffectedObjects()
        Else
            UnblockUI()
        End If
    End Sub

#End Region

#Region "1.2) Query for Affected Objects"

    ''' <summary>
    ''' The header is cleared so that a stale attribute name is not shown until SearchCompleted sets
    ''' it. BlockUI also clears the grid rows.
    ''' </summary>
    Private Sub QueryAffectedObjects()
        Me.clmAttribute.HeaderText = String.Empty

        'block UI
        Me._directorySearch.ResetSearch()
        BlockUI(My.Resources.Common_BlockReason_QueryAffectedObjects)

        'query affected objects in a background thread
        Dim findByAttribute As New DirectorySearch.FindByAttributeDelegate(AddressOf _directorySearch.FindByAttribute)
        If Me._ignoreFilter Then
            ' The unfiltered form sends Nothing as the value and Any as the comparison.
            findByAttribute.BeginInvoke(Me._entryPoint, Me._attribute, Nothing, Me._attributeObjectType, AttributeComparisonType.Any, AddressOf SearchCallback, Nothing)
        Else
            findByAttribute.BeginInvoke(Me._entryPoint, Me._attribute, Me._attributeValue, Me._attributeObjectType, Me._comparisonType, AddressOf SearchCallback, Nothing)
        End If
    End Sub

    Private Sub SearchCallback(ByVal ar As IAsyncResult)
        Dim caller As DirectorySearch.FindByAttributeDelegate = CType(DirectCast(ar, System.Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, DirectorySearch.FindByAttributeDelegate)

        ' Starts as an empty list, so a failed EndInvoke leaves zero rows. In that case
        ' OnErrorOccurred runs first and SearchCompleted still follows with a count of 0.
        Dim objectsResult As New List(Of Entity)
        Try
            'wait a moment so the UI is ready
            Threading.Thread.Sleep(150)

            objectsResult = caller.EndInvoke(ar)
        Catch ex As Exception
            If Me.IsHandleCreated Then Me.Invoke(New Action(Of Exception)(AddressOf OnErrorOccurred), ex)
        End Try

        'fill search result
        If objectsResult IsNot Nothing Then
            ' At most 100 rows are inserted, each through its own Invoke, while the full result
            ' count is passed on to SearchCompleted.
            For i As Integer = 0 To objectsResult.Count - 1
                'limit search result
                If i = 100 Then Exit For

                'add search result object to view
                Dim dsObject As Entity = objectsResult(i)
                If Me.IsHandleCreated Then Me.Invoke(New Action(Of Entity)(AddressOf InsertSearchResult), dsObject)
            Next
        End If

        'unblock UI, update result count and row data-information
        If Me.IsHandleCreated Then Me.Invoke(New Action(Of Integer)(AddressOf SearchCompleted), If(objectsResult Is Nothing, 0, objectsResult.Count))
    End Sub

    ''' <summary>
    ''' The grid's AddRow receives the entity ID together with the prepared row.
    ''' </summary>
    Private Sub InsertSearchResult(ByVal entity As Entity)
        'add new row
        dgvDirectoryServiceObjects.AddRow(entity.ID, CreateDirectoryServiceObjectRow(entity, Me._attribute.Name))
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after all rows are inserted. It sets the column header, hides the path
    ''' column for Azure Active Directory, and shows the row count.
    ''' </summary>
    Private Sub SearchCompleted(ByVal entityCount As Integer)
        'set attribute value column header name
        If Not Me._attribute.Name = Me.clmAttribute.HeaderText Then Me.clmAttribute.HeaderText = Me._attribute.Name

        'check source type and set visibility of objectpath
        Me.clmDirectoryServiceObjectPath.Visible = Not Me._entryPoint.Source.Type = DirectoryServiceType.AzureActiveDirectory

        'show count, sort and unblock UI
        Dim entitiesCount As Integer = entityCount
        ' Counts of 101 or more are shown as 100, which matches the rows inserted. For example,
        ' 101 results show 100 and also trigger the size-limit warning below.
        If entitiesCount >= 101 Then
            entitiesCount = 100
        End If
        Me.lblRowCount.Text = String.Format(My.Resources.Common_ListCount, entitiesCount.ToString)

        'sort dgv
        Me.dgvDirectoryServiceObjects.RestoreGridSort()

        ' The warning is shown after unblocking, so its message stays as the visible label text.
        Me.UnblockUI()

        'show error limit info
        If entityCount = 101 Then Me.ShowWarning(String.Format(My.Resources.Common_SizeLimit, (entityCount - 1).ToString))
    End Sub

#End Region

#Region "Auxiliary Methods"

    ''' <summary>
    ''' Making the warning icon visible is what later tells UnblockUI to keep lblMessage visible.
    ''' </summary>
    Private Sub ShowWarning(ByVal message As String)
        Me.pbxWarning.Visible = True
        Me.lblMessage.Visible = True
        Me.lblMessage.Text = message
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Invoke from the entry point callback, so the modal credentials
    ''' dialog can be parented to this control.
    ''' </summary>
    Private Sub AskForOtherCredentials()
        If Me.IsHandleCreated Then
            If Me._source IsNot Nothing Then
                'show credentials dialog box
                Dim frmCredentials As New frmDirectoryServiceCredentials(Me._source)
                frmCredentials.ShowDialog(Me)

                'if credentials were retrieved successfully query default entry point with provided credentials
                If frmCredentials.DialogResult = DialogResult.OK Then
                    'add credentials to temporary settings (used during the current session)
                    If TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.ContainsKey(Me._source) Then
                        ' An existing entry for this source is overwritten, so only the latest
                        ' credentials are kept for the session.
                        TemporarySettings.Instance.AlternativeDirectoryServiceCredentials(Me._source) = frmCredentials.Credentials
                    Else
                        TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.Add(Me._source, frmCredentials.Credentials)
                    End If

                    'query new entry point
                    QueryCurrentEntryPoint()
                Else
                    'no credentials were successfully provided - current entry point is unaccessible
                    UpdateCurrentEntryPoint(Nothing)
                End If
                ' The dialog is disposed only after its DialogResult and Credentials have been
                ' read.
                frmCredentials.Dispose()
            Else
                'source is not specified - current entry point is unaccessible
                UpdateCurrentEntryPoint(Nothing)
            End If
        End If
    End Sub

#End Region

#Region "1.3) Create Search Result Rows"

    ''' <summary>
    ''' CreateCells takes its cell layout from the grid, so cell indexes match the column Index
    ''' values used in EditDirectoryServiceObjectRow.
    ''' </summary>
    Private Function CreateDirectoryServiceObjectRow(ByVal entity As Entity, ByVal attributeName As String) As DataGridViewRow
        Dim currentRow As New DataGridViewRow
        currentRow.CreateCells(dgvDirectoryServiceObjects)

        EditDirectoryServiceObjectRow(currentRow, entity, attributeName)
        currentRow.Tag = entity

        Return currentRow
    End Function

    ''' <summary>
    ''' Fills every column of a row from the entity, and formats the selected attribute according to
    ''' _attribute.Type.
    ''' </summary>
    Private Function EditDirectoryServiceObjectRow(ByVal row As DataGridViewRow, ByVal entity As Entity, ByVal attributeName As String) As DataGridViewRow
        'set type
        Dim image As IconContainer = entity.GetTypeImage(False, True)
        row.Cells(clmDirectoryServiceObjectType.Index).Value = image.Icon
        row.Cells(clmDirectoryServiceObjectType.Index).ToolTipText = image.ToolTip
        ' The numeric sort index goes into a separate cell so the type column can be sorted even
        ' though it displays an icon.
        row.Cells(clmDirectoryServiceObjectTypeValue.Index).Value = image.SortIndex

        'check if this is a member or not (groups set it's members when clicked on)
        If TypeOf entity Is User Then
            Dim user As User = CType(entity, User)
            clmDirectoryServiceObjectUserName.Visible = True
            row.Cells(clmDirectoryServiceObjectUserName.Index).Value = user.UserName
        ElseIf dgvDirectoryServiceObjects.Rows.Count = 0 Then
            clmDirectoryServiceObjectUserName.Visible = False
        End If

        'set id
        row.Cells(Me.clmDirectoryServiceObjectID.Index).Value = entity.ID

        'set name
        row.Cells(Me.clmDirectoryServiceObjectName.Index).Value = entity.Name

        'set path
        row.Cells(Me.clmDirectoryServiceObjectPath.Index).Value = entity.UserFriendlyPath

        'set attribute value according to attribute type
        Dim attributeValue As New StringBuilder
        Dim attributeValueExtended As New StringBuilder
        ' If the entity lacks the attribute, the cell gets an empty string and no tooltip.
        If entity.Attributes.ContainsKey(attributeName) Then
            Select Case Me._attribute.Type
                Case Attribute.AttributeType.OctetString
                    ' GUID and SID decoding is requested only for Active Directory sources, or
                    ' when no source is set.
                    FormatOctetStringValues(entity.Attributes(attributeName), attributeValue, attributeValueExtended, (Me._source Is Nothing OrElse Me._source.Type = DirectoryServiceType.ActiveDirectory))
                Case Attribute.AttributeType.LargeInteger
                    ' A date is shown as the cell value only for Active Directory (or no source)
                    ' and only when the attribute name is listed in
                    ' LARGE_INTEGER_AS_DATETIME_ATTRIBUTES.
                    FormatLargeIntegerValues(((Me._source Is Nothing OrElse Me._source.Type = DirectoryServiceType.ActiveDirectory) AndAlso ActiveDirectorySource.LARGE_INTEGER_AS_DATETIME_ATTRIBUTES.Contains(attributeName)), entity.Attributes(attributeName), attributeValue, attributeValueExtended)
                Case Else
                    ' Any other attribute type is joined as plain text with ", " separators.
                    For Each v As AttributeValue In entity.Attributes(attributeName)
                        If attributeValue.Length > 0 Then attributeValue.Append(", ")
                        attributeValue.Append(v.ToString)
                    Next
            End Select
        End If

        row.Cells(Me.clmAttribute.Index).Value = attributeValue.ToString
        ' The tooltip is set only when the formatter left extended text behind.
        If attributeValueExtended.Length > 0 Then row.Cells(Me.clmAttribute.Index).ToolTipText = attributeValueExtended.ToString

        'return finished row
        Return row
    End Function

    ''' <summary>
    ''' Appends each value to the cell text and the tooltip text, with ", " between entries. The For
    ''' Each cast requires every value to be an AttributeValueLargeInteger.
    ''' </summary>
    Public Shared Sub FormatLargeIntegerValues(ByVal showAsDate As Boolean, ByVal values As List(Of AttributeValue), ByVal contentValue As StringBuilder, ByVal toolTipValue As StringBuilder)
        Dim canDisplayToolTip As Boolean = False
        For Each v As AttributeValueLargeInteger In values
            If contentValue.Length > 0 Then contentValue.Append(", ")
            If toolTipValue.Length > 0 Then toolTipValue.Append(", ")
            If Not showAsDate Then
                'show value formatted as string
                contentValue.Append(v.ToString)

                'show value formatted as date with hours:minutes:seconds
                If v.Value <> 0 Then
                    If v.Value = Long.MaxValue Then
                        toolTipValue.Append(My.Resources.Common_Never)
                        canDisplayToolTip = True
                    Else
                        Try
                            toolTipValue.Append(v.ToDateTime.ToString())
                            canDisplayToolTip = True
                        Catch ex As Exception
                            toolTipValue.Append(My.Resources.Common_NotAvailable)
                        End Try
                    End If
                End If
            Else
                'always show value formatted as date
                canDisplayToolTip = True
                ' In date mode the tooltip carries the raw number and the cell shows 0, Never, or
                ' the converted date.
                toolTipValue.Append(v.ToString)

                'zero signals that the value is not set
                If v.Value = 0 Then
                    contentValue.Append(0)
                Else
                    If v.Value = Long.MaxValue Then
                        contentValue.Append(My.Resources.Common_Never)
                    Else
                        'show value formatted as date only
                        Try
                            contentValue.Append(v.ToDateTime.ToString())
                        Catch ex As Exception
                            contentValue.Append(My.Resources.Common_NotAvailable)
                        End Try
                    End If
                End If
            End If
        Next

        ' If no value enabled the tooltip, all tooltip text is discarded. For example, a single
        ' value whose conversion throws leaves an empty tooltip instead of the not-available text.
        If Not canDisplayToolTip Then toolTipValue.Length = 0
    End Sub

    ''' <summary>
    ''' When showGUIDsAndSIDs is set, a GUID is preferred over a SID, and the raw ToString text goes
    ''' into the tooltip.
    ''' </summary>
    Public Shared Sub FormatOctetStringValues(ByVal values As List(Of AttributeValue), ByVal contentValue As StringBuilder, ByVal toolTipValue As StringBuilder, ByVal showGUIDsAndSIDs As Boolean)
        Dim canDisplayToolTip As Boolean = False
        For Each v As AttributeValueOctetString In values
            If contentValue.Length > 0 Then contentValue.Append(", ")
            If toolTipValue.Length > 0 Then toolTipValue.Append(", ")

            If showGUIDsAndSIDs Then
                'check for GUID
                If v.GuidValue.HasValue Then
                    contentValue.Append(v.GuidValue.Value.ToString())
                    toolTipValue.Append(v.ToString())
                    canDisplayToolTip = True
                Else
                    'check for SID
                    If v.SidValue IsNot Nothing Then
                        contentValue.Append(v.SidValue.Value.ToString())
                        toolTipValue.Append(v.ToString())
                        canDisplayToolTip = True
                    Else
                        'use ToString
                        contentValue.Append(v.ToString())
                        toolTipValue.Append(v.ToString())
                    End If
                End If
            Else
                ' Without GUID/SID decoding, nothing is written to the tooltip, and the flag stays
                ' False.
                contentValue.Append(v.ToString())
            End If
        Next

        ' The tooltip is kept only if at least one value decoded as a GUID or SID. Plain values
        ' alone leave it empty, even though their text was appended.
        If Not canDisplayToolTip Then toolTipValue.Length = 0
    End Sub

    ''' <summary>
    ''' Passes the column header as the attribute name, and the header stays empty until a search
    ''' completes.
    ''' </summary>
    Private Sub ShowEntityDetails(ByVal entity As Entity)
        Using frmEntity As New frmEntityDetails
            frmEntity.ShowDialog(Me, entity, Me.clmAttribute.HeaderText, frmEntityDetails.ActionType.View)
        End Using
    End Sub

#End Region

#Region "Column Settings"

    ''' <summary>
    ''' The settings set is chosen by the entry point's source. With no entry point, the default set
    ''' is used.
    ''' </summary>
    Private Sub SaveGridColumnSettings()
        'On dispose save column settings
        If Me._entryPoint IsNot Nothing AndAlso Me._entryPoint.Source.Type = DirectoryServiceType.AzureActiveDirectory Then
            Me.dgvDirectoryServiceObjects.TransferColumnSettings(My.Settings.DirectoryServiceObjectSelectionAzureActiveDirectorySourceColumnSettings)
        Else
            Me.dgvDirectoryServiceObjects.TransferColumnSettings(My.Settings.DirectoryServiceObjectSelectionColumnSettings)
        End If
        Try
            My.Settings.Save()
        Catch ex As Exception
            ' A failed save is logged and not rethrown, so closing the view does not fail because
            ' of settings storage.
            Logger.Instance.Log(ex, "31FF")
        End Try
    End Sub

    Private Sub RestoreGridColumnSettings()
        ' Unlike saving, this reads _source, so _source must be set first. Settings are applied in
        ' their stored Order.
        If Me._source.Type = DirectoryServiceType.AzureActiveDirectory Then
            Dim columnSettings = From c In My.Settings.DirectoryServiceObjectSelectionAzureActiveDirectorySourceColumnSettings Order By c.Order
            Me.dgvDirectoryServiceObjects.RestoreColumnSettings(columnSettings)
        Else
            Dim columnSettings = From c In My.Settings.DirectoryServiceObjectSelectionColumnSettings Order By c.Order
            Me.dgvDirectoryServiceObjects.RestoreColumnSettings(columnSettings)
        End If
    End Sub

#End Region

#End Region

#End Region

End Class
