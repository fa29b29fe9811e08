Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Constructors and the members the other frmRemark pieces and the callers use, written in the
''' way frmMobileRemark (the mobile editor) does the same jobs.
''' </summary>
Partial Friend Class frmRemark

#Region "Constructors"

    ''' <summary>
    ''' Creates a new remark of the given type in remarkGroup (Nothing for a template's remark).
    ''' </summary>
    Public Sub New(remarkGroup As RemarkGroup, remarkType As RemarkType, editOptions As RemarkEditOptions)
        ' The new remark gets a fresh Guid and belongs to remarkGroup, which may be Nothing. The
        ' private constructor runs first, so controls, collections and _remark already exist when
        ' the type-specific setup below starts.
        Me.New(Remark.CreateRemark(Guid.NewGuid(), remarkGroup), editOptions, EditMode.Create)
        _initialRemarkType = remarkType
        InitializeRemark(remarkType)
        ' The snapshot is cloned only after InitializeRemark has applied the type's starting
        ' values. It therefore holds the initialized remark, not the empty one from CreateRemark.
        ' UpdateDialogValues comes last so the dialog shows those values.
        _initialRemark = _remark.Clone()
        UpdateDialogValues()
    End Sub

    ''' <summary>
    ''' Edits the given remark. IsResolve sets up the resolve message; without options the
    ''' early-resolved or the published-once warning is shown, as in frmMobileRemark.
    ''' </summary>
    Public Sub New(remark As Remark, editOptions As RemarkEditOptions)
        ' _remark is the object the caller passed in, not a copy. The snapshot below is cloned
        ' before UpdateDialogValues or any setup for resolving can touch the dialog.
        Me.New(remark, editOptions, EditMode.Modify)
        _initialRemarkType = remark.Type
        _initialRemark = remark.Clone()
        UpdateDialogValues()
        ' IsResolve is tested with HasFlag, so it wins whatever other flags are set. Both warnings
        ' need options to be exactly None, and because of ElseIf at most one of them appears.
        ' Example: the remark ends at 18:00 and its resolve message starts at a specific 15:00, so
        ' the early-resolved warning is shown; the published-once warning is not, even if the
        ' remark was published.
        If editOptions.HasFlag(RemarkEditOptions.IsResolve) Then
            SetupForResolve()
        ElseIf editOptions = RemarkEditOptions.None AndAlso _remark.ResolveMessage IsNot Nothing AndAlso
               _remark.ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate AndAlso
               _remark.ResolveMessage.StartTime.Value < _remark.EndTime Then
            ShowRemarkEarlyResolvedWarning()
        ElseIf editOptions = RemarkEditOptions.None AndAlso _remark.IsRemarkPublishedOnce Then
            ShowRemarkPublishedOnceWarning()
        End If
    End Sub

    ''' <summary>
    ''' InitializeComponent runs first because the steps below use designer controls such as the
    ''' callout host. Every collection, the culture texts and the remark, options and mode are in
    ''' place before SetupUI, the last step, is called.
    ''' </summary>
    Private Sub New(remark As Remark, editOptions As RemarkEditOptions, editMode As EditMode)
        InitializeComponent()
        _cp = New PRIRADEX.Utils.UI.Forms.CalloutProvider(False)
        _networkRestrictions = New Dictionary(Of Guid, Restriction(Of NetworkPoolEntity))
        _directoryServiceObjectRestrictions = New RestrictionCollection(Of DirectoryService.Entity)
        _directoryServiceAttributeRestrictions = New Dictionary(Of Guid, Restriction(Of AttributePoolEntity))
        _registryRestrictions = New Dictionary(Of Guid, Restriction(Of RegistryPoolEntity))
        _emailRecipients = New Dictionary(Of Guid, EmailPoolEntity)
        _microsoftTeamsRecipients = New Dictionary(Of Guid, MicrosoftTeamsPoolEntity)
        _currentTags = New TagsCollection
        ' The clipboard is taken from the main form rather than created here, so copied items are
        ' shared with it.
        _clipboard = Main.MainForm.Clipboard
        ' Five seconds, kept as a TimeSpan for the impact refresh.
        _impactRefreshTimeout = TimeSpan.FromSeconds(5)
        ' New dialogs start with local time specification; the three multilingual texts start
        ' empty.
        _currentTimeSpecification = TimeSpecification.Local
        _currentReason = New MultilingualString
        _currentMessage = New MultilingualString
        _currentResolveMessageMessage = New MultilingualString
        _remark = remark
        _editOptions = editOptions
        _editMode = editMode
        SetupUI()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The working remark (not the snapshot in _initialRemark).
    ''' </summary>
    Public ReadOnly Property Remark As Remark
        Get
            Return _remark
        End Get
    End Property

    ''' <summary>
    ''' Set when the remark was saved with Save and Publish; read by the caller even after Cancel.
    ''' </summary>
    Public Property PublishRequested As Boolean
        Get
            ' Plain backing-field property; nothing in this part sets it.
            Return _PublishRequested
        End Get
        Set(value As Boolean)
            _PublishRequested = value
        End Set
    End Property

    ''' <summary>
    ''' A plain flag that callers can read or set; nothing in this part changes it.
    ''' </summary>
    Public Property ImpactRefreshed As Boolean
        Get
            Return _ImpactRefreshed
        End Get
        Set(value As Boolean)
            _ImpactRefreshed = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only: the template is only stored in _currentRemarkTemplate for the other pieces of
    ''' the form to use.
    ''' </summary>
    Public WriteOnly Property CurrentTemplate As RemarkTemplate
        Set(value As RemarkTemplate)
            _currentRemarkTemplate = value
        End Set
    End Property

    ''' <summary>
    ''' The cultures the message has besides the default text, as in frmMobileRemark.
    ''' </summary>
    Private ReadOnly Property AvailableCultures As List(Of CultureInfo)
        Get
            ' Only the message's cultures count. A culture that has only a reason or only a
            ' resolve-message translation is not listed.
            Return _currentMessage.AvailableCultures
        End Get
    End Property

#End Region

#Region "Languages"

    ''' <summary>
    ''' The remark type the editor currently stands for: application-specific while the
    ''' applications tab is shown, else general.
    ''' </summary>
    Private ReadOnly Property RemarkType As Core.RemarkType
        Get
            ' Worked out from tab visibility on every read, not stored, so showing or hiding the
            ' applications tab changes the result at once.
            Return If(tbcSettingsTabs.IsTabVisible(tabApplications), Core.RemarkType.ApplicationSpecific, Core.RemarkType.General)
        End Get
    End Property

    Private Sub AddLanguage(culture As CultureInfo)
        ' The CultureInfo goes into the item's Tag. ChangeLanguage uses that Tag to find culture
        ' items and to decide which one is ticked.
        cmsLanguage.Items.Add(culture.DisplayName).Tag = culture
    End Sub

    ''' <summary>
    ''' culture Nothing stands for the default text. Texts are saved under the old _currentCulture
    ''' first, then the UI is loaded from the new culture, and only then is _currentCulture moved
    ''' on. Reversing that order would save the edited texts under the wrong culture. storeCurrent
    ''' False switches without saving the texts now in the controls.
    ''' </summary>
    Private Sub ChangeLanguage(Optional culture As CultureInfo = Nothing, Optional storeCurrent As Boolean = True)
        ' The edited texts are stored under the culture that is still current.
        If storeCurrent Then UpdateCurrentTranslations()

        ' For the default text the editor links show only when at least one translation exists.
        ' With no other cultures they are hidden.
        If culture Is Nothing Then
            lnkLanguage.Text = String.Format(My.Resources.Common_Culture_Selected, My.Resources.Common_Culture_Default)
            ShowLocalizationEditorLinks(AvailableCultures.Count > 0)
        Else
            lnkLanguage.Text = String.Format(My.Resources.Common_Culture_Selected, culture.DisplayName)
            ShowLocalizationEditorLinks(True)
        End If

        ' Only the default item and the items tagged with a culture are touched, so other menu
        ' entries keep their state. An item is ticked when its Tag is the very same instance as
        ' culture, a reference comparison. The default item is ticked for culture Nothing only if
        ' its own Tag is Nothing.
        For Each item As ToolStripItem In cmsLanguage.Items
            If item Is tsmDefaultLanguage OrElse TypeOf item.Tag Is CultureInfo Then
                DirectCast(item, ToolStripMenuItem).Checked = item.Tag Is culture
            End If
        Next

        ' GetLocalization(Nothing) supplies the default text, so all three controls always get the
        ' text of the culture being switched to.
        txtReason.Text = _currentReason.GetLocalization(culture)
        rtbMessage.SetContent(_currentMessage.GetLocalization(culture))
        rtbResolveMessage.SetContent(_currentResolveMessageMessage.GetLocalization(culture))

        _currentCulture = culture
        ' The warning and status-update lists are redrawn with the new culture, so their messages
        ' match the language selection.
        RefreshWarningListMessages(culture)
        RefreshStatusUpdateListMessages(culture)
    End Sub

    ''' <summary>
    ''' Copies the texts of the current (or the given) culture from the UI to the data;
    ''' storeEmpty clears them instead.
    ''' </summary>
    Private Sub UpdateCurrentTranslations(Optional culture As CultureInfo = Nothing, Optional storeEmpty As Boolean = False)
        ' With no culture given, the target is _currentCulture, which may itself be Nothing for
        ' the default text.
        Dim target = If(culture Is Nothing, _currentCulture, culture)
        ' With storeEmpty, all three texts are set to String.Empty for the target, whatever the
        ' controls hold.
        _currentReason.SetLocalization(target, If(storeEmpty, String.Empty, txtReason.Text))
        _currentMessage.SetLocalization(target, If(storeEmpty, String.Empty, rtbMessage.GetContent))
        _currentResolveMessageMessage.SetLocalization(target, If(storeEmpty, String.Empty, rtbResolveMessage.GetContent))
    End Sub

    Private Sub ShowLocalizationEditorLinks(show As Boolean)
        ' The three links are always shown or hidden together.
        lnkReason.Visible = show
        lnkMessage.Visible = show
        lnkResolveMessage.Visible = show
    End Sub

#End Region

#Region "Tags"

    ''' <summary>
    ''' Tags are keyed by their string, so adding "Network" twice adds neither a second Tag nor a
    ''' second label.
    ''' </summary>
    Private Sub AddTag(remarkTag As String)
        ' A tag that is already present is ignored.
        If Not _currentTags.ContainsKey(remarkTag) Then
            _currentTags.Add(New Tag(remarkTag))

            ' The label takes the add button's current TabIndex and the button then moves up by
            ' one, so tab order follows the order tags were added. Example: with the button at 10,
            ' the label gets 10 and the button 11.
            Dim tagLabel As New LinkLabel With {.Text = remarkTag, .AutoSize = True, .Margin = New Padding(0, 0, 2, 3), .LinkColor = Color.Black, .TabIndex = btnAddTag.TabIndex}
            tooltipAppIcons.SetToolTip(tagLabel, My.Resources.Common_Option_Remove)
            AddHandler tagLabel.LinkClicked, AddressOf RemarkTag_LinkClicked

            flpTags.Controls.Add(tagLabel)
            btnAddTag.TabIndex += 1
            ' The add button stays directly after the newest tag label.
            flpTags.Controls.SetChildIndex(btnAddTag, flpTags.Controls.GetChildIndex(tagLabel) + 1)
        End If
    End Sub

    ''' <summary>
    ''' The label's text is the tag key, because AddTag set it from remarkTag. Removing by text
    ''' therefore deletes the matching Tag.
    ''' </summary>
    Private Sub RemarkTag_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim tagLabel = DirectCast(sender, LinkLabel)
        _currentTags.Remove(tagLabel.Text)
        flpTags.Controls.Remove(tagLabel)
        ' The label is taken out of the panel before it is disposed. Focus then goes to the add
        ' button so it is not left on the disposed control.
        tagLabel.Dispose()
        btnAddTag.Select()
    End Sub

#End Region

#Region "Resolve message"

    ''' <summary>
    ''' False when neither start-time option is checked, meaning no start time has been chosen yet.
    ''' </summary>
    Private Function IsResolveMessageStartTimeSelected() As Boolean
        Return rdbResolveMessageStartTimeSpecific.Checked OrElse rdbResolveMessageStartTimeRemarkEndTime.Checked
    End Function

    Private Function GetCurrentResolveMessageStartTimeType() As ResolveMessageTime.TimeType
        ' Anything but Specific reports RemarkEndTime; check IsResolveMessageStartTimeSelected
        ' first when that matters.
        Return If(rdbResolveMessageStartTimeSpecific.Checked, ResolveMessageTime.TimeType.SpecificDate, ResolveMessageTime.TimeType.RemarkEndTime)
    End Function

    ''' <summary>
    ''' The picker value is returned only for a specific start. For a start at the remark's end
    ''' time, the result is Nothing.
    ''' </summary>
    Private Function GetCurrentResolveMessageStartTime() As DateTime?
        If GetCurrentResolveMessageStartTimeType() = ResolveMessageTime.TimeType.SpecificDate Then Return dtpResolveMessageStartTime.Value
        Return Nothing
    End Function

    ''' <summary>
    ''' Checked in the order fullscreen, insertion, silent. With none checked, the result is
    ''' PresentationType.None.
    ''' </summary>
    Private Function GetCurrentResolveMessagePresentationType() As PresentationType
        If rdbResolveMessageFullscreen.Checked Then Return PresentationType.Fullscreen
        If rdbResolveMessageInsertion.Checked Then Return PresentationType.Insertion
        If rdbResolveMessageSilent.Checked Then Return PresentationType.Silent
        Return PresentationType.None
    End Function

    ''' <summary>
    ''' Opens the resolve message, starting now (or, once the remark has ended, at its end with
    ''' the time since then added to one day of display), and takes the resolve message a FullUI
    ''' Resolve from the command line hands over.
    ''' </summary>
    Private Sub SetupForResolve()
        ' If the tab is not shown yet, the menu command's Click handler is triggered instead of
        ' selecting the tab directly.
        If tbcSettingsTabs.IsTabVisible(tabResolveMessage) Then
            tbcSettingsTabs.SelectTab(tabResolveMessage)
        Else
            tsmResolveMessage.PerformClick()
        End If

        ' Now is read once, so the comparison and both branches below work from the same moment.
        Dim currentTime = DateTime.Now
        If currentTime < _remark.EndTime Then
            ' Seconds are dropped. Example: 14:37:52 becomes 14:37:00, and the specific start
            ' option is checked.
            dtpResolveMessageStartTime.Value = New DateTime(currentTime.Year, currentTime.Month, currentTime.Day, currentTime.Hour, currentTime.Minute, 0)
            rdbResolveMessageStartTimeSpecific.Checked = True
        Else
            rdbResolveMessageStartTimeRemarkEndTime.Checked = True
            ' Display length is the time since the end plus 1440 minutes (one day). Example: the
            ' remark ended 90 minutes ago, giving 90 + 1440 = 1530. CInt rounds the fractional
            ' minutes to the nearest whole number.
            numResolveMessageDuration.DurationInMinutes = CInt((currentTime - _remark.EndTime).TotalMinutes) + 1440
        End If

        ' Pop removes the override, so it is applied only once.
        If CommandLineInterface.Instance.RemarkPropertiesToOverwrite.ContainsKey(RemarkProperty.ResolveMessage) Then
            ' The command-line value is cast to ResolveMessage and replaces the values set above.
            InitializeResolveMessage(DirectCast(CommandLineInterface.Instance.RemarkPropertiesToOverwrite.Pop(RemarkProperty.ResolveMessage), ResolveMessage))
        End If
    End Sub

    Private Sub ShowRemarkPublishedOnceWarning()
        ShowCalloutProvider(My.Resources.frmRemark_RemarkPublishedOnceWarningCaption, My.Resources.frmRemark_RemarkPublishedOnceWarningBody)
    End Sub

    Private Sub ShowRemarkEarlyResolvedWarning()
        ' Unlike the published-once callout, this one adds a help link to its topic and uses its
        ' own background and link colors.
        ShowCalloutProvider(My.Resources.frmRemark_RemarkCompletedEarlyWarningCaption, My.Resources.frmRemark_RemarkCompletedEarlyWarningBody, My.Resources.Common_WhatDoesThisMean, New Uri(Core.Help.GenerateHelpLink(Core.Help.HelpLinkType.DesktopRemarkResolvedAheadOfSchedule)), False, ColorTranslator.FromHtml(CalloutProviderResolvedEarlyBackgroundColorString), ColorTranslator.FromHtml(CalloutProviderResolvedEarlyBackgroundLinkColorString))
        ' Only a remark with a resolve message is resolved early, so its tab is shown.
        tbcSettingsTabs.SelectTab(tabResolveMessage)
    End Sub

