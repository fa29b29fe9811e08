' A tree view that lets the user pick one directory entry point, or every root entry point at once
' through an optional "all directory services" node. On Load it shows an hourglass node and
' fetches the root entry points on a background delegate, from the assigned sources or, if none
' are assigned, from the forest domains. Worker callbacks hand their results to the UI thread with
' Invoke, where nodes are built. Each entry node starts with a placeholder child, and expanding it
' fetches that level's children the same way. EntryPoints and UseAllEntryPoints are recomputed
' from the tree's current selection on every read.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Exceptions

''' <summary>
''' Provides UI to select directory service entry points.
''' </summary>
Partial Public Class DirectoryServiceEntryPointSelector
#Region "Fields"
    ''' <summary>
    ''' Set only when the root load returns at least one entry point without error. While it is
    ''' False, Load rebuilds the tree and queries again; once it is True, Load only expands the
    ''' first root node.
    ''' </summary>
    Private _entryPointsLoaded As Boolean = False

    ''' <summary>
    ''' Written by UpdateSelection and put back into the tree by UpdateDialogValues, so a selection
    ''' read before the control is loaded again is restored.
    ''' </summary>
    Private _selectedNode As TreeNode
#End Region

#Region "Properties"
#Region "Display"
    Private Const ImageKeyHourglass As String = "Hourglass"
    ''' <summary>
    ''' UpdateSelection compares a node's Tag with this constant using Is, a reference check, so it
    ''' matches only when the Tag holds this same constant string.
    ''' </summary>
    Private Const AllDirectoryServicesTag As String = "AllDirectoryServices"
    Private Const ImageKeyCatalog As String = "Catalog"
    Private Const ImageKeyWarning As String = "Warning"
    Private Const ImageKeyDomain As String = "Domain"
    Private Const ImageKeyOrgUnit As String = "OrgUnit"

    ''' <summary>
    ''' Boxed objects compared by reference with Is in BeforeExpand, so only placeholder nodes
    ''' tagged with these exact instances are recognised, not any node whose Tag merely equals 1 or
    ''' 2.
    ''' </summary>
    Private ReadOnly _dummyKey As Object = 1
    Private ReadOnly _loadingKey As Object = 2

#Region "ShowAllDirectoryServicesEntry"
    Private Const ShowAllDirectoryServicesEntryDefaultValue As Boolean = True
    Private Property _showAllDirectoryServicesEntry As Boolean = ShowAllDirectoryServicesEntryDefaultValue
    <ComponentModel.Browsable(True)>
    <ComponentModel.Category("Data")>
    <ComponentModel.DefaultValue(ShowAllDirectoryServicesEntryDefaultValue)>
    Public Property ShowAllDirectoryServicesEntry As Boolean
        Get
            Return _showAllDirectoryServicesEntry
        End Get
        Set(value As Boolean)
            _showAllDirectoryServicesEntry = value
        End Set
    End Property
#End Region
#End Region

#Region "Data"
    ''' <summary>
    ''' When Nothing or empty, the root query falls back to ActiveDirectorySource.GetForestDomains
    ''' instead.
    ''' </summary>
    Private _directoryServices As List(Of IDirectoryServiceSource)
    <ComponentModel.Browsable(False)>
    Public Property DirectoryServices As List(Of IDirectoryServiceSource)
        Get
            Return _directoryServices
        End Get
        Set(value As List(Of IDirectoryServiceSource))
            _directoryServices = value
        End Set
    End Property

#Region "PreselectedEntryPoints"
    ''' <summary>
    ''' Takes effect only when ShowAllDirectoryServicesEntry is True: the "all" node is then
    ''' selected and any preselected entry point is discarded.
    ''' </summary>
    Private _preselectAllEntryPoints As Boolean

    <ComponentModel.Browsable(False)>
    Public Property PreselectAllEntryPoints As Boolean
        Get
            Return _preselectAllEntryPoints
        End Get
        Set(value As Boolean)
            _preselectAllEntryPoints = value
        End Set
    End Property

    ''' <summary>
    ''' Consumed while the tree loads. Every loaded node whose path is a suffix of this path is
    ''' expanded; the node with the exact path is selected, and the field is then cleared so later
    ''' child loads stop matching.
    ''' </summary>
    Private _preselectedEntryPoint As DirectoryService.EntryPoint
    <ComponentModel.Browsable(False)>
    Public Property PreselectedEntryPoint As DirectoryService.EntryPoint
        Get
            Return _preselectedEntryPoint
        End Get
        Set(value As DirectoryService.EntryPoint)
            _preselectedEntryPoint = value
        End Set
    End Property
