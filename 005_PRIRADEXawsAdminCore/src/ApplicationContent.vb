Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency

''' <summary>
''' A collection of Email Address objects
''' </summary>
Public Class EmailAddressCollection
  Inherits PersistentDictionary(Of Guid, EmailAddress)

  Public Sub New()
    MyBase.New("EmailAddressCollection")
  End Sub

  Public Overloads Sub Add(ByVal value As EmailAddress)
    Call MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(ByVal value As EmailAddress, objectSource As ObjectSource)
    Call MyBase.Add(value.ID, value, objectSource)
  End Sub

  ''' <summary>
  ''' Add or update EmailAddress
  ''' </summary>
  ''' <param name="values"></param>
  Public Sub AddOrUpdate(values As List(Of EmailAddress))
    ' Syncs the collection to the given list. It starts with every current ID and strikes out
    ' those still listed, so any left over are removed afterwards. An empty list removes every
    ' entry. The list must not be Nothing.
    Dim removeIdList As New List(Of Guid)(Keys)

    For Each value In values
      ' An ID that is already present keeps the stored instance and the incoming object is
      ' dropped, so changed fields of an existing address are not taken over. Duplicate IDs in
      ' the list are harmless because the second one is simply found by ContainsKey.
      If ContainsKey(value.ID) Then
        removeIdList.Remove(value.ID)
      Else
        Add(value)
      End If
    Next

    ' Removal runs only after the loop, over the copied key list rather than over Keys, so the
    ' dictionary is not changed while its own keys are being enumerated.
    For Each remId In removeIdList
      Remove(remId)
    Next

  End Sub

  ''' <summary>
  ''' Equal when both collections hold the same IDs with values equal under Object.Equals,
  ''' regardless of order. The Count check comes first, so checking that every key here exists
  ''' there is enough to prove the key sets match.
  ''' </summary>
  Public Overrides Function Equals(obj As Object) As Boolean
    Dim comparedTo = TryCast(obj, EmailAddressCollection)

    If comparedTo Is Nothing OrElse Count <> comparedTo.Count Then Return False

    For Each pair In Me
      If Not comparedTo.ContainsKey(pair.Key) Then Return False

      Dim comparedValue = comparedTo(pair.Key)

      If Not Object.Equals(pair.Value, comparedValue) Then Return False
    Next

    Return True
  End Function
End Class

''' <summary>
''' A collection of Email Address group objects
''' </summary>
Public Class EmailAddressGroupCollection
  Inherits PersistentDictionary(Of Guid, EmailAddressGroup)

  Public Sub New()
    MyBase.New("EmailAddressGroupCollection")
  End Sub

  Public Overloads Sub Add(ByVal value As EmailAddressGroup)
    Call MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(ByVal value As EmailAddressGroup, objectSource As ObjectSource)
    Call MyBase.Add(value.ID, value, objectSource)
  End Sub
End Class

''' <summary>
''' A collection of Email pool entity objects
''' </summary>
Public Class EmailPoolEntityCollection
  Inherits PersistentDictionary(Of Guid, EmailPoolEntity)

  Public Sub New()
    MyBase.New("EmailPoolEntityCollection")
  End Sub

  Public Overloads Sub Add(ByVal value As EmailPoolEntity)
    Call MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(ByVal value As EmailPoolEntity, objectSource As ObjectSource)
    Call MyBase.Add(value.ID, value, objectSource)
  End Sub

  ''' <summary>
  ''' Add or update Email pool entities
  ''' </summary>
  ''' <param name="values"></param>
  Public Sub AddOrUpdate(values As IEnumerable(Of EmailPoolEntity))
    ' Same sync rule as for e-mail addresses: missing IDs are added, unlisted IDs are removed,
    ' and existing entries are left untouched.
    Dim removeIdList As New List(Of Guid)(Keys)

    For Each value In values
      If ContainsKey(value.ID) Then
        removeIdList.Remove(value.ID)
      Else
        Add(value)
      End If
    Next

    For Each remId In removeIdList
      Remove(remId)
    Next
  End Sub

  Public Overrides Function Equals(obj As Object) As Boolean
    Dim comparedTo = TryCast(obj, EmailPoolEntityCollection)

    If comparedTo Is Nothing OrElse Count <> comparedTo.Count Then Return False

    For Each pair In Me
      If Not comparedTo.ContainsKey(pair.Key) Then Return False

      Dim comparedValue = comparedTo(pair.Key)

      If Not Object.Equals(pair.Value, comparedValue) Then Return False
    Next

    Return True
  End Function
