' Models a code-based registration option and keeps a keyed set of them in step with data parsed
' from JSON. The parser builds each CodeRegistration through the Friend constructor, so freshly
' parsed objects start in the loaded state. CodeRegistrationCollection.AddOrUpdate then merges a
' newly parsed list into an existing collection, updating matching entries in place through
' UpdateValues and the change-tracking setters. The referencing methods walk a MobileRemarkGroup's
' remarks, archived remarks and removed remarks, plus remark templates, to find or strip
' references to this option's ID.
Imports PRIRADEX.Utils.Collections
Imports Newtonsoft.Json.Linq

Public Class CodeRegistration
    Inherits RegistrationOption

    Private _code As String
    ''' <summary>
    ''' The setter is private, so outside the class the code only changes through UpdateValues.
    ''' </summary>
    Public Property Code As String
        Get
            Code = Me._code
        End Get
        Private Set(value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so changing
            ' Nothing to "" neither stores the value nor marks the object modified.
            If _code <> value Then
                _code = value

                Me.MarkAsModified()
            End If
        End Set
    End Property

    Private _label As String
    Public Property Label As String
        Get
            Label = _label
        End Get
        Set(value As String)
            If value <> _label Then
                _label = value

                Me.MarkAsModified()
            End If
        End Set
    End Property

    Private _validTo As Nullable(Of Date)
    Public Property ValidTo As Nullable(Of Date)
        Get
            ValidTo = _validTo
        End Get
        Set(value As Nullable(Of Date))
            ' The lifted = yields Nothing when either side has no value, and GetValueOrDefault
            ' turns that into False. Any assignment involving a null date therefore stores the
            ' value and marks the object modified, while two equal dates skip the update.
            If Not (_validTo = value).GetValueOrDefault() Then
                _validTo = value

                Me.MarkAsModified()
            End If
        End Set
    End Property

    Private _notice As String
    Public Property Notice As String
        Get
            Notice = _notice
        End Get
        Set(value As String)
            If value <> _notice Then
                _notice = value

                Me.MarkAsModified()
            End If
        End Set
    End Property

    Public ReadOnly Property IsValid As Boolean
        Get
            ' An unset ValidTo means no expiry. Otherwise the stored date must lie after the
            ' current UTC time, and DateTime comparison looks only at ticks, not at Kind.
            Return Not _validTo.HasValue OrElse (_validTo.HasValue AndAlso _validTo.Value > Date.UtcNow)
        End Get
    End Property

    ''' <summary>
    ''' Used by the parser and Clone. Values go straight to the fields, so nothing is flagged as
    ''' modified, and MarkAsLoaded puts the object in the loaded state.
    ''' </summary>
    Friend Sub New(id As Guid, code As String, label As String, notice As String, validTo As Nullable(Of Date), deviceRegistrationsCount As Integer)
        MyBase.New(id, deviceRegistrationsCount)

        _code = code
        _label = label
        _notice = notice
        _validTo = validTo

        MarkAsLoaded()
    End Sub

    Public Overrides Function Clone() As Object
        Return New CodeRegistration(Me.ID, _code, _label, _notice, _validTo, Me.DeviceRegistrationsCount)
    End Function

    ''' <summary>
    ''' Compares ID, Code, Label, Notice and ValidTo. DeviceRegistrationsCount is left out, so two
    ''' objects differing only in that count are equal, and AddOrUpdate then keeps the loaded count.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing OrElse Not TypeOf obj Is CodeRegistration Then
            Return False
        End If

        Dim other As CodeRegistration = obj

        If Me.ID <> other.ID Then
            Return False
        End If

        If Me.Code <> other.Code Then
            Return False
        End If
        If Me.Label <> other.Label Then
            Return False
        End If
        If Me.Notice <> other.Notice Then
            Return False
        End If
        ' Nullable.Equals treats two unset dates as equal, unlike the lifted = in the ValidTo
        ' setter.
        If Not Nullable.Equals(Me.ValidTo, other.ValidTo) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Copies through the setters, so only fields that actually differ mark this object modified.
    ''' ID and DeviceRegistrationsCount are not copied.
    ''' </summary>
    Public Sub UpdateValues(source As CodeRegistration)
        With source
            Me.Code = .Code
            Me.Label = .Label
            Me.Notice = .Notice
            Me.ValidTo = .ValidTo
        End With
    End Sub

    Public Overrides Function ToString() As String
        Return Code
    End Function

    Public Overrides Function MatchesSearch(pattern As String) As Boolean
        Return Me.Code.ContainsIgnoringCase(pattern) OrElse
               Me.Label.ContainsIgnoringCase(pattern)
    End Function

    ''' <summary>
    ''' Returns a new set of the group's remarks whose RegistrationOptions dictionary holds this
    ''' option's ID; the group itself is not changed.
    ''' </summary>
    Public Overrides Function GetReferencingRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
        Dim ids As New HashSet(Of MobileRemark)
        For Each remark In remarkGroup.Remarks.Values.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))
            ids.Add(remark)
        Next

        Return ids
    End Function

    ''' <summary>
    ''' Same search as GetReferencingRemarks, run over the group's archived remarks.
    ''' </summary>
    Public Overrides Function GetReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
        Dim ids As New HashSet(Of MobileRemark)
        For Each remark In remarkGroup.ArchivedRemarks.Values.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))
            ids.Add(remark)
        Next

        Return ids
    End Function

    ''' <summary>
    ''' Same search again, run over the group's removed remarks.
    ''' </summary>
    Public Overrides Function GetReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
        Dim ids As New HashSet(Of MobileRemark)
        For Each remark In remarkGroup.RemovedRemarks.Values.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))
            ids.Add(remark)
        Next

        Return ids
    End Function

    Public Overrides Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)
        Return RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
    End Function

    ''' <summary>
    ''' Only each matching remark's own RegistrationOptions is changed, not the Remarks dictionary
    ''' being enumerated, so removing inside the loop leaves the enumeration intact.
    ''' </summary>
    Public Overrides Sub RemoveFromReferencingRemarks(remarkGroup As MobileRemarkGroup)
        For Each remark In remarkGroup.Remarks.Values.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))
            remark.RegistrationOptions.Remove(Me.ID)
        Next
    End Sub

    Public Overrides Sub RemoveFromReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup)
        For Each remark In remarkGroup.ArchivedRemarks.Values.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))
            remark.RegistrationOptions.Remove(Me.ID)
        Next
    End Sub

    Public Overrides Sub RemoveFromReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup)
        For Each remark In remarkGroup.RemovedRemarks.Values.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))
            remark.RegistrationOptions.Remove(Me.ID)
        Next
    End Sub

    ''' <summary>
    ''' GetReferencingRemarkTemplates hands back a list, and the ID is removed from the MobileRemark
    ''' of each template in it.
    ''' </summary>
    Public Overrides Sub RemoveFromReferencingRemarkTemplates()
        For Each remarkTemplate In Me.GetReferencingRemarkTemplates()
            remarkTemplate.MobileRemark.RegistrationOptions.Remove(Me.ID)
        Next
    End Sub
