' Lets the user settle a save conflict on a remark whose stored copy someone else changed in the
' meantime. The constructor takes the properties changed on screen, the properties changed in the
' database and the name of the last modifier. On load, the grid gets one row for each property in
' the union of both sets, with a check cell for each side showing who changed it. When the form
' closes, the rows changed only in the database go into PropertiesToMerge and the grid layout is
' saved, so the caller should read SaveMode and PropertiesToMerge after closing.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils

''' <summary>
''' Displays differences between remarks.
''' </summary>
Public Class frmRemarkComparer
    ''' <summary>
    ''' Contains the properties of the remark on the screen.
    ''' </summary>
    Private ReadOnly _myChangedProperties As RemarkPropertyCollection

    ''' <summary>
    ''' The remark properties in the database.
    ''' </summary>
    Private ReadOnly _databaseChangedProperties As RemarkPropertyCollection

    ''' <summary>
    ''' Name of whoever last changed the stored remark; it is used only in the intro text.
    ''' </summary>
    Private ReadOnly _databaseRemarkLastModifiedBy As String
    ''' <summary>
    ''' Not set at construction, so it keeps the enum default Override (0) unless the save-as-new
    ''' button is clicked.
    ''' </summary>
    Private _saveMode As SaveOption

    ''' <summary>
    ''' Filled only in the Closing handler, so it stays empty while the form is open.
    ''' </summary>
    Private ReadOnly _propertiesToMerge As New RemarkPropertyCollection

    Public ReadOnly Property SaveMode As SaveOption
        Get
            Return _saveMode
        End Get
    End Property

    Public ReadOnly Property PropertiesToMerge As RemarkPropertyCollection
        Get
            Return _propertiesToMerge
        End Get
    End Property

    ''' <summary>
    ''' The fields are assigned before SetupUI runs because SetupUI formats the last-modifier name
    ''' into lblIntro, and that label exists only after InitializeComponent.
    ''' </summary>
    Public Sub New(myChangedProperties As RemarkPropertyCollection, databaseChangedProperties As RemarkPropertyCollection, databaseRemarkLastModifiedBy As String)
        _myChangedProperties = myChangedProperties
        _databaseChangedProperties = databaseChangedProperties
        _databaseRemarkLastModifiedBy = databaseRemarkLastModifiedBy
        InitializeComponent()
        SetupUI()
    End Sub

    Private Sub frmRemarkComparer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The union means a property changed on both sides gets one row, not two.
        Dim allProperties As New HashSet(Of RemarkProperty)
        allProperties.AddRange(_myChangedProperties)
        allProperties.AddRange(_databaseChangedProperties)

        For Each prop In allProperties
            Dim addProperty As Boolean = True

            ' Cells are created from the grid's columns so that the clm*.Index lookups below
            ' address the right cells.
            Dim row As New DataGridViewRow
            row.CreateCells(dgvChangedProperties)
            Dim propertyName As String
            ' Maps each property to a localized display name. Any property not listed falls back
            ' to its enum member name, so it still appears in the grid.
            Select Case prop
                Case RemarkProperty.StartTime
                    propertyName = My.Resources.RemarkProperty_StartTime
                Case RemarkProperty.EndTime
                    propertyName = My.Resources.RemarkProperty_EndTime
                Case RemarkProperty.TimeSpecification
                    propertyName = My.Resources.RemarkProperty_TimeSpecification
                Case RemarkProperty.AvailableCultures
                    propertyName = My.Resources.RemarkProperty_AvailableCultures
                Case RemarkProperty.Reason
                    propertyName = My.Resources.RemarkProperty_Reason
                Case RemarkProperty.ContentType
                    propertyName = My.Resources.RemarkProperty_ContentType
                Case RemarkProperty.Message
                    propertyName = My.Resources.RemarkProperty_Message
                Case RemarkProperty.PresentationType
                    propertyName = My.Resources.RemarkProperty_PresentationType
                Case RemarkProperty.FullscreenCountdown
                    propertyName = My.Resources.RemarkProperty_FullscreenCountdown
                Case RemarkProperty.InsertionDuration
                    propertyName = My.Resources.RemarkProperty_InsertionDuration
                Case RemarkProperty.ShowStartTime
                    propertyName = My.Resources.RemarkProperty_ShowStartTime
                Case RemarkProperty.ShowEndTime
                    propertyName = My.Resources.RemarkProperty_ShowEndTime
                Case RemarkProperty.EarlyWarning
                    propertyName = My.Resources.RemarkProperty_EarlyWarnings
                Case RemarkProperty.WarnOnceOnly
                    propertyName = My.Resources.RemarkProperty_WarnOnlyOnce
                Case RemarkProperty.StatusUpdate
                    propertyName = My.Resources.RemarkProperty_StatusUpdates
                Case RemarkProperty.ResolveMessage
                    propertyName = My.Resources.RemarkProperty_ResolveMessage
                Case RemarkProperty.Applications
                    propertyName = My.Resources.RemarkProperty_Applications
                Case RemarkProperty.ShowOnlyOncePerApplication
                    propertyName = My.Resources.RemarkProperty_ShowOnlyOncePerApplication
                Case RemarkProperty.KillType
                    propertyName = My.Resources.RemarkProperty_Killtype
                Case RemarkProperty.NetworkRestrictions
                    propertyName = My.Resources.RemarkProperty_NetworkRestrictions
                Case RemarkProperty.DirectoryServiceObjectRestrictions
                    propertyName = My.Resources.RemarkProperty_DirectorySerciceObjectRestrictions
                Case RemarkProperty.DirectoryServiceAttributeRestrictions
                    propertyName = My.Resources.RemarkProperty_DirectoryServiceAttributeRestrictions
                Case RemarkProperty.RegistryRestrictions
                    propertyName = My.Resources.RemarkProperty_RegistryRestrictions
                Case RemarkProperty.ExternalRecipients
                    propertyName = My.Resources.RemarkProperty_ExternalRecipients
                Case RemarkProperty.Categories
                    propertyName = My.Resources.RemarkProperty_Categories
                Case RemarkProperty.RegistrationOptions
                    propertyName = My.Resources.RemarkProperty_RegistrationOptions
                Case RemarkProperty.Enabled
                    propertyName = My.Resources.RemarkProperty_Enabled
                Case RemarkProperty.IgnoreGlobalRestrictions
                    propertyName = My.Resources.RemarkProperty_IgnoreGlobalRestrictions
                Case RemarkProperty.AutoClose
                    propertyName = My.Resources.RemarkProperty_AutoClose
                Case RemarkProperty.IncludeInWebOutput
                    propertyName = My.Resources.RemarkProperty_IncludeInWebOutput
                Case RemarkProperty.ExternalId
                    propertyName = My.Resources.RemarkProperty_ExternalId
                Case RemarkProperty.Origin
                    propertyName = My.Resources.RemarkProperty_Origin
                Case RemarkProperty.Tags
                    propertyName = My.Resources.RemarkProperty_Tags
                Case RemarkProperty.Notice
                    propertyName = My.Resources.RemarkProperty_Notice
                Case RemarkProperty.LastPublicationDate
                    propertyName = My.Resources.RemarkProperty_LastPublicationDate
                Case RemarkProperty.Timeout
                    propertyName = My.Resources.RemarkProperty_Timeout
                Case RemarkProperty.EncryptData
                    propertyName = My.Resources.RemarkProperty_ObsufcateData
                ' Status never gets a row, so it can never end up in PropertiesToMerge.
                Case RemarkProperty.Status
                    addProperty = False
                Case Else
                    propertyName = prop.ToString
            End Select

            If addProperty Then
                row.Cells(clmPropertyName.Index).Value = propertyName
                ' For example, with local changes {Message, EndTime} and database changes
                ' {Message, Tags}, the rows are Message true/true, EndTime true/false and Tags
                ' false/true.
                row.Cells(clmMyChange.Index).Value = _myChangedProperties.Contains(prop)
                row.Cells(clmDatabaseChanged.Index).Value = _databaseChangedProperties.Contains(prop)
                ' The enum value is kept in Tag so that Closing can recover the property without
                ' parsing the localized name.
                row.Tag = prop
                dgvChangedProperties.AddRow(propertyName, row)
            End If
        Next

        ' Saved column settings are applied in ascending Order.
        dgvChangedProperties.RestoreColumnSettings(My.Settings.RemarkChangedPropertiesColumnSettings.OrderBy(Function(c) c.Order))
    End Sub

    ''' <summary>
    ''' Runs however the form is closed and whichever button was pressed. The result comes from the
    ''' grid cells, not from the constructor's collections.
    ''' </summary>
    Private Sub frmRemarkComparer_Closing() Handles MyBase.Closing
        For Each row As DataGridViewRow In dgvChangedProperties.Rows
            ' A property is merged only when the database changed it and the local edit did not.
            ' Continuing the example above, PropertiesToMerge ends up as {Tags}, while Message
            ' stays with the local value.
            If Not DirectCast(row.Cells(clmMyChange.Index).Value, Boolean) AndAlso
              DirectCast(row.Cells(clmDatabaseChanged.Index).Value, Boolean) Then
                _propertiesToMerge.Add(DirectCast(row.Tag, RemarkProperty))
            End If
        Next
        SaveGridColumnSettings()
    End Sub

    Private Sub btnSaveAsNewRemark_Click(sender As Object, e As EventArgs) Handles btnSaveAsNewRemark.Click
        _saveMode = SaveOption.SaveAsNewRemark
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        _saveMode = SaveOption.Override
    End Sub

    Private Sub SetupUI()
        lblIntro.Text = String.Format(My.Resources.frmRemarkComprer_ChangedInTheMeantime, _databaseRemarkLastModifiedBy)
    End Sub

    Private Sub SaveGridColumnSettings()
        dgvChangedProperties.TransferColumnSettings(My.Settings.RemarkChangedPropertiesColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            ' A failed save is logged and swallowed so the form still closes; only the column
            ' layout is lost.
            Logger.Instance.Log(ex, "D704")
        End Try
    End Sub

#Region "Enums"
    ''' <summary>
    ''' Determines in what mode the remark shall be saved.
    ''' </summary>
    Public Enum SaveOption
        ''' <summary>
        ''' Override is 0, the value _saveMode holds until a button changes it.
        ''' </summary>
        Override = 0
        SaveAsNewRemark = 1
    End Enum
#End Region
End Class