End Class

''' <summary>
''' An object defining whether a remark fragment is included in an export and containing all the information 
''' about a recipient of the remark fragment in a specific remark group
''' </summary>
Public Class ExternalRecipientInformation
  Inherits ObjectBase
  Implements IObjectIdentity

#Region "Fields"
  Private _RecipientId As Guid
  Private _LastSendDate As Date
  Private _RecipientType As ExternalRecipientType
#End Region

#Region "Properties"
  Public Property ID As Guid Implements IObjectIdentity.ID
    Get
      Return _RecipientId
    End Get
    Set(value As Guid)
      _RecipientId = value
    End Set
  End Property

  ''' <summary>
  ''' The last date at which this fragment has been exported to this recipient, 0 if it was never sent (and therefore this fragment should be sent again).
  ''' </summary>
  Public Property LastSendDate As Date
    Get
      Return _LastSendDate
    End Get
    Set(value As Date)
      _LastSendDate = value
    End Set
  End Property

  ''' <summary>
  ''' The type of this recipient
  ''' </summary>
  Public Property RecipientType As ExternalRecipientType
    Get
      Return _RecipientType
    End Get
    Set(value As ExternalRecipientType)
      _RecipientType = value
    End Set
  End Property

#End Region

  Public Sub New(recipientId As Guid, lastSendDate As Date, recipientType As ExternalRecipientType)
    Me.ID = recipientId
    Me.LastSendDate = lastSendDate
    Me.RecipientType = recipientType
  End Sub
End Class
Public Class ExternalRecipientInformationCollection
  Inherits PersistentDictionary(Of Guid, ExternalRecipientInformation)

  Public Sub New()
    MyBase.New("ExternalRecipientInformationCollection")
  End Sub

  Public Overloads Sub Add(ByVal value As ExternalRecipientInformation)
    Call MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(ByVal value As ExternalRecipientInformation, objectSource As ObjectSource)
    Call MyBase.Add(value.ID, value, objectSource)
  End Sub

  ''' <summary>
  ''' add or update the recipients
  ''' </summary>
  ''' <param name="values"></param>
  Public Sub AddOrUpdate(values As IEnumerable(Of ExternalRecipientInformation))
    ' Existing recipients are kept as stored, so an incoming LastSendDate for a known ID is
    ' ignored; only additions and removals take effect.
    Dim removeIdList As New List(Of Guid)(Keys)

    For Each value In values
      If ContainsKey(value.ID) Then
        removeIdList.Remove(value.ID)
      Else
        Add(value)
      End If
    Next

    For Each remId In removeIdList
      Remove(remId)
    Next
  End Sub
End Class
Public Class ExportedRemarkFragment
  Inherits ObjectBase
  Implements IObjectIdentity

#Region "Fields"
  Private _Id As Guid
  Private _ContentType As RemarkExportContent
  Private _ContentId As Guid
  Private _recipients As ExternalRecipientInformationCollection
#End Region

#Region "Properties"
  ''' <summary>
  ''' ID of the fragment
  ''' </summary>
  Public ReadOnly Property ID As Guid Implements IObjectIdentity.ID
    Get
      Return _Id
    End Get
  End Property

  ''' <summary>
  ''' Indicate the type of the fragment (remark, correction, canceled flight...) to display different color per fragment type
  ''' </summary>
  Public ReadOnly Property ContentType As RemarkExportContent
    Get
      Return _ContentType
    End Get
  End Property

  ''' <summary>
  ''' Indicate content type ID related to exported fragment
  ''' </summary>
  Public ReadOnly Property ContentId As Guid
    Get
      Return _ContentId
    End Get
  End Property

  ''' <summary>
  ''' Recipient information for this fragment
  ''' </summary>
  Public ReadOnly Property Recipients As ExternalRecipientInformationCollection
    Get
      Return _recipients
    End Get
  End Property

