' Represents one registry check, either a whole key or a named value under a hive and path. It
' tracks two separate flags: a modification state kept by the base class, and a publication need
' kept by a PublicationHelper that only comparison changes set. New entries come from
' CreateRegistryEntry and are marked new; stored ones come from the Friend constructor and are
' marked loaded. Add, Edit and Remove pass the entry to an IDataProvider and then reset both
' flags, with Remove first stripping this entry's ID from remarks, remark groups, registry groups
' and templates. The GetReferencing methods collect dependents reached directly or through given
' registry groups, with duplicates removed by ID.
Imports PRIRADEX.aws.Admin.Core.Data

Public Class RegistryEntry
    Inherits RegistryPoolEntity
    Implements ICloneable

    ''' <summary>
    ''' Records whether a comparison change has happened since the last Add or Edit; Edit reads it
    ''' to decide whether dependents must be marked, and Add and Edit reset it once the provider
    ''' call returns.
    ''' </summary>
    Private _publicationHelper As New PublicationHelper()
    Private _id As Guid
    Private _name As String
    Private _description As String
    Private _hive As String
    Private _path As String
    Private _comparisonType As RegistryComparisonType
    Private _comparisonValue As RegistryComparisonValue

    Public Overrides ReadOnly Property NeedsPublication As Boolean
        Get
            Return _publicationHelper.NeedsPublication
        End Get
    End Property

    Public Overrides ReadOnly Property ID As Guid
        Get
            Return _id
        End Get
    End Property

    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning "" to
            ' a Nothing name neither stores it nor marks the entry modified.
            If value <> _name Then
                _name = value
                MarkAsModified()
            End If
        End Set
    End Property

    Public Property Description As String
        Get
            ' Nothing is replaced by an empty string on first read, so FullPath and MatchesSearch
            ' always get a string here; Name and Caption have no such replacement.
            If _description Is Nothing Then _description = String.Empty
            Return _description
        End Get
        Set(value As String)
            If value <> _description Then
                _description = value
                MarkAsModified()
            End If
        End Set
    End Property

    Public Property Hive As String
        Get
            If _hive Is Nothing Then _hive = String.Empty
            Return _hive
        End Get
        Set(value As String)
            If value <> _hive Then
                _hive = value
                MarkAsModified()
            End If
        End Set
    End Property

    Public Property Path As String
        Get
            If _path Is Nothing Then _path = String.Empty
            Return _path
        End Get
        Set(value As String)
            If value <> _path Then
                _path = value
                MarkAsModified()
            End If
        End Set
    End Property

    Public Property ComparisonType As RegistryComparisonType
        Get
            Return _comparisonType
        End Get
        Set(value As RegistryComparisonType)
            If value <> _comparisonType Then
                _comparisonType = value
                ' Only comparison changes set the publication need; name, description, hive and
                ' path edits just mark the entry modified.
                _publicationHelper.SetPublicationNeed(True)
                MarkAsModified()
            End If
        End Set
    End Property

    Public Property ComparisonValue As RegistryComparisonValue
        Get
            Return _comparisonValue
        End Get
        Set(value As RegistryComparisonValue)
            ' When either the new or the old value is Nothing, the value counts as changed, so
            ' even assigning Nothing over Nothing marks the entry modified and in need of
            ' publication; otherwise the value type's Equals decides.
            If value Is Nothing OrElse _comparisonValue Is Nothing OrElse Not value.Equals(_comparisonValue) Then
                _comparisonValue = value
                _publicationHelper.SetPublicationNeed(True)
                MarkAsModified()
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property Caption As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property FullPath As String
        Get
            ' Hive "HKEY_CURRENT_USER" and path "Software\App" give
            ' "HKEY_CURRENT_USER\Software\App"; an empty hive gives "\Software\App", because the
            ' getters return empty strings instead of Nothing.
            Return String.Format("{0}\{1}", Hive, Path)
        End Get
    End Property

    ''' <summary>
    ''' Used only by CreateRegistryEntry; every field except the ID stays at its default until
    ''' SetDefaultValues runs.
    ''' </summary>
    Private Sub New(ByVal id As Guid)
        _id = id
        MarkAsNew()
    End Sub

    ''' <summary>
    ''' Writes the fields directly instead of using the setters, so loading or cloning neither marks
    ''' the entry modified nor sets the publication need.
    ''' </summary>
    Friend Sub New(ByVal id As Guid, ByVal name As String, ByVal description As String, ByVal hive As String, ByVal path As String, ByVal comparisonType As RegistryComparisonType, ByVal comparisonValue As RegistryComparisonValue)
        _id = id
        _name = name
        _hive = hive
        _path = path
        _description = description
        _comparisonType = comparisonType
        _comparisonValue = comparisonValue

        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' The hive is left as Nothing, which the Hive getter turns into an empty string. Key
    ''' comparison with no comparison value is consistent, because GetContentString only reads
    ''' ComparisonValue for Value comparisons.
    ''' </summary>
    Private Sub SetDefaultValues()
        _name = String.Empty
        _description = String.Empty
        _path = String.Empty
        _comparisonType = RegistryComparisonType.Key
        _comparisonValue = Nothing

        MarkAsNew()
    End Sub

    ''' <summary>
    ''' Removes this ID from the registry restrictions of active, archived and removed remarks, from
    ''' every registry group, and from the global restrictions of remark groups. Each list is stored
    ''' after its own changes, so the registry groups are saved before the remark groups and the
    ''' templates last.
    ''' </summary>
    Private Sub RemoveReferences(ByVal provider As IDataProvider)
        RemarkGroups.List.ProcessRemarks(Function(r)
                                             Return r.RegistryRestrictions.ContainsKey(Me.ID)
                                         End Function, Sub(r)
                                                           r.RegistryRestrictions.Remove(Me.ID)
                                                       End Sub)
        RemarkGroups.List.ProcessArchivedRemarks(Function(r)
                                                     Return r.RegistryRestrictions.ContainsKey(Me.ID)
                                                 End Function, Sub(r)
                                                                   r.RegistryRestrictions.Remove(Me.ID)
                                                               End Sub)
        RemarkGroups.List.ProcessRemovedRemarks(Function(r)
                                                    Return r.RegistryRestrictions.ContainsKey(Me.ID)
                                                End Function, Sub(r)
                                                                  r.RegistryRestrictions.Remove(Me.ID)
                                                              End Sub)
        RegistryGroups.List.ProcessItems(Function(g)
                                             Return g.RegistryEntries.ContainsKey(Me.ID)
                                         End Function, Sub(g)
                                                           g.RegistryEntries.Remove(Me.ID)
                                                       End Sub)
        RegistryGroups.List.Store()
        RemarkGroups.List.ProcessItems(Function(r)
                                           Return r.GlobalRegistryRestrictions.ContainsKey(Me.ID)
                                       End Function, Sub(r)
                                                         r.GlobalRegistryRestrictions.Remove(Me.ID)
                                                     End Sub)
        For Each remarkGroup In RemarkGroups.List.Values
            If remarkGroup.GlobalRegistryRestrictions.ContainsKey(Me.ID) Then
                remarkGroup.GlobalRegistryRestrictions.Remove(Me.ID)
            End If
        Next
        RemarkGroups.List.Store()
        ' Each item returned carries a Remark whose registry restrictions still hold this ID, and
        ' the ID is removed from that Remark.
        For Each referencingRemark In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
            referencingRemark.Remark.RegistryRestrictions.Remove(Me.ID)
        Next
        RemarkTemplates.List.Store()
    End Sub

    ''' <summary>
    ''' Use this instead of the Friend constructor to create an entry that Add will later insert.
    ''' </summary>
    Public Shared Function CreateRegistryEntry(ByVal id As Guid) As RegistryEntry
        Dim registryEntry As New RegistryEntry(id)
        registryEntry.SetDefaultValues()

        Return registryEntry
    End Function

    ''' <summary>
    ''' Starts with the remarks that reference this entry directly, keyed by Id, then adds the
    ''' remarks reached through each given group whose Id is not yet present. Direct A and B plus
    ''' group results B and C give A, B and C. ToDictionary throws if the direct query yields the
    ''' same Id twice, and referencingGroups must not be Nothing.
    ''' </summary>
    Public Function GetReferencingRemarks(ByVal referencingGroups As List(Of RegistryGroup)) As List(Of Remark)
        Dim result = RemarkGroups.List.GetRemarksReferencingTo(Me).ToDictionary(Function(referencingRemark) referencingRemark.Id)
        For Each referencingGroup In referencingGroups
            For Each referencingRemark In RemarkGroups.List.GetRemarksReferencingTo(referencingGroup)
                If Not result.ContainsKey(referencingRemark.Id) Then
                    result.Add(referencingRemark.Id, referencingRemark)
                End If
            Next
        Next

        Return result.Values.ToList()
    End Function

    ''' <summary>
    ''' Same merge as GetReferencingRemarks, applied to archived remarks.
    ''' </summary>
    Public Function GetReferencingArchivedRemarks(ByVal referencingGroups As List(Of RegistryGroup)) As List(Of Remark)
        Dim result = RemarkGroups.List.GetArchivedRemarksReferencingTo(Me).ToDictionary(Function(referencingArchivedRemark) referencingArchivedRemark.Id)
        For Each referencingGroup In referencingGroups
            For Each referencingRemark In RemarkGroups.List.GetArchivedRemarksReferencingTo(referencingGroup)
                If Not result.ContainsKey(referencingRemark.Id) Then
                    result.Add(referencingRemark.Id, referencingRemark)
                End If
            Next
        Next

        Return result.Values.ToList()
    End Function

    ''' <summary>
    ''' Same merge as GetReferencingRemarks, applied to removed remarks.
    ''' </summary>
    Public Function GetReferencingRemovedRemarks(ByVal referencingGroups As List(Of RegistryGroup)) As List(Of Remark)
        Dim result = RemarkGroups.List.GetRemovedRemarksReferencingTo(Me).ToDictionary(Function(referencingRemovedRemark) referencingRemovedRemark.Id)
        For Each referencingGroup In referencingGroups
            For Each referencingRemark In RemarkGroups.List.GetRemovedRemarksReferencingTo(referencingGroup)
                If Not result.ContainsKey(referencingRemark.Id) Then
                    result.Add(referencingRemark.Id, referencingRemark)
                End If
            Next
        Next

        Return result.Values.ToList()
    End Function

    ''' <summary>
    ''' Its result is the list that callers can pass to the other GetReferencing methods, so
    ''' dependents reached through a group are found too.
    ''' </summary>
    Public Function GetReferencingRegistryGroups() As List(Of RegistryGroup)
        Return RegistryGroups.List.GetGroupsReferencingTo(Me)
    End Function

    ''' <summary>
    ''' Merges remark groups that reference the entry directly with those that reference any given
    ''' group, keeping the first instance found for each ID.
    ''' </summary>
    Public Function GetReferencingRemarkGroups(ByVal referencingGroups As List(Of RegistryGroup)) As List(Of RemarkGroup)
        Dim result = RemarkGroups.List.GetRemarkGroupsReferencingTo(Me).ToDictionary(Function(referencingRemarkGroup) referencingRemarkGroup.ID)
        For Each referencingGroup In referencingGroups
            For Each referencingRemarkGroup In RemarkGroups.List.GetRemarkGroupsReferencingTo(referencingGroup)
                If Not result.ContainsKey(referencingRemarkGroup.ID) Then
                    result.Add(referencingRemarkGroup.ID, referencingRemarkGroup)
                End If
            Next
        Next

        Return result.Values.ToList()
    End Function

    ''' <summary>
    ''' Keys are the IDs of the template remark items returned for the entry and for each given
    ''' group; the first one found for an ID is kept.
    ''' </summary>
    Public Function GetReferencingRemarkTemplates(ByVal referencingGroups As List(Of RegistryGroup)) As List(Of RemarkTemplate)
        Dim result = RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me).ToDictionary(Function(referencingRemarkTemplate) referencingRemarkTemplate.ID)
        For Each referencingGroup In referencingGroups
            For Each referencingRemarkTemplate In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(referencingGroup)
                If Not result.ContainsKey(referencingRemarkTemplate.ID) Then
                    result.Add(referencingRemarkTemplate.ID, referencingRemarkTemplate)
                End If
            Next
        Next

        Return result.Values.ToList()
    End Function

    ''' <summary>
    ''' The clone is in loaded state, has fresh publication tracking, and holds the same
    ''' ComparisonValue reference as this entry.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return New RegistryEntry(_id, _name, _description, _hive, _path, _comparisonType, _comparisonValue)
    End Function

    ''' <summary>
    ''' Name, description and full path are matched anywhere in the text, but the value name only as
    ''' a prefix. AndAlso keeps ComparisonValue from being read unless the comparison type is Value.
    ''' </summary>
    Public Overrides Function MatchesSearch(ByVal pattern As String) As Boolean
        Return Me.Name.ContainsIgnoringCase(pattern) OrElse Me.Description.ContainsIgnoringCase(pattern) OrElse Me.FullPath.ContainsIgnoringCase(pattern) OrElse (Me.ComparisonType = RegistryComparisonType.Value AndAlso Me.ComparisonValue.Name.StartsWithIgnoringCase(pattern))
    End Function

    ''' <summary>
    ''' A key check yields "*", or the full path when includePath is set. A value check named
    ''' Version with Exact and string "1.0" yields "Version = '1.0'", or with the path
    ''' "HKEY_CURRENT_USER\Software\App\[Version] = '1.0'".
    ''' </summary>
    Public Function GetContentString(Optional ByVal includePath As Boolean = False) As String
        If Me.ComparisonType = RegistryComparisonType.Key Then
            Return If(includePath, Me.FullPath, "*")
        Else
            Dim value = If(includePath, String.Format("{0}\[{1}]", Me.FullPath, Me.ComparisonValue.Name), Me.ComparisonValue.Name)
            ' Any ignores the stored data, so Version gives "Version = *".
            If Me.ComparisonValue.ComparisonType = RegistryValueComparisonType.Any Then
                Return String.Format("{0} = *", value)
            Else
                Dim comparisonExpression As String = String.Empty
                ' A value subclass not listed here leaves the expression empty, so an Exact check
                ' would read "Version = ''".
                If TypeOf Me.ComparisonValue Is RegistryComparisonValueBinary Then
                    comparisonExpression = CType(Me.ComparisonValue, RegistryComparisonValueBinary).Value
                ElseIf TypeOf Me.ComparisonValue Is RegistryComparisonValueInteger Then
                    comparisonExpression = CType(Me.ComparisonValue, RegistryComparisonValueInteger).Value.ToString()
                ElseIf TypeOf Me.ComparisonValue Is RegistryComparisonValueLong Then
                    comparisonExpression = CType(Me.ComparisonValue, RegistryComparisonValueLong).Value.ToString()
                ElseIf TypeOf Me.ComparisonValue Is RegistryComparisonValueMultiLineString Then
                    ' Multi-line values are joined with single spaces, so lines "a" and "b" become
                    ' "a b".
                    comparisonExpression = String.Join(" ", CType(Me.ComparisonValue, RegistryComparisonValueMultiLineString).Value)
                ElseIf TypeOf Me.ComparisonValue Is RegistryComparisonValueString Then
                    comparisonExpression = CType(Me.ComparisonValue, RegistryComparisonValueString).Value
                End If
                ' GreaterThan and LessThan are shown with ≥ and ≤; StartsWith 5 gives "Version =
                ' '5*'". Any other comparison type yields an empty string.
                Select Case Me.ComparisonValue.ComparisonType
                    Case RegistryValueComparisonType.Contains
                        Return String.Format("{0} = '*{1}*'", value, comparisonExpression)
                    Case RegistryValueComparisonType.EndsWith
                        Return String.Format("{0} = '*{1}'", value, comparisonExpression)
                    Case RegistryValueComparisonType.Exact
                        Return String.Format("{0} = '{1}'", value, comparisonExpression)
                    Case RegistryValueComparisonType.GreaterThan
                        Return String.Format("{0} ≥ '{1}'", value, comparisonExpression)
                    Case RegistryValueComparisonType.LessThan
                        Return String.Format("{0} ≤ '{1}'", value, comparisonExpression)
                    Case RegistryValueComparisonType.StartsWith
                        Return String.Format("{0} = '{1}*'", value, comparisonExpression)
                    Case Else
                        Return String.Empty
                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Does nothing when markAsDirty is False. Otherwise it marks each active, archived and removed
    ''' remark that restricts on this ID as reference-modified for its registry restrictions, and
    ''' invalidates the global restrictions of remark groups that hold the ID. It also passes the
    ''' mark on to each registry group containing the entry and stores the registry groups, but not
    ''' the remark groups.
    ''' </summary>
    Friend Sub MarkReferencingObjects(ByVal markAsDirty As Boolean)
        If markAsDirty Then
            RemarkGroups.List.ProcessRemarks(Function(r)
                                                 Return r.RegistryRestrictions.ContainsKey(Me.ID)
                                             End Function, Sub(r)
                                                               r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.RegistryRestrictions})
                                                           End Sub)
            RemarkGroups.List.ProcessArchivedRemarks(Function(r)
                                                         Return r.RegistryRestrictions.ContainsKey(Me.ID)
                                                     End Function, Sub(r)
                                                                       r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.RegistryRestrictions})
                                                                   End Sub)
            RemarkGroups.List.ProcessRemovedRemarks(Function(r)
                                                        Return r.RegistryRestrictions.ContainsKey(Me.ID)
                                                    End Function, Sub(r)
                                                                      r.MarkAsReferenceModified(New RemarkPropertyCollection From {RemarkProperty.RegistryRestrictions})
                                                                  End Sub)
            RemarkGroups.List.ProcessItems(Function(g)
                                               Return g.GlobalRegistryRestrictions.ContainsKey(Me.ID)
                                           End Function, Sub(g)
                                                             g.InvalidateGlobalRestrictions()
                                                         End Sub)
            RegistryGroups.List.ProcessItems(Function(g)
                                                 Return g.RegistryEntries.ContainsKey(Me.ID)
                                             End Function, Sub(g)
                                                               g.MarkReferencingObjects(markAsDirty)
                                                           End Sub)
            RegistryGroups.List.Store()
        End If
    End Sub

    ''' <summary>
    ''' If the provider throws, Reset and MarkAsLoaded are skipped and the entry keeps its new state
    ''' and publication need.
    ''' </summary>
    Friend Overloads Sub Add(ByVal provider As IDataProvider)
        provider.AddRegistryEntry(Me)
        _publicationHelper.Reset()
        MarkAsLoaded()
    End Sub

    Friend Overloads Sub Edit(ByVal provider As IDataProvider)
        ' Must run before Reset, since Reset clears the NeedsPublication value that decides
        ' whether dependents are marked.
        Me.MarkReferencingObjects(_publicationHelper.NeedsPublication)
        provider.EditRegistryEntry(Me)
        _publicationHelper.Reset()
        MarkAsLoaded()
    End Sub

    Friend Overloads Sub Remove(ByVal provider As IDataProvider)
        ' References are removed and their lists stored before the provider deletes the entry, and
        ' the entry is marked deleted only after both succeed.
        RemoveReferences(provider)
        provider.RemoveRegistryEntry(Me)
        MarkAsDeleted()
    End Sub
End Class