#End Region

#Region "Restrictions"

    ''' <summary>
    ''' Global restrictions of the group are listed with the remark's own; ignoring them hides
    ''' those rows.
    ''' </summary>
    Private Sub ToggleGlobalRestrictions(grid As DataGridView, ignoreGlobalRestrictions As Boolean, isGlobalColumn As DataGridViewColumn)
        ' Only rows whose global cell holds a Boolean True are shown or hidden. The remark's own
        ' rows, stored with False, stay visible either way.
        For Each row As DataGridViewRow In grid.Rows
            If TypeOf row.Cells(isGlobalColumn.Index).Value Is Boolean AndAlso CBool(row.Cells(isGlobalColumn.Index).Value) Then
                row.Visible = Not ignoreGlobalRestrictions
            End If
        Next
    End Sub

    Private Shared Function GetCaption(entity As Object) As String
        ' Names come from the pool-entry editor, so the grids show the same captions as that
        ' editor.
        Return frmPoolEntryReferenceEditor.GetDisplayName(entity)
    End Function

    ''' <summary>
    ''' Fills an icon column and the hidden column it sorts by.
    ''' </summary>
    Private Shared Sub SetImage(row As DataGridViewRow, clmImage As DataGridViewColumn, clmImageValue As DataGridViewColumn, image As IconContainer)
        ' The hidden value column gets the icon's SortIndex, so there is something orderable to
        ' sort by instead of the icon image.
        row.Cells(clmImage.Index).Value = image.Icon
        row.Cells(clmImage.Index).ToolTipText = image.ToolTip
        row.Cells(clmImageValue.Index).Value = image.SortIndex
    End Sub

    ''' <summary>
    ''' The content of a pool entry as its pool list shows it.
    ''' </summary>
    Private Shared Function GetContent(entity As Object) As String
        ' The first matching TypeOf case gives the content. Any other type, including Nothing,
        ' gives an empty string.
        Select Case True
            Case TypeOf entity Is Address : Return DirectCast(entity, Address).GetAddressString()
            Case TypeOf entity Is AddressGroup : Return DirectCast(entity, AddressGroup).GetContentNames()
            Case TypeOf entity Is Core.Attribute : Return DirectCast(entity, Core.Attribute).GetContentString()
            Case TypeOf entity Is AttributeGroup : Return DirectCast(entity, AttributeGroup).GetContentNames()
            Case TypeOf entity Is RegistryEntry : Return DirectCast(entity, RegistryEntry).GetContentString(True)
            Case TypeOf entity Is RegistryGroup : Return DirectCast(entity, RegistryGroup).GetContentNames()
            Case TypeOf entity Is EmailAddress : Return DirectCast(entity, EmailAddress).GetAddressString()
            Case TypeOf entity Is EmailAddressGroup : Return DirectCast(entity, EmailAddressGroup).GetContentNames()
            Case TypeOf entity Is MicrosoftTeamsChannel : Return DirectCast(entity, MicrosoftTeamsChannel).GetContentString()
            Case TypeOf entity Is MicrosoftTeamsGroup : Return DirectCast(entity, MicrosoftTeamsGroup).GetContentNames()
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' The directory service of an attribute; a group has none.
    ''' </summary>
    Private Shared Function GetSource(entity As AttributePoolEntity) As String
        ' Only a single attribute has a source; an attribute group or any other pool entity gives
        ' an empty string.
        Return If(TypeOf entity Is Core.Attribute, DirectCast(entity, Core.Attribute).Source.GetCaption(), String.Empty)
    End Function

    ''' <summary>
    ''' One row per restriction: scope and type icons, ID, name, content, and a description (in the
    ''' directory service grids the domain or the source).
    ''' </summary>
    Private Shared Sub AddRestrictionRow(grid As GuidKeyDataGridView, id As Guid, scope As RestrictionScope, entity As Object, content As String, description As String, isGlobal As Boolean,
                                         clmScope As DataGridViewColumn, clmId As DataGridViewColumn, clmName As DataGridViewColumn, clmContent As DataGridViewColumn, clmDescription As DataGridViewColumn,
                                         clmScopeValue As DataGridViewColumn, clmIsGlobal As DataGridViewColumn, clmType As DataGridViewColumn, clmTypeValue As DataGridViewColumn)
        ' CreateCells builds one cell per column of grid, so the column indexes used below must
        ' belong to that grid.
        Dim row As New DataGridViewRow()
        row.CreateCells(grid)
        SetImage(row, clmScope, clmScopeValue, scope.GetTypeImage(isGlobal))
        SetImage(row, clmType, clmTypeValue, GlobalRestrictionsList.GetTypeImage(entity, isGlobal))
        row.Cells(clmId.Index).Value = id
        row.Cells(clmName.Index).Value = GetCaption(entity)
        ' clmContent and clmDescription may be Nothing, in which case that cell is left unset.
        If clmContent IsNot Nothing Then row.Cells(clmContent.Index).Value = content
        If clmDescription IsNot Nothing Then row.Cells(clmDescription.Index).Value = description
        row.Cells(clmIsGlobal.Index).Value = isGlobal
        ' The entity travels with the row in its Tag. The row is added under id, which is the key
        ' ContainsRowIdentifier looks up in the Fill methods.
        row.Tag = entity
        grid.AddRow(id, row)
    End Sub

    Private Shared Function GetDescription(entity As Object) As String
        ' Reflection looks for a Description property on any entity type. A missing property, a
        ' non-string value or Nothing all give "". Otherwise the text is made single-line for the
        ' grid cell.
        Dim prop = entity.GetType().GetProperty("Description")
        Return If(prop Is Nothing, "", If(TryCast(prop.GetValue(entity, Nothing), String), "").ToSingleLine)
    End Function

    ''' <summary>
    ''' The remark's own restrictions are added first and recorded in _networkRestrictions under the
    ''' entity ID. A group's global restriction is then added only if no row has that ID yet, so the
    ''' remark's own restriction hides a global one for the same entity. Global rows are not put in
    ''' the dictionary. Saved column settings and the sort are applied after all rows exist.
    ''' </summary>
    Private Sub FillNetworkList(restrictions As RestrictionCollection(Of NetworkPoolEntity))
        dgvNetwork.ClearRows()
        _networkRestrictions.Clear()
        For Each restriction In restrictions.Values
            _networkRestrictions(restriction.Value.ID) = restriction
            AddRestrictionRow(dgvNetwork, restriction.Value.ID, restriction.Scope, restriction.Value, GetContent(restriction.Value), GetDescription(restriction.Value), False,
                              clmNetworkRestrictionType, clmNetworkID, clmNetworkName, clmNetworkContent, clmNetworkDescription, clmNetworkRestrictionTypeValue, clmNetworkIsGlobalRestriction, clmNetworkType, clmNetworkTypeValue)
        Next
        ' A remark without a group, such as a template's remark, lists only its own restrictions.
        If _remark.RemarkGroup IsNot Nothing Then
            For Each restriction In _remark.RemarkGroup.GlobalNetworkRestrictions.Values
                If Not dgvNetwork.ContainsRowIdentifier(restriction.Value.ID) Then
                    AddRestrictionRow(dgvNetwork, restriction.Value.ID, restriction.Scope, restriction.Value, GetContent(restriction.Value), GetDescription(restriction.Value), True,
                                      clmNetworkRestrictionType, clmNetworkID, clmNetworkName, clmNetworkContent, clmNetworkDescription, clmNetworkRestrictionTypeValue, clmNetworkIsGlobalRestriction, clmNetworkType, clmNetworkTypeValue)
                End If
            Next
        End If
        ' Saved column settings are applied in ascending Order, then the stored sort is restored
        ' over the finished row set.
        dgvNetwork.RestoreColumnSettings(My.Settings.RemarkNetworkColumnSettings.OrderBy(Function(c) c.Order))
        dgvNetwork.RestoreGridSort()
    End Sub

    ''' <summary>
    ''' Same fill as the network list, but the distinguished name is the content and the source
    ''' caption fills the domain column.
    ''' </summary>
    Private Sub FillDirectoryServiceObjectList(restrictions As RestrictionCollection(Of DirectoryService.Entity))
        dgvDirectoryServiceObjects.ClearRows()
        _directoryServiceObjectRestrictions.Clear()
        For Each restriction In restrictions.Values
            ' Keyed by the entity ID, so a second restriction on the same entity replaces the
            ' first in this collection.
            _directoryServiceObjectRestrictions(restriction.Value.ID) = restriction
            AddRestrictionRow(dgvDirectoryServiceObjects, restriction.Value.ID, restriction.Scope, restriction.Value, restriction.Value.DistinguishedName, restriction.Value.Source.GetCaption(), False,
                              clmDirectoryServiceObjectRestrictionType, clmDirectoryServiceObjectID, clmDirectoryServiceObjectName, clmDirectoryServiceObjectPath, clmDirectoryServiceObjectDomain,
                              clmDirectoryServiceObjectRestrictionTypeValue, clmDirectoryServiceObjectIsGlobalRestriction, clmDirectoryServiceObjectType, clmDirectoryServiceObjectTypeValue)
        Next
        If _remark.RemarkGroup IsNot Nothing Then
            For Each restriction In _remark.RemarkGroup.GlobalDirectoryServiceObjectRestrictions.Values
                If Not dgvDirectoryServiceObjects.ContainsRowIdentifier(restriction.Value.ID) Then
                    AddRestrictionRow(dgvDirectoryServiceObjects, restriction.Value.ID, restriction.Scope, restriction.Value, restriction.Value.DistinguishedName, restriction.Value.Source.GetCaption(), True,
                                      clmDirectoryServiceObjectRestrictionType, clmDirectoryServiceObjectID, clmDirectoryServiceObjectName, clmDirectoryServiceObjectPath, clmDirectoryServiceObjectDomain,
                                      clmDirectoryServiceObjectRestrictionTypeValue, clmDirectoryServiceObjectIsGlobalRestriction, clmDirectoryServiceObjectType, clmDirectoryServiceObjectTypeValue)
                End If
            Next
        End If
        dgvDirectoryServiceObjects.RestoreColumnSettings(My.Settings.RemarkDirectoryServiceObjectColumnSettings.OrderBy(Function(c) c.Order))
        dgvDirectoryServiceObjects.RestoreGridSort()
    End Sub

    ''' <summary>
    ''' Same fill, with the attribute's directory-service source as the description, which is empty
    ''' for groups.
    ''' </summary>
    Private Sub FillDirectoryServiceAttributeList(restrictions As RestrictionCollection(Of AttributePoolEntity))
        dgvDirectoryServiceAttributes.ClearRows()
        _directoryServiceAttributeRestrictions.Clear()
        For Each restriction In restrictions.Values
            _directoryServiceAttributeRestrictions(restriction.Value.ID) = restriction
            AddRestrictionRow(dgvDirectoryServiceAttributes, restriction.Value.ID, restriction.Scope, restriction.Value, GetContent(restriction.Value), GetSource(restriction.Value), False,
                              clmDirectoryServiceAttributeRestrictionType, clmDirectoryServiceAttributeID, clmDirectoryServiceAttributeName, clmDirectoryServiceAttributeContent, clmDirectoryServiceAttributeSource,
                              clmDirectoryServiceAttributeRestrictionTypeValue, clmDirectoryServiceAttributeIsGlobalRestriction, clmDirectoryServiceAttributeType, clmDirectoryServiceAttributeTypeValue)
        Next
        If _remark.RemarkGroup IsNot Nothing Then
            For Each restriction In _remark.RemarkGroup.GlobalDirectoryServiceAttributeRestrictions.Values
                If Not dgvDirectoryServiceAttributes.ContainsRowIdentifier(restriction.Value.ID) Then
                    AddRestrictionRow(dgvDirectoryServiceAttributes, restriction.Value.ID, restriction.Scope, restriction.Value, GetContent(restriction.Value), GetSource(restriction.Value), True,
                                      clmDirectoryServiceAttributeRestrictionType, clmDirectoryServiceAttributeID, clmDirectoryServiceAttributeName, clmDirectoryServiceAttributeContent, clmDirectoryServiceAttributeSource,
                                      clmDirectoryServiceAttributeRestrictionTypeValue, clmDirectoryServiceAttributeIsGlobalRestriction, clmDirectoryServiceAttributeType, clmDirectoryServiceAttributeTypeValue)
                End If
            Next
        End If
        dgvDirectoryServiceAttributes.RestoreColumnSettings(My.Settings.RemarkDirectoryServiceAttributeColumnSettings.OrderBy(Function(c) c.Order))
        dgvDirectoryServiceAttributes.RestoreGridSort()
    End Sub

    ''' <summary>
    ''' Same fill as the network list, with registry content and description.
    ''' </summary>
    Private Sub FillRegistryList(restrictions As RestrictionCollection(Of RegistryPoolEntity))
        dgvRegistry.ClearRows()
        _registryRestrictions.Clear()
        For Each restriction In restrictions.Values
            _registryRestrictions(restriction.Value.ID) = restriction
            AddRestrictionRow(dgvRegistry, restriction.Value.ID, restriction.Scope, restriction.Value, GetContent(restriction.Value), GetDescription(restriction.Value), False,
                              clmRegistryRestrictionType, clmRegistryID, clmRegistryName, clmRegistryContent, clmRegistryDescription, clmRegistryRestrictionTypeValue, clmRegistryIsGlobalRestriction, clmRegistryType, clmRegistryTypeValue)
        Next
        If _remark.RemarkGroup IsNot Nothing Then
            For Each restriction In _remark.RemarkGroup.GlobalRegistryRestrictions.Values
                If Not dgvRegistry.ContainsRowIdentifier(restriction.Value.ID) Then
                    AddRestrictionRow(dgvRegistry, restriction.Value.ID, restriction.Scope, restriction.Value, GetContent(restriction.Value), GetDescription(restriction.Value), True,
                                      clmRegistryRestrictionType, clmRegistryID, clmRegistryName, clmRegistryContent, clmRegistryDescription, clmRegistryRestrictionTypeValue, clmRegistryIsGlobalRestriction, clmRegistryType, clmRegistryTypeValue)
                End If
            Next
        End If
        dgvRegistry.RestoreColumnSettings(My.Settings.RemarkRegistryColumnSettings.OrderBy(Function(c) c.Order))
        dgvRegistry.RestoreGridSort()
    End Sub

    ''' <summary>
    ''' Email and Teams recipients share one grid but are kept in two dictionaries by ID. Unlike the
    ''' restriction lists, no global rows from the group are added.
    ''' </summary>
    Private Sub FillExternalRecipientList(emailRecipients As EmailPoolEntityCollection, teamsRecipients As MicrosoftTeamsPoolEntityCollection)
        dgvExternalRecipients.ClearRows()
        _emailRecipients.Clear()
        _microsoftTeamsRecipients.Clear()
        For Each recipient In emailRecipients.Values
            _emailRecipients(recipient.ID) = recipient
            AddRecipientRow(recipient.ID, recipient)
        Next
        For Each recipient In teamsRecipients.Values
            _microsoftTeamsRecipients(recipient.ID) = recipient
            AddRecipientRow(recipient.ID, recipient)
        Next
        dgvExternalRecipients.RestoreColumnSettings(My.Settings.RemarkExternalRecipientColumnSettings.OrderBy(Function(c) c.Order))
        dgvExternalRecipients.RestoreGridSort()
    End Sub