#End Region
#End Region

#Region "Selection"
    Private ReadOnly _entryPoints As New List(Of DirectoryService.EntryPoint)
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property EntryPoints As List(Of DirectoryService.EntryPoint)
        Get
            ' The same list instance is cleared and refilled on every read, so a list a caller got
            ' earlier changes whenever this property is read again.
            UpdateSelection()

            Return _entryPoints
        End Get
    End Property

    Private _useAllEntryPoints As Boolean = False
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property UseAllEntryPoints As Boolean
        Get
            UpdateSelection()

            Return _useAllEntryPoints
        End Get
    End Property
#End Region
#End Region

#Region "Constructor"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupUI()
    End Sub

    ''' <summary>
    ''' The keys registered here are the ones node ImageKey and SelectedImageKey values refer to, so
    ''' each constant above needs a matching image.
    ''' </summary>
    Private Sub SetupUI()
        imlEntryPoints.Images.Clear()
        imlEntryPoints.Images.Add(ImageKeyCatalog, My.Resources.Book)
        imlEntryPoints.Images.Add(ImageKeyDomain, My.Resources.Domain)
        imlEntryPoints.Images.Add(ImageKeyOrgUnit, My.Resources.FolderBlank)
        imlEntryPoints.Images.Add(ImageKeyHourglass, My.Resources.Hourglass)
        imlEntryPoints.Images.Add(ImageKeyWarning, My.Resources.Warning)
    End Sub
#End Region

#Region "Helpers"
#Region "UI"
    Private Sub UpdateDialogValues()
        ' Nothing on the first Load, which leaves the tree without a selection.
        tvwEntryPoints.SelectedNode = _selectedNode
    End Sub
#End Region

