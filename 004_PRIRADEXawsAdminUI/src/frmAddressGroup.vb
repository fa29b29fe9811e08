' Provides a dialog for creating or editing an address group's name, description and member
' addresses and groups, which are picked in a NetworkSelection1 control. The constructor chosen
' sets the edit mode. Create starts from a new group with a fresh Guid, while Modify wraps the
' given group and copies its values into the controls. Save checks the name, warns when another
' group already uses it, writes the controls back into the group and closes with OK. Any other
' close compares the controls with the group and asks about unsaved changes, so callers should
' read AddressGroup only after an OK result.
Imports PRIRADEX.aws.Admin.UI.Wpf
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Friend Class frmAddressGroup

    ''' <summary>
    ''' A single callout is shared by IsValidUserInput, which shows it on a missing name and hides
    ''' it once the input passes.
    ''' </summary>
    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    ''' <summary>
    ''' Set once by the constructor; it drives the title and icon, the initial focus and the member
    ''' skip list.
    ''' </summary>
    Private ReadOnly _editMode As EditMode
    Private _AddressGroup As AddressGroup

    Public ReadOnly Property AddressGroup As AddressGroup
        Get
            Return Me._AddressGroup
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' UpdateDialogValues is not called in this path, so the text boxes and the member grid
        ' keep their designer state.
        Me._AddressGroup = AddressGroup.CreateAddressGroup(Guid.NewGuid())

        Me._editMode = EditMode.Create
        SetupUI()
    End Sub

    Public Sub New(ByVal addressGroup As AddressGroup)
        MyBase.New()

        InitializeComponent()

        Me._AddressGroup = addressGroup

        Me._editMode = EditMode.Modify
        SetupUI()
        UpdateDialogValues()
    End Sub

    Private Sub SetupUI()
        Select Case Me._editMode
            Case EditMode.Create
                Me.Text = My.Resources.Resources.frmIpGroup_Title_CreateIpGroup
                Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Resources.IpPackageAdd)
                Exit Select

            Case EditMode.Modify
                ' The group name goes into the title only at construction, so a rename made in the
                ' dialog does not change it.
                Me.Text = String.Format(My.Resources.Resources.frmIpGroup_Title_EditIpGroup, Me.AddressGroup.Name)
                Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Resources.IpPackageEdit)
                Exit Select
        End Select

        Me.NetworkSelection1.AllowNewItems = False
        Me.NetworkSelection1.AllowGroupSelection = True
        Me.NetworkSelection1.ShowMenu = True
    End Sub

    Private Sub InitializeGrid()
        Me.NetworkSelection1.FillNetworkList(Me.AddressGroup.Addresses, Me.AddressGroup.Groups)
    End Sub

    Private Sub UpdateDialogValues()
        Me.txtIpGroupName.Text = Me.AddressGroup.Name
        Me.txtIpGroupDescription.Text = Me.AddressGroup.Description
        InitializeGrid()
    End Sub

    Private Function IsValidUserInput() As Boolean
        Me.errProvider.Clear()
        Dim message = ""

        ' A name made only of spaces counts as empty. The Common tab is selected first so the
        ' focused box and its error are visible.
        If Me.txtIpGroupName.Text.Trim.Length = 0 Then
            Me.tbcSettingsTabs.SelectedTab = Me.tabCommon
            Me.txtIpGroupName.Select()

            ' The trailing colon is trimmed from the label text, so "Name:" gives "Name" in the
            ' message.
            message = String.Format(My.Resources.Resources.Common_RequiredField, Me.lblIpGroupName.Text.TrimEnd(":"c))
            Me.errProvider.SetError(Me.lblIpGroupName, message)
            Me._cp.Show(Me, My.Resources.Resources.Common_IncompleteInput, message, False)

            Return False
        End If

        Me._cp.Hide()

        Return True
    End Function

    Private Sub UpdateIpGroupChanges()
        Me.AddressGroup.Name = Me.txtIpGroupName.Text.Trim
        Me.AddressGroup.Description = Me.txtIpGroupDescription.Text.Trim

        Dim addresses As New List(Of Address)
        Dim groups As New List(Of AddressGroup)

        ' Members are split by their runtime type. Entities that are neither Address nor
        ' AddressGroup are not added to either list.
        For Each entity In Me.NetworkSelection1.NetworkPoolEntities.Values
            Select Case True
                Case TypeOf entity Is Address
                    addresses.Add(DirectCast(entity, Address))
                Case TypeOf entity Is AddressGroup
                    groups.Add(DirectCast(entity, AddressGroup))
            End Select
        Next

        Me.AddressGroup.Addresses.AddOrUpdate(addresses)
        Me.AddressGroup.Groups.AddOrUpdate(groups)
    End Sub

    Private Function CheckModifications() As Boolean
        If Me.AddressGroup.Name <> Me.txtIpGroupName.Text.Trim Then Return True
        If Me.AddressGroup.Description <> Me.txtIpGroupDescription.Text.Trim Then Return True

        ' A count mismatch ends the check early. For example, 2 addresses plus 1 group against 4
        ' selected entities returns True without the key loop.
        If Me.NetworkSelection1.NetworkPoolEntities.Count <> (Me.AddressGroup.Addresses.Count + Me.AddressGroup.Groups.Count) Then Return True

        ' With equal counts, a change is found only when some selected key is absent from both
        ' member collections.
        For Each entity In Me.NetworkSelection1.NetworkPoolEntities.Keys
            If Me.AddressGroup.Addresses.ContainsKey(entity) Then Continue For
            If Me.AddressGroup.Groups.ContainsKey(entity) Then Continue For

            Return True
        Next


        Return False
    End Function

    Private Sub Form_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        If Me._editMode = EditMode.Create Then
            Me.txtIpGroupName.Select()
        End If
    End Sub

    Private Sub frmAddressGroup_Closing() Handles Me.Closing
        Me.NetworkSelection1.CloseView()
    End Sub

    Private Sub NetworkSelection1_AddingItem(ByVal sender As Object, ByVal args As System.EventArgs) Handles NetworkSelection1.AddingItem
        ' In Modify mode, the group itself and every group that references it are excluded from
        ' selection.
        If Me._editMode = EditMode.Modify Then
            'Add current group to ItemsToSkip
            Me.NetworkSelection1.ItemsToSkip.Add(Me.AddressGroup.ID)

            'Add all address groups which contain this group
            'to ItemsToSkip
            For Each group As AddressGroup In Me.AddressGroup.GetReferencingAddressGroups()
                Me.NetworkSelection1.ItemsToSkip.Add(group.ID)
            Next
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        Dim saveDialogResult As DialogResult = System.Windows.Forms.DialogResult.Yes

        For Each item As AddressGroup In AddressGroups.List.Values
            ' The match uses the trimmed name and ignores this group's own ID. No is the default
            ' answer.
            If item.Name = Me.txtIpGroupName.Text.Trim AndAlso item.ID <> Me.AddressGroup.ID Then
                saveDialogResult = MessageBox.Show(Me, String.Format(My.Resources.Resources.frmIpGroup_SaveIpGroupClick_MessageBoxExistsBody, Me.txtIpGroupName.Text), My.Resources.Resources.frmIpGroup_SaveIpGroupClick_MessageBoxExistsCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                Exit For
            End If
        Next

        ' When no other group has the name, the result stays Yes and the save goes ahead without a
        ' prompt.
        If saveDialogResult = System.Windows.Forms.DialogResult.Yes Then
            UpdateIpGroupChanges()
            ' Setting DialogResult closes the modal form, and FormClosing returns early because
            ' the result is OK.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub frmApplication_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The prompt is skipped when the application is exiting or after a successful save.
        If e.CloseReason = CloseReason.ApplicationExitCall OrElse Me.DialogResult = System.Windows.Forms.DialogResult.OK Then Return

        ' Starts as OK, so an unchanged dialog closes without asking.
        Dim result As DialogResult = System.Windows.Forms.DialogResult.OK

        If CheckModifications() Then
            Using unsavedChangesWindow As New frmUnsavedChanges
                result = unsavedChangesWindow.ShowDialog()
            End Using
        End If

        If result = System.Windows.Forms.DialogResult.OK Then
            ' The close proceeds with Cancel as the result. Any other answer from
            ' frmUnsavedChanges keeps the form open.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            e.Cancel = True
        End If
    End Sub

End Class