End Class

Public Class CodeRegistrationCollection
    Inherits PersistentDictionary(Of Guid, CodeRegistration)

    Sub New()
        MyBase.New("CodeRegistrationCollection")
    End Sub

    ''' <summary>
    ''' Keys each entry by its own ID.
    ''' </summary>
    Overloads Sub Add(value As CodeRegistration)
        MyBase.Add(value.ID, value)
    End Sub

    Overloads Sub AddRange(iEnumerable As IEnumerable(Of CodeRegistration))
        For Each newCode In iEnumerable
            Me.Add(newCode)
        Next
    End Sub

    Overloads Sub Update(value As CodeRegistration)

        ' Replaces the stored instance under the value's ID rather than copying fields into it.
        MyBase.Item(value.ID) = value

    End Sub

    ''' <summary>
    ''' Every current key starts as a deletion candidate. Each incoming ID already present is struck
    ''' off and, if Equals finds a difference, copied into the existing instance so outside
    ''' references stay current; unknown IDs are added. Example: holding A and B and given B' and C,
    ''' B is updated when B' differs, C is added and A is removed.
    ''' </summary>
    Public Sub AddOrUpdate(values As List(Of CodeRegistration))
        Dim toDelete As New List(Of Guid)(Me.Keys)
        For Each codeRegistration In values
            If Me.ContainsKey(codeRegistration.ID) Then
                toDelete.Remove(codeRegistration.ID)

                Dim loadedValue As CodeRegistration = MyBase.Item(codeRegistration.ID)

                If Not Object.Equals(loadedValue, codeRegistration) Then
                    loadedValue.UpdateValues(codeRegistration)
                    MarkAsModified()
                End If
            Else
                Me.Add(codeRegistration)
            End If
        Next

        ' Removal runs after the merge loop, over the separate key list.
        For Each [option] In toDelete
            Me.Remove([option])
        Next

    End Sub

End Class

Friend Class CodeRegistrationJsonParser

    ''' <summary>
    ''' The input must be a JSON array of objects. The For Each casts each element to JObject, so an
    ''' element of any other token type throws InvalidCastException.
    ''' </summary>
    Friend Shared Function ParseCodeRegistrations(jsonString As String) As CodeRegistrationCollection
        Dim result As New CodeRegistrationCollection
        Dim root As JArray = JArray.Parse(jsonString)

        For Each codeRegistrationToken As JObject In root
            result.Add(ParseCodeRegistration(codeRegistrationToken))
        Next

        Return result
    End Function

    ''' <summary>
    ''' Reads only Id and Code from the response. Label, notice and validity come from the caller,
    ''' and the device count starts at 0.
    ''' </summary>
    Friend Shared Function ParseGeneratedCode(jsonString As String, label As String, notice As String, validTo As Nullable(Of DateTime)) As CodeRegistration
        Dim root As JObject = JObject.Parse(jsonString)
        ' New Guid throws FormatException when the Id text is not a valid GUID.
        Dim id As Guid = New Guid(root.GetValue(Of String)("Id", Nothing))
        Dim code As String = root.GetValue(Of String)("Code", Nothing)

        Return New CodeRegistration(id, code, label, notice, validTo, 0)
    End Function

    Private Shared Function ParseCodeRegistration(codeRegistrationToken As JObject) As CodeRegistration
        Dim id As Guid = New Guid(codeRegistrationToken.GetValue(Of String)("Id", Nothing))
        Dim code As String = codeRegistrationToken.GetValue(Of String)("Code", Nothing)
        Dim label As String = codeRegistrationToken.GetValue(Of String)("Label", Nothing)
        Dim notice As String = codeRegistrationToken.GetValue(Of String)("Notice", Nothing)
        Dim validTo As Nullable(Of DateTime) = codeRegistrationToken.GetValue(Of Nullable(Of DateTime))("ValidTo", Nothing)
        Dim deviceRegistrationsCount As Integer = codeRegistrationToken.GetValue(Of Integer)("DeviceRegistrationsCount", 0)

        Return New CodeRegistration(id, code, label, notice, validTo, deviceRegistrationsCount)
    End Function

End Class
