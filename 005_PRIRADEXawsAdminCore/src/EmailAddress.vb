' Represents one stored e-mail recipient with a language and time zone, and tracks its persistence
' state through the base entity's mark methods. Property setters mark the object modified only
' when the value really changes, while the Friend constructor, Add and Edit leave it marked
' loaded. The GetReferencing functions collect remarks, archived and removed remarks, and remark
' templates that point at the address either directly or through the groups passed in. Remove
' first strips the address ID from all of these and from groups, then deletes the address through
' the provider.
Imports System.Globalization

Public Class EmailAddress
  Inherits EmailPoolEntity
  Implements ICloneable

#Region "Declarations"

  ''' <summary>
  ''' In EmailProcessor this selects the rendering culture and the localized subject; Nothing falls
  ''' back to the default reason text.
  ''' </summary>
  Private _language As CultureInfo
  ''' <summary>
  ''' Passed along with the language to the HTML export for each message sent to this address.
  ''' </summary>
  Private _timezone As TimeZoneInfo

  Private _value As String

#End Region


#Region "Public properties"
  Public Property Language As CultureInfo
    Get
      Return _language
    End Get
    Set(value As CultureInfo)
      ' The two-argument shared Object.Equals handles Nothing on either side, so assigning the
      ' same culture again, or Nothing over Nothing, does not mark the object modified.
      If Not Equals(value, _language) Then
        _language = value
        MarkAsModified()
      End If
    End Set
  End Property

  Public Property Timezone As TimeZoneInfo
    Get
      Return _timezone
    End Get
    Set(value As TimeZoneInfo)
      If Not Equals(value, _timezone) Then
        _timezone = value
        MarkAsModified()
      End If
    End Set
  End Property

  Public Property Value As String
    Get
      Return _value
    End Get
    Set(value As String)
      If Not value = _value Then
        _value = value
        MarkAsModified()
      End If
    End Set
  End Property
#End Region


#Region "Constructors"
  ''' <summary>
  ''' Used only by CreateEmailAddress to make an instance that carries just its ID.
  ''' </summary>
  Private Sub New(id As Guid)
    MyBase.New(id)
  End Sub

  ''' <summary>
  ''' Fields are assigned directly instead of through the properties, so no modification is recorded
  ''' and the object ends marked as loaded; Clone also builds its copies through this constructor.
  ''' </summary>
  Friend Sub New(id As Guid, name As String, language As CultureInfo, timezone As TimeZoneInfo, description As String, value As String)
    MyBase.New(id, name, description)

    _language = language
    _timezone = timezone
    _value = value

    MarkAsLoaded()
  End Sub

  ''' <summary>
  ''' Clears language and time zone after the base defaults and then marks the object new; _value is
  ''' not reset here.
  ''' </summary>
  Protected Overrides Sub SetDefaultValues()
    MyBase.SetDefaultValues()

    _language = Nothing
    _timezone = Nothing

    MarkAsNew()
  End Sub


  ''' <summary>
  ''' Removes this address ID from the recipient lists of active, archived and removed remarks, from
  ''' the remarks held by remark templates, and from every group's address list.
  ''' </summary>
  Private Sub RemoveReferences(provider As Data.IDataProvider)
    RemarkGroups.List.ProcessRemarks(Function(remark As Remark) remark.EmailRecipients.ContainsKey(ID),
                                   Sub(remark As Remark) remark.EmailRecipients.Remove(ID))
    RemarkGroups.List.ProcessArchivedRemarks(Function(remark As Remark) remark.EmailRecipients.ContainsKey(ID),
                                   Sub(remark As Remark) remark.EmailRecipients.Remove(ID))
    RemarkGroups.List.ProcessRemovedRemarks(Function(remark As Remark) remark.EmailRecipients.ContainsKey(ID),
                                   Sub(remark As Remark) remark.EmailRecipients.Remove(ID))


    For Each t In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
      t.Remark.EmailRecipients.Remove(ID)
    Next
    ' Stored only after the loop, so every template edit is persisted together.
    RemarkTemplates.List.[Store]()

    EmailAddressGroups.List.ProcessItems(Function(group As EmailAddressGroup) group.Addresses.ContainsKey(ID),
                                   Sub(group As EmailAddressGroup) group.Addresses.Remove(ID))
    EmailAddressGroups.List.Store()
  End Sub

  ''' <summary>
  ''' Factory for a bare instance; because the constructor is private, code outside the class cannot
  ''' call New directly.
  ''' </summary>
  Public Shared Function CreateEmailAddress(id As Guid) As EmailAddress
    Return New EmailAddress(id)
  End Function

  ''' <summary>
  ''' Merges the remarks that name this address directly with those naming any of the given groups,
  ''' keyed by remark ID so each remark appears once. For example, direct remarks A and B plus group
  ''' remarks B and C give A, B and C. ToDictionary throws if the direct list holds the same ID
  ''' twice, so that list must not contain duplicates.
  ''' </summary>
  Function GetReferencingRemarks(referencingGroups As List(Of EmailAddressGroup)) As List(Of Remark)
    Dim referencingRemarks As List(Of Remark) = RemarkGroups.List.GetRemarksReferencingTo(Me)
    Dim mergedRemarks As Dictionary(Of Guid, Remark) = referencingRemarks.ToDictionary(Function(referencingRemark) referencingRemark.ID)

    For Each group As EmailAddressGroup In referencingGroups
      For Each referencingRemark As Remark In RemarkGroups.List.GetRemarksReferencingTo(group)
        If Not mergedRemarks.ContainsKey(referencingRemark.ID) Then
          mergedRemarks.Add(referencingRemark.ID, referencingRemark)
        End If
      Next
    Next

    Return mergedRemarks.Values.ToList
  End Function

  ''' <summary>
  ''' Same merge as GetReferencingRemarks, applied to archived remarks.
  ''' </summary>
  Function GetReferencingArchivedRemarks(referencingGroups As List(Of EmailAddressGroup)) As List(Of Remark)
    Dim referencingArchivedRemarks As List(Of Remark) = RemarkGroups.List.GetArchivedRemarksReferencingTo(Me)
    Dim mergedArchivedRemarks As Dictionary(Of Guid, Remark) = referencingArchivedRemarks.ToDictionary(Function(referencingArchivedRemark) referencingArchivedRemark.ID)

    For Each group As EmailAddressGroup In referencingGroups
      For Each referencingArchivedRemark As Remark In RemarkGroups.List.GetArchivedRemarksReferencingTo(group)
        If Not mergedArchivedRemarks.ContainsKey(referencingArchivedRemark.ID) Then
          mergedArchivedRemarks.Add(referencingArchivedRemark.ID, referencingArchivedRemark)
        End If
      Next
    Next

    Return mergedArchivedRemarks.Values.ToList
  End Function

  ''' <summary>
  ''' Same merge as GetReferencingRemarks, applied to removed remarks.
  ''' </summary>
  Function GetReferencingRemovedRemarks(referencingGroups As List(Of EmailAddressGroup)) As List(Of Remark)
    Dim referencingRemovedRemarks As List(Of Remark) = RemarkGroups.List.GetRemovedRemarksReferencingTo(Me)
    Dim mergedRemovedRemarks As Dictionary(Of Guid, Remark) = referencingRemovedRemarks.ToDictionary(Function(referencingRemovedRemark) referencingRemovedRemark.ID)

    For Each group As EmailAddressGroup In referencingGroups
      For Each referencingRemovedRemark As Remark In RemarkGroups.List.GetRemovedRemarksReferencingTo(group)
        If Not mergedRemovedRemarks.ContainsKey(referencingRemovedRemark.ID) Then
          mergedRemovedRemarks.Add(referencingRemovedRemark.ID, referencingRemovedRemark)
        End If
      Next
    Next

    Return mergedRemovedRemarks.Values.ToList
  End Function

  ''' <summary>
  ''' Its result fits the referencingGroups argument of the merging functions in this class.
  ''' </summary>
  Function GetReferencingEmailAddressGroups() As List(Of EmailAddressGroup)
    Return EmailAddressGroups.List.GetGroupsReferencingTo(Me)
  End Function

  ''' <summary>
  ''' Same merge for remark templates, keyed by template ID, so a template that references the
  ''' address both directly and through a group is returned once.
  ''' </summary>
  Function GetReferencingRemarkTemplates(referencingGroups As List(Of EmailAddressGroup)) As List(Of RemarkTemplate)
    Dim referencingRemarkTemplates As List(Of RemarkTemplate) = RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
    Dim mergedRemarkTemplates As Dictionary(Of Guid, RemarkTemplate) = referencingRemarkTemplates.ToDictionary(Function(referencingRemarkTemplate) referencingRemarkTemplate.ID)

    For Each group As EmailAddressGroup In referencingGroups
      For Each referencingRemarkTemplate As RemarkTemplate In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(group)
        If Not mergedRemarkTemplates.ContainsKey(referencingRemarkTemplate.ID) Then
          mergedRemarkTemplates.Add(referencingRemarkTemplate.ID, referencingRemarkTemplate)
        End If
      Next
    Next

    Return mergedRemarkTemplates.Values.ToList
  End Function
#End Region


#Region "Public methods"


  ''' <summary>
  ''' Returns this same instance; Clone is the member that builds a separate object.
  ''' </summary>
  Public Overrides Function Copy() As Object
    Return Me
  End Function

  ''' <summary>
  ''' Copies ID, name, description, language, time zone and value into a new object that starts
  ''' marked as loaded, not as new or modified.
  ''' </summary>
  Public Function Clone() As Object Implements ICloneable.Clone
    Return New EmailAddress(_id, Name, _language, _timezone, Description, _value)
  End Function

  ''' <summary>
  ''' Case-insensitive substring test on name, description or the address text; a match in any one
  ''' of them is enough.
  ''' </summary>
  Public Overrides Function MatchesSearch(pattern As String) As Boolean
    Return (Name.ContainsIgnoringCase(pattern) OrElse Description.ContainsIgnoringCase(pattern) OrElse Value.ContainsIgnoringCase(pattern))
  End Function

  ''' <summary>
  ''' Equal only if the base comparison passes and the value (ordinal, case-sensitive
  ''' String.Equals), time zone and language all match.
  ''' </summary>
  Public Overrides Function Equals(obj As Object) As Boolean
    Dim other As EmailAddress = TryCast(obj, EmailAddress)
    If other Is Nothing Then Return False
    If Not MyBase.Equals(other) Then Return False

    Return (String.Equals(Value, other.Value) AndAlso
            Equals(Timezone, other.Timezone) AndAlso
            Equals(Language, other.Language))
  End Function
#End Region

#Region "Internal methods"

  ''' <summary>
  ''' Inserts the address through the provider, then marks the object loaded.
  ''' </summary>
  Friend Sub Add(provider As Data.IDataProvider)
    provider.AddEmailAddress(Me)

    MarkAsLoaded()
  End Sub

  Friend Sub Edit(provider As Data.IDataProvider)
    provider.EditEmailAddress(Me)

    MarkAsLoaded()
  End Sub

  ''' <summary>
  ''' References are removed before the provider delete so that groups and templates no longer point
  ''' at the deleted ID; the object is then marked deleted.
  ''' </summary>
  Friend Sub Remove(provider As Data.IDataProvider)
    RemoveReferences(provider)
    provider.RemoveEmailAddress(Me)

    MarkAsDeleted()
  End Sub
#End Region
End Class