#End Region

#Region "Kill type, impact, preview"

    ''' <summary>
    ''' The value is cached in _cachedKillType and the control is set, then the enabled state is
    ''' rechecked.
    ''' </summary>
    Private Sub UpdateRemarkKillType(killType As KillType)
        tkbKillType.SelectedValue = killType
        _cachedKillType = killType
        UpdateRemarkKillTypeState()
    End Sub

    ''' <summary>
    ''' Ending the applications only applies to application-specific remarks.
    ''' </summary>
    Private Sub UpdateRemarkKillTypeState()
        ' Enabled only while the applications tab is shown and the grid holds applications or at
        ' least one non-empty application group.
        tkbKillType.Enabled = tbcSettingsTabs.IsTabVisible(tabApplications) AndAlso (dgvApplications.ContainsApplications OrElse dgvApplications.ContainsNonEmptyApplicationGroups)
    End Sub

    ''' <summary>
    ''' The chart has three cases. With no status updates it shows a default impact as an average.
    ''' With exactly one row selected it shows that update's impact, or a default one if none is
    ''' recorded. Otherwise it averages the selected rows, or every row when nothing is selected.
    ''' </summary>
    Private Sub UpdateStatusUpdateImpactChart()
        Dim chartEntries As BarChart.ChartEntry()
        Dim legendText As String
        If dgvStatusUpdates.RowCount = 0 Then
            Dim zeroImpact = Impact.CreateDefaultImpact()
            chartEntries = BarChart.CreateChartEntries(zeroImpact, _remark.RequiredConfirmation)
            legendText = zeroImpact.ToLongAverageValueString(_remark.RequiredConfirmation)
        ElseIf dgvStatusUpdates.SelectedRows.Count = 1 Then
            Dim statusUpdate = DirectCast(dgvStatusUpdates.SelectedRows(0).Cells(clmStatusUpdate.Index).Value, StatusUpdate)
            Dim statusUpdateImpact As Impact = Nothing
            If _remark.Impact Is Nothing OrElse Not _remark.Impact.StatusUpdateImpacts.TryGetValue(statusUpdate.ID, statusUpdateImpact) Then statusUpdateImpact = Impact.CreateDefaultImpact()
            chartEntries = BarChart.CreateChartEntries(statusUpdateImpact, _remark.RequiredConfirmation)
            legendText = statusUpdateImpact.ToLongValueString(_remark.RequiredConfirmation, statusUpdate.IsPublishedOnce(_lastPublicationDate), _remark.GetReadingConfirmationCountState(DateTime.Now))
        Else
            Dim contributingImpacts As New List(Of Impact)
            ' Example: five updates, three selected, one of them never published. The average is
            ' then taken over the two published ones.
            Dim rows = If(dgvStatusUpdates.SelectedRows.Count = 0, dgvStatusUpdates.Rows.Cast(Of DataGridViewRow)(), dgvStatusUpdates.SelectedRows.Cast(Of DataGridViewRow)())
            For Each row In rows
                Dim statusUpdate = DirectCast(row.Cells(clmStatusUpdate.Index).Value, StatusUpdate)
                ' Updates never published are left out so they do not pull the average down.
                If statusUpdate.IsPublishedOnce(_lastPublicationDate) Then
                    Dim statusUpdateImpact As Impact = Nothing
                    If _remark.Impact Is Nothing OrElse Not _remark.Impact.StatusUpdateImpacts.TryGetValue(statusUpdate.ID, statusUpdateImpact) Then statusUpdateImpact = Impact.CreateDefaultImpact()
                    contributingImpacts.Add(statusUpdateImpact)
                End If
            Next
            Dim averageImpact = contributingImpacts.CalculateAverageImpact()
            chartEntries = BarChart.CreateChartEntries(averageImpact, _remark.RequiredConfirmation)
            legendText = averageImpact.ToLongAverageValueString(_remark.RequiredConfirmation)
        End If
        ' While the refresh indicator is loading, the legend is left alone and only the bars are
        ' replaced.
        If Not arbStatusUpdateImpactRefresh.IsLoading Then bclStatusUpdateImpact.ChartLegend = legendText
        bclStatusUpdateImpact.Values = chartEntries
    End Sub

    Private Sub dgvWarnings_SelectionChanged(sender As Object, e As EventArgs) Handles dgvWarnings.SelectionChanged
        ' Edit and preview need exactly one selected row; remove and copy work on any number of
        ' rows.
        tmiWarningEditItem.Enabled = dgvWarnings.SelectedRows.Count = 1
        tmiWarningPreview.Enabled = dgvWarnings.SelectedRows.Count = 1
        tmiWarningRemoveItem.Enabled = dgvWarnings.SelectedRows.Count > 0
        tmiWarningCopy.Enabled = dgvWarnings.SelectedRows.Count > 0
        ' The chart is only recalculated while it is visible.
        If bclWarningImpact.Visible Then UpdateWarningImpactChart()
    End Sub

    Private Sub dgvStatusUpdates_SelectionChanged(sender As Object, e As EventArgs) Handles dgvStatusUpdates.SelectionChanged
        tmiStatusUpdateEditItem.Enabled = dgvStatusUpdates.SelectedRows.Count = 1
        tmiStatusUpdatePreview.Enabled = dgvStatusUpdates.SelectedRows.Count = 1
        tmiStatusUpdateRemoveItem.Enabled = dgvStatusUpdates.SelectedRows.Count > 0
        tmiStatusUpdateCopy.Enabled = dgvStatusUpdates.SelectedRows.Count > 0
        If bclStatusUpdateImpact.Visible Then UpdateStatusUpdateImpactChart()
    End Sub

    ''' <summary>
    ''' Shows the remark as currently entered in the desktop client (frmPreview).
    ''' </summary>
    Private Sub Preview()
        If Not IsValidUserInput(True) Then
            ' Moves the focus to the field in error, as SaveRemarkAsyncCompleted does.
            RunActionAfterLoading()
            Return
        End If
        ' The texts still in the controls are stored under the current culture first, so the
        ' preview includes unsaved edits.
        UpdateCurrentTranslations()
        ' The preview works on a copy, so committing the UI values does not change the working
        ' remark.
        Dim previewRemark As Remark = _remark.Copy()
        CommitUiChangesToRemark(previewRemark)
        ' Shown modally in the culture being edited; the copy is not kept afterwards.
        Dim previewForm As New frmPreview(previewRemark, previewRemark.RemarkGroup, _currentCulture)
        previewForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Shows the remark with the given warning as entered in the warning dialog.
    ''' </summary>
    Private Sub Preview(warning As Warning)
        ' Unlike the general preview, nothing is validated here. The copy's warnings are replaced
        ' by just the one passed in.
        UpdateCurrentTranslations()
        Dim previewRemark As Remark = _remark.Copy()
        CommitUiChangesToRemark(previewRemark)
        previewRemark.Warnings.Clear()
        previewRemark.Warnings.Add(warning.ID, warning)
        Dim previewForm As New frmPreview(previewRemark, previewRemark.RemarkGroup, _currentCulture)
        previewForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Shows the remark with the given status update as entered in the status-update dialog.
    ''' </summary>
    Private Sub Preview(statusUpdate As StatusUpdate)
        ' The copy's status updates are replaced by just the one passed in, so only it appears in
        ' the preview.
        UpdateCurrentTranslations()
        Dim previewRemark As Remark = _remark.Copy()
        CommitUiChangesToRemark(previewRemark)
        previewRemark.StatusUpdates.Clear()
        previewRemark.StatusUpdates.Add(statusUpdate.ID, statusUpdate)
        Dim previewForm As New frmPreview(previewRemark, previewRemark.RemarkGroup, _currentCulture)
        previewForm.ShowDialog(Me)
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        Preview()
    End Sub

    ''' <summary>
    ''' Each key event from the WPF text boxes re-evaluates the save button's action, so it follows
    ''' the text as it is typed.
    ''' </summary>
    Private Sub WpfTextBoxKeyDownOrUp(sender As Object, e As System.Windows.Input.KeyEventArgs)
        UpdateSaveButtonAction()
    End Sub

#End Region

End Class