#End Region

  ''' <summary>
  ''' recipients must not be Nothing, because the For Each below would throw.
  ''' </summary>
  Public Sub New(id As Guid, contentType As RemarkExportContent, contentId As Guid, recipients As IEnumerable(Of ExternalRecipientInformation))
    Me._Id = id
    Me._ContentType = contentType
    Me._ContentId = contentId

    Me._recipients = New ExternalRecipientInformationCollection

    ' load recipients
    For Each r In recipients
      ' Recipients are loaded before the Modified handler is attached, so the initial fill never
      ' reaches RecipientsChanged. Only later changes to the collection mark the fragment
      ' modified.
      Me._recipients.Add(r, ObjectSource.Loaded)
    Next

    ' mark as modified to allow save
    AddHandler Me._recipients.Modified, AddressOf RecipientsChanged

    ' Called last, once all fields and recipients are set.
    MarkAsLoaded()
  End Sub

  Private Sub RecipientsChanged(sender As IPersistenceStatus)
    MarkAsModified()
  End Sub

End Class
Public Class ExportedRemarkFragmentCollection
  Inherits PersistentDictionary(Of Guid, ExportedRemarkFragment)

  Public Sub New()
    MyBase.New("ExportedRemarkFragmentCollection")
  End Sub

  Public Overloads Sub Add(ByVal value As ExportedRemarkFragment)
    Call MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(ByVal value As ExportedRemarkFragment, objectSource As ObjectSource)
    Call MyBase.Add(value.ID, value, objectSource)
  End Sub

  ''' <summary>
  ''' add or update the Exported Remark fragment
  ''' </summary>
  ''' <param name="values"></param>
  Public Sub AddOrUpdate(values As IEnumerable(Of ExportedRemarkFragment))
    ' Same sync rule: existing fragments, including their recipients, are not replaced by the
    ' incoming ones.
    Dim removeIdList As New List(Of Guid)(Keys)

    For Each value In values
      If ContainsKey(value.ID) Then
        removeIdList.Remove(value.ID)
      Else
        Add(value)
      End If
    Next

    For Each remId In removeIdList
      Remove(remId)
    Next
  End Sub

End Class
''' <summary>
''' This object contains the information about all exported remark fragments
''' </summary>
Public Class ExportedRemarkFragments

  ''' <summary>
  ''' get the list of exported remark fragments included in this remark group
  ''' </summary>
  ''' <param name="remarkIdPerRemarkGroup">list of remark ids per remark group id, all couples need to be persistent in database</param>
  Public Shared Function GetExportedRemarkFragmentsPerRemarkGroup(remarkIdPerRemarkGroup As Dictionary(Of Guid, HashSet(Of Guid))) As Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup)
    Return Data.Provider.GetCurrentProvider().GetRemarkExportedExternalFragments(remarkIdPerRemarkGroup)
  End Function

  ''' <summary>
  ''' Update exported remark fragments
  ''' </summary>
  ''' <param name="remarkFragmentsPerRemarkGroup">list of remark fragments per remark group id</param>
  Public Shared Sub UpdateExportedRemarkFragments(remarkFragmentsPerRemarkGroup As Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup))
    Data.Provider.GetCurrentProvider().EditExportedRemarkFragments(remarkFragmentsPerRemarkGroup)
  End Sub

  ''' <summary>
  ''' get the last update date of exported fragments in the database for the specified remark group ids, <c>null</c> if no data
  ''' </summary>
  ''' <param name="remarkGroupIds">remark group ids</param>
  Public Shared Function GetLastUpdatePerRemarkGroup(remarkGroupIds As IEnumerable(Of Guid)) As Dictionary(Of Guid, String)
    ' The last-update values come back as strings, not dates.
    Return Data.Provider.GetCurrentProvider.GetRemarkExportedExternalFragmentsLastUpdate(remarkGroupIds)
  End Function
End Class