#Region "Data"
    Private Sub InitializeEntryPoints()
        If Not _entryPointsLoaded Then
            tvwEntryPoints.Nodes.Clear()

            Dim waitNode As TreeNode = New TreeNode(My.Resources.frmActiveDirectoryBrowser_LoadingEntryPointsRoot)
            waitNode.ImageKey = ImageKeyHourglass
            waitNode.SelectedImageKey = ImageKeyHourglass
            tvwEntryPoints.Nodes.Add(waitNode)

            QueryEntryPointsRoot()
        Else
            ' Only reached after a successful load, which always left at least one root node.
            tvwEntryPoints.Nodes(0).Expand()
        End If
    End Sub

    Private Sub QueryEntryPointsRoot()
        Dim action As New Func(Of List(Of DirectoryService.EntryPoint))(AddressOf QueryEntryPointsRootWorker)

        ' The worker runs on a thread-pool thread, and QueryEntryPointsRootCallback also runs off
        ' the UI thread.
        action.BeginInvoke(AddressOf QueryEntryPointsRootCallback, Nothing)
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. A source that fails with invalid credentials triggers a prompt and a
    ''' single retry. A second invalid-credentials failure skips that source, while any other LDAP
    ''' error on the retry is rethrown. A first-attempt LDAP error with a different code also skips
    ''' the source. Non-LDAP exceptions reach EndInvoke in the callback.
    ''' </summary>
    Private Function QueryEntryPointsRootWorker() As List(Of DirectoryService.EntryPoint)
        If _directoryServices IsNot Nothing AndAlso _directoryServices.Any Then
            Dim points As New List(Of DirectoryService.EntryPoint)
            For Each source In _directoryServices
                Try
                    points.Add(source.GetEntryPoint)
                Catch ex As DirectoryServices.Protocols.LdapException
                    If ex.ErrorCode = NativeMethods.LDAP_INVALID_CREDENTIALS Then
                        Dim queryCredentials As New Func(Of IDirectoryServiceSource, Boolean)(AddressOf QueryDirectoryServiceCredentials)
                        ' Control.Invoke runs the modal credentials dialog on the UI thread and
                        ' blocks this worker until the dialog closes.
                        Dim newCredentialsSupplied As Boolean = DirectCast(Invoke(queryCredentials, source), Boolean)

                        If newCredentialsSupplied Then
                            Try
                                points.Add(source.GetEntryPoint)
                            Catch ex2 As DirectoryServices.Protocols.LdapException
                                If ex2.ErrorCode <> NativeMethods.LDAP_INVALID_CREDENTIALS Then
                                    Throw
                                End If
                            End Try
                        End If
                    End If
                End Try
            Next

            Return points
        Else
            Return ActiveDirectorySource.GetForestDomains
        End If
    End Function

    Private Sub QueryEntryPointsRootCallback(ar As IAsyncResult)
        ' Recovers the delegate that was started so EndInvoke can be called on it. EndInvoke
        ' returns the worker's list or rethrows the worker's exception into the Catch below.
        Dim worker As Func(Of List(Of DirectoryService.EntryPoint)) = DirectCast(DirectCast(ar, Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Func(Of List(Of DirectoryService.EntryPoint)))
        Dim domains As List(Of DirectoryService.EntryPoint) = Nothing

        Try
            Threading.Thread.Sleep(100)

            domains = worker.EndInvoke(ar)

            ' If the control has no window handle, the result is dropped. Otherwise Invoke blocks
            ' this thread until the tree has been rebuilt.
            If IsHandleCreated Then Invoke(New Action(Of List(Of DirectoryService.EntryPoint), Exception)(AddressOf UpdateEntryPointsRoot), domains, Nothing)
        Catch ex As Exception
            Logger.Instance.Log(ex, "2A20")

            ' domains is still Nothing here, so UpdateEntryPointsRoot takes its error branch.
            If IsHandleCreated Then Invoke(New Action(Of List(Of DirectoryService.EntryPoint), Exception)(AddressOf UpdateEntryPointsRoot), domains, ex)
        End Try
    End Sub

#Region "Handle required credentials"
    ''' <summary>
    ''' Returns True only when the control has a handle and the user confirmed with OK. The entered
    ''' credentials are stored per source in TemporarySettings, replacing any earlier entry, and the
    ''' worker retries only on True.
    ''' </summary>
    Private Function QueryDirectoryServiceCredentials(directoryService As IDirectoryServiceSource) As Boolean
        If IsHandleCreated Then
            Dim credentialsForm As New frmDirectoryServiceCredentials(directoryService)
            credentialsForm.ShowDialog(Me)

            If credentialsForm.DialogResult = DialogResult.OK Then
                If TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.ContainsKey(directoryService) Then
                    TemporarySettings.Instance.AlternativeDirectoryServiceCredentials(directoryService) = credentialsForm.Credentials
                Else
                    TemporarySettings.Instance.AlternativeDirectoryServiceCredentials.Add(directoryService, credentialsForm.Credentials)
                End If

                Return True
            End If
        End If

        Return False
    End Function
#End Region

    Private Sub UpdateEntryPointsRoot(points As List(Of DirectoryService.EntryPoint), ex As Exception)
        tvwEntryPoints.Nodes.Clear()

        If ex Is Nothing Then
            ' When ex is Nothing, points is non-null. An empty list leaves the tree blank and
            ' _entryPointsLoaded False, so the next Load queries again.
            If points.Any Then
                If ShowAllDirectoryServicesEntry Then
                    ' When this option is in effect, _preselectedEntryPoint is obviously not of much use anymore.
                    Dim selectedNode As TreeNode = Nothing

                    Dim allServicesNode As New TreeNode(My.Resources.DirectoryServiceBrowser_AllDirectoryServices) With {.Tag = AllDirectoryServicesTag,
                                                                                                                         .ImageKey = ImageKeyCatalog,
                                                                                                                         .SelectedImageKey = ImageKeyCatalog}

                    If _preselectAllEntryPoints Then
                        _preselectedEntryPoint = Nothing
                        selectedNode = allServicesNode
                    End If

                    allServicesNode.Expand()

                    For Each entry In points
                        Dim node As TreeNode = CreateEntryPointNode(entry)
                        ' Suffix match, for example: with a preselected path "B,A", the root entry
                        ' "A" matches but is not equal, so it is expanded. When its children load,
                        ' the child "B,A" matches exactly, is selected and clears the
                        ' preselection.
                        If _preselectedEntryPoint IsNot Nothing AndAlso _preselectedEntryPoint.Path.EndsWith(entry.Path) Then
                            If _preselectedEntryPoint.Path = entry.Path Then
                                _preselectedEntryPoint = Nothing
                            Else
                                node.Expand()
                            End If

                            selectedNode = node
                        End If

                        allServicesNode.Nodes.Add(node)
                    Next

                    tvwEntryPoints.Nodes.Add(allServicesNode)

                    ' Without a match and without PreselectAllEntryPoints, the tree keeps no
                    ' selection.
                    If selectedNode IsNot Nothing Then
                        tvwEntryPoints.SelectedNode = selectedNode
                    End If
                Else
                    For Each entry In points
                        Dim node As TreeNode = CreateEntryPointNode(entry)
                        tvwEntryPoints.Nodes.Add(node)

                        If _preselectedEntryPoint IsNot Nothing AndAlso _preselectedEntryPoint.Path.EndsWith(entry.Path) Then
                            If _preselectedEntryPoint.Path = entry.Path Then
                                _preselectedEntryPoint = Nothing
                            Else
                                node.Expand()
                            End If
                            tvwEntryPoints.SelectedNode = node
                        End If
                    Next
                End If

                ' With the "all" node there is always exactly one root, so it is expanded here. A
                ' single entry-point root is expanded too, which starts loading its children
                ' through BeforeExpand.
                If tvwEntryPoints.Nodes.Count = 1 Then
                    tvwEntryPoints.Nodes(0).Expand()
                End If

                _entryPointsLoaded = True
            End If
        Else
            ' The exception is stored in the Tag so a double-click on this node can show it, and
            ' UpdateSelection ignores the node because its Tag is not an entry point.
            Dim errorNode As TreeNode
            If TypeOf ex Is ActiveDirectoryException Then
                Dim adEx As ActiveDirectoryException = TryCast(ex, ActiveDirectoryException)

                errorNode = New TreeNode(String.Format(My.Resources.frmActiveDirectoryBrowser_ErrorLoadingGlobalCatalogExtended, adEx.SourceID, adEx.Message))
            Else
                errorNode = New TreeNode(String.Format(My.Resources.frmActiveDirectoryBrowser_ErrorLoadingGlobalCatalog, ex.Message))
            End If
            errorNode.Tag = ex
            errorNode.ImageKey = ImageKeyWarning
            errorNode.SelectedImageKey = ImageKeyWarning
            tvwEntryPoints.Nodes.Add(errorNode)
        End If
    End Sub

    ''' <summary>
    ''' The placeholder child gives every new node an expander without querying anything. Real
    ''' children replace it on the first expansion, so the tree loads one level at a time.
    ''' </summary>
    Private Function CreateEntryPointNode(point As DirectoryService.EntryPoint) As TreeNode
        Dim node As New TreeNode(point.Name) With {.Tag = point}
        If point.IsBase Then
            node.Name = point.Name
            node.ImageKey = ImageKeyDomain
            node.SelectedImageKey = ImageKeyDomain
        Else
            node.Name = point.Name
            node.ImageKey = ImageKeyOrgUnit
            node.SelectedImageKey = ImageKeyOrgUnit
        End If
        node.Nodes.Add(New TreeNode() With {.Tag = _dummyKey})

        Return node
    End Function

    ''' <summary>
    ''' The loading marker replaces the placeholder so that further expand attempts are cancelled
    ''' until the result arrives. node.Tag must be an EntryPoint, which holds for nodes made by
    ''' CreateEntryPointNode.
    ''' </summary>
    Private Sub QueryChildren(node As TreeNode)
        node.ImageKey = ImageKeyHourglass
        node.SelectedImageKey = ImageKeyHourglass
        node.Nodes.Clear()
        node.Nodes.Add(New TreeNode() With {.Tag = _loadingKey})

        Dim action As New Func(Of List(Of DirectoryService.EntryPoint))(AddressOf DirectCast(node.Tag, DirectoryService.EntryPoint).GetChildren)

        ' The node is passed as the async state so the callback knows which node to fill.
        action.BeginInvoke(AddressOf QueryChildrenCallback, node)
    End Sub

    Private Sub QueryChildrenCallback(ar As IAsyncResult)
        Dim worker As Func(Of List(Of DirectoryService.EntryPoint)) = DirectCast(DirectCast(ar, Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Func(Of List(Of DirectoryService.EntryPoint)))
        Dim children As List(Of DirectoryService.EntryPoint) = Nothing

        Try
            Threading.Thread.Sleep(100)

            children = worker.EndInvoke(ar)

            ' ar.AsyncState is the TreeNode passed by QueryChildren.
            If IsHandleCreated Then Invoke(New Action(Of TreeNode, List(Of DirectoryService.EntryPoint), Exception)(AddressOf UpdateChildren), ar.AsyncState, children, Nothing)
        Catch ex As Exception
            Logger.Instance.Log(ex, "6DBE")

            If IsHandleCreated Then Invoke(New Action(Of TreeNode, List(Of DirectoryService.EntryPoint), Exception)(AddressOf UpdateChildren), ar.AsyncState, Nothing, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the icon that the hourglass replaced, chosen by IsBase as in CreateEntryPointNode,
    ''' then replaces the loading marker with the results or an error node.
    ''' </summary>
    Private Sub UpdateChildren(node As TreeNode, entries As List(Of DirectoryService.EntryPoint), ex As Exception)
        If DirectCast(node.Tag, DirectoryService.EntryPoint).IsBase Then
            node.ImageKey = ImageKeyDomain
            node.SelectedImageKey = ImageKeyDomain
        Else
            node.ImageKey = ImageKeyOrgUnit
            node.SelectedImageKey = ImageKeyOrgUnit
        End If
        node.Nodes.Clear()

        If ex Is Nothing Then
            ' entries is non-null whenever ex is Nothing. An empty list leaves the node with no
            ' children.
            For Each entry In entries
                Dim childNode As TreeNode = CreateEntryPointNode(entry)
                node.Nodes.Add(childNode)
                ' Continues the preselection descent started in UpdateEntryPointsRoot, one level
                ' per load.
                If _preselectedEntryPoint IsNot Nothing AndAlso _preselectedEntryPoint.Path.EndsWith(entry.Path) Then
                    If _preselectedEntryPoint.Path = entry.Path Then
                        _preselectedEntryPoint = Nothing
                    Else
                        childNode.Expand()
                    End If

                    tvwEntryPoints.SelectedNode = childNode
                End If
            Next
        Else
            Dim errorNode As TreeNode
            If TypeOf ex Is ActiveDirectoryException Then
                Dim adEx As ActiveDirectoryException = TryCast(ex, ActiveDirectoryException)

                errorNode = New TreeNode(String.Format(My.Resources.frmActiveDirectoryBrowser_ErrorLoadingChildrengExtended, adEx.SourceID, adEx.Message))
            Else
                errorNode = New TreeNode(String.Format(My.Resources.frmActiveDirectoryBrowser_ErrorLoadingChildren, ex.Message))
            End If
            errorNode.Tag = ex
            errorNode.ImageKey = ImageKeyWarning
            errorNode.SelectedImageKey = ImageKeyWarning
            node.Nodes.Add(errorNode)
        End If

        ' The children are real nodes now, so BeforeExpand no longer cancels this expansion.
        node.Expand()
    End Sub
#End Region

#Region "Selection"
    ''' <summary>
    ''' Three outcomes: an entry-point node yields that one entry; the "all" node yields every root
    ''' entry and sets the flag; any other node, such as an error or placeholder node, yields an
    ''' empty list and leaves _selectedNode unchanged.
    ''' </summary>
    Private Sub UpdateSelection()
        _entryPoints.Clear()
        _useAllEntryPoints = False

        If tvwEntryPoints.SelectedNode Is Nothing Then
            _entryPoints.Clear()
            _selectedNode = Nothing
        ElseIf TypeOf tvwEntryPoints.SelectedNode.Tag Is DirectoryService.EntryPoint Then
            _entryPoints.Add(DirectCast(tvwEntryPoints.SelectedNode.Tag, DirectoryService.EntryPoint))
            _selectedNode = tvwEntryPoints.SelectedNode
        Else
            If TypeOf tvwEntryPoints.SelectedNode.Tag Is String AndAlso DirectCast(tvwEntryPoints.SelectedNode.Tag, String) Is AllDirectoryServicesTag Then
                _useAllEntryPoints = True

                ' Relies on the "all" node being the only root, with only entry-point nodes
                ' beneath it, as UpdateEntryPointsRoot builds it.
                For Each entryNode As TreeNode In tvwEntryPoints.Nodes(0).Nodes
                    _entryPoints.Add(DirectCast(entryNode.Tag, DirectoryService.EntryPoint))
                    _selectedNode = tvwEntryPoints.SelectedNode
                Next
            End If
        End If
    End Sub
#End Region
#End Region

#Region "Form"
#Region "Events"
    Private Sub DirectoryServiceEntryPointSelector_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Restoring the selection first means a repeat Load keeps the node chosen earlier, because
        ' an already-loaded tree is not rebuilt.
        UpdateDialogValues()

        InitializeEntryPoints()
    End Sub

    Private Sub tvwEntryPoints_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles tvwEntryPoints.BeforeExpand
        ' Cancelling keeps the placeholder visible. UpdateChildren expands the node itself once
        ' its children arrive.
        If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is _dummyKey Then
            ' Can happen, when programatically expanding a node.
            e.Cancel = True
            QueryChildren(e.Node)
        ElseIf e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is _loadingKey Then
            ' Already loading, do nothing, just cancel the event.
            e.Cancel = True
        End If
    End Sub

    Private Sub tvwEntryPoints_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvwEntryPoints.NodeMouseDoubleClick
        ' Only error nodes carry an Exception in their Tag, so a double-click on any other node
        ' does nothing.
        If TypeOf e.Node.Tag Is Exception Then PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me.ParentForm, DirectCast(e.Node.Tag, Exception))
    End Sub
#End Region
#End Region
End Class