''' <summary>
''' Provides logic for hadling publication. In fact, publication uses serial version.
''' Number of version is saved, version is incremented after publication.
''' </summary>
''' <remarks>Publication counter may cause problems, because version counter is increased during some save
''' too, but it should not effectively change anything.
''' So, this should be considered as a little bug-
''' - spurious publication phase may be advised (message in publication journal with which revision number was remarks published.</remarks>
''' <remarks>All classes inherited by MobileRemark perhaps need to have knowledge about publication.
''' That's why MobileRemark object handles flag on each modification event.</remarks>
Public Structure PublicationHelper
  ''' <summary>
  ''' This is a value type, so SetPublicationNeed and Reset act only on the copy they are called
  ''' on. Calling them through a copy leaves the original flag unchanged. The default value is
  ''' False.
  ''' </summary>
  Public ReadOnly Property NeedsPublication() As Boolean
    Get
      Return _needsPublication
    End Get
  End Property
  Private _needsPublication As Boolean

  Public Sub SetPublicationNeed(Optional needsPublication As Boolean = True)
    Me._needsPublication = needsPublication
  End Sub

  Public Sub [Reset]()
    _needsPublication = False
  End Sub
End Structure

Public Class RemarkTemplateCollection
  Inherits PersistentDictionary(Of Guid, RemarkTemplate)

  Public Sub New()
    MyBase.New("RemarkTemplateCollection")
  End Sub

End Class

Public Class RemarkTemplateFolderCollection
  Inherits PersistentDictionary(Of Guid, RemarkTemplateFolder)

  Public Sub New()
    MyBase.New("RemarkTemplateFolderCollection")
  End Sub

End Class

''' <summary>
''' warning collection management
''' </summary>
Public Class MobileWarningCollection
  Inherits PersistentDictionary(Of Guid, MobileWarning)

  Public Sub New()
    MyBase.New("WarningCollection")
  End Sub

  Public Overloads Sub Add(ByVal value As MobileWarning)
    Call MyBase.Add(value.ID, value)
  End Sub

  ''' <summary>
  ''' Add or update Warning
  ''' </summary>
  ''' <param name="values"></param>
  Public Sub AddOrUpdate(values As List(Of MobileWarning))
    ' Unlike the address collections, existing warnings are replaced when their Time or Message
    ' differs. Differences in any other field are ignored.
    Dim removeIdList As New List(Of Guid)(Keys)

    For Each value In values
      If ContainsKey(value.ID) Then
        removeIdList.Remove(value.ID)
        Dim warning As MobileWarning = Item(value.ID)
        ' Message must not be Nothing on the incoming warning, otherwise Equals throws.
        If value.Time.Equals(warning.Time) = False OrElse value.Message.Equals(warning.Message) = False Then
          Item(value.ID) = value
          ' The collection is marked modified explicitly after an entry is replaced.
          MarkAsModified()
        End If
      Else
        Add(value)
      End If
    Next

    For Each remId In removeIdList
      Remove(remId)
    Next

  End Sub
End Class

Public Class MobileStatusUpdateCollection
  Inherits PersistentDictionary(Of Guid, MobileStatusUpdate)

  Public Sub New()
    MyBase.New("StatusUpdateCollection")
  End Sub

  Public Overloads Sub Add(ByVal value As MobileStatusUpdate)
    Call MyBase.Add(value.ID, value)
  End Sub

  Public Overloads Sub Add(ByVal value As MobileStatusUpdate, objectSource As ObjectSource)
    Call MyBase.Add(value.ID, value, objectSource)
  End Sub

  ''' <summary>
  ''' Add or update Status Update
  ''' </summary>
  ''' <param name="values"></param>
  Public Sub AddOrUpdate(values As List(Of MobileStatusUpdate))
    Dim removeIdList As New List(Of Guid)(Keys)

    For Each value In values
      If ContainsKey(value.ID) Then
        removeIdList.Remove(value.ID)
        Dim statusUpdate As MobileStatusUpdate = Item(value.ID)
        ' Same rule as for warnings, comparing CreationDate and Message. The incoming Message
        ' must not be Nothing.
        If Not value.CreationDate.Equals(statusUpdate.CreationDate) OrElse Not value.Message.Equals(statusUpdate.Message) Then
          Item(value.ID) = value
          MarkAsModified()
        End If
      Else
        Add(value)
      End If
    Next

    For Each remId In removeIdList
      Remove(remId)
    Next

  End Sub

  Public Overrides Function Equals(obj As Object) As Boolean
    Dim comparedTo = TryCast(obj, MobileStatusUpdateCollection)

    If comparedTo Is Nothing OrElse Count <> comparedTo.Count Then Return False

    For Each pair In Me
      If Not comparedTo.ContainsKey(pair.Key) Then Return False

      Dim comparedValue = comparedTo(pair.Key)

      If Not Object.Equals(pair.Value, comparedValue) Then Return False
    Next

    Return True
  End Function
End Class

''' <summary>
''' The resolve message time of a remark
''' </summary>
Public Class ResolveMessageTime

#Region "Enumerations/Structures"
  ''' <summary>
  ''' Possible types of the resolve message time
  ''' </summary>
  Public Enum TimeType
    ''' <summary>
    ''' The resolve message time will be set to the end time of the remark
    ''' </summary>
    RemarkEndTime = 0

    ''' <summary>
    ''' The resolve message time will be set to a specified date
    ''' </summary>
    SpecificDate = 1
  End Enum
#End Region

#Region "Fields"
  Protected _type As TimeType
  Protected _value As Date?
#End Region

#Region "Properties"
  ''' <summary>
  ''' The type of the resolve message time
  ''' </summary>
  Public Property Type As TimeType
    Get
      Return _type
    End Get
    Set(value As TimeType)
      _type = value
    End Set
  End Property

  ''' <summary>
  ''' The resolve message time in local time
  ''' </summary>
  Public Property Value As Date
    Get
      ' Throws InvalidOperationException when no date is stored, which is the case after the
      ' parameterless constructor or a TryParse that found no valid date. Read it only for
      ' SpecificDate.
      Return _value.Value
    End Get
    Set(value As Date)
      _value = New Date?(value)
    End Set
  End Property
#End Region

  ''' <summary>
  ''' No date is stored, so Value must not be read on this instance.
  ''' </summary>
  Public Sub New()
    _type = TimeType.RemarkEndTime
  End Sub

  ''' <summary>
  ''' Creates a new ResolveMessageTime instance
  ''' </summary>
  ''' <param name="type">The time type</param>
  ''' <param name="value">The desired resolve message time in local time. Only specify if <paramref name="type"/> is of type <see cref="TimeType.SpecificDate"/>.</param>
  Public Sub New(type As TimeType, value As Date?)
    _type = type
    _value = value
  End Sub

#Region "Methods"
  Public Shared Function TryParse(node As XElement) As ResolveMessageTime
    ' Despite the name, this throws rather than returning Nothing when the type attribute is
    ' missing or is not a TimeType member name or number. Enum.Parse here is case-sensitive.
    Dim type = CType([Enum].Parse(GetType(TimeType), node.@type), TimeType)
    Dim value As Date, valueStr = node.Value
    Dim valueNullable As Date? = Nothing

    ' An empty or unparsable element text leaves the date null instead of failing. The text is
    ' parsed with the current culture.
    If Not String.IsNullOrEmpty(valueStr) AndAlso Date.TryParse(valueStr, value) Then
      valueNullable = New Date?(value)
    End If

    Return New ResolveMessageTime(type, valueNullable)
  End Function

  Public Overloads Function Equals(resolveMessageTime As ResolveMessageTime) As Boolean
    ' The argument must not be Nothing.
    If Type <> resolveMessageTime.Type Then Return False
    ' Dates are compared only for SpecificDate, so two RemarkEndTime instances are equal
    ' whatever dates they hold. For SpecificDate both sides need a stored date, or Value throws.
    If Type = TimeType.SpecificDate AndAlso Not Object.Equals(Value, resolveMessageTime.Value) Then Return False

    Return True
  End Function
#End Region

End Class
