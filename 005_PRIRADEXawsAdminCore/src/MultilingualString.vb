Imports System.Globalization
Imports System.Runtime.Serialization

''' <summary>
''' Represents an multilingual string by providing a defaul value and a collection non default values which
''' corresponds to a CultureInfo.
''' </summary>
<DataContract(Name:="MultilingualString")>
Public Class MultilingualString
    Implements ICloneable

    ''' <summary>
    ''' The default text is kept apart from the localizations as a LocalizedString with culture
    ''' Nothing.
    ''' </summary>
    <DataMember(Name:="Default")>
    Private ReadOnly _default As New LocalizedString(Nothing, String.Empty)

    <DataMember(Name:="Localizations")>
    Private ReadOnly _localizations As New LocalizedStringCollection

    Public Event ValueChanged()

    Public ReadOnly Property AvailableCultures As List(Of CultureInfo)
        Get
            ' ToList returns a new list on each call, so callers may change it without
            ' touching _localizations.
            Return _localizations.Keys.ToList
        End Get
    End Property

    Public Property [Default] As String
        Get
            Return _default.Value
        End Get
        Set(value As String)
            _default.Value = value
        End Set
    End Property

    Public ReadOnly Property Localizations As LocalizedStringCollection
        Get
            Return _localizations
        End Get
    End Property

    Public ReadOnly Property IsEmpty As Boolean
        Get
            Return String.IsNullOrWhiteSpace([Default]) AndAlso Localizations.All(Function(currentLocalization) String.IsNullOrWhiteSpace(currentLocalization.Value.Value))
        End Get
    End Property

    Public Sub New()
    End Sub

    Private Sub New(defaultValue As LocalizedString, localizations As LocalizedStringCollection)
        _default = defaultValue
        _localizations = localizations
    End Sub

    ''' <summary>
    ''' A culture of Nothing selects the default. A missing culture gives String.Empty, not the
    ''' default.
    ''' </summary>
    Public Function GetLocalization(culture As CultureInfo) As String
        If culture Is Nothing Then
            Return [Default]
        End If
        If _localizations.ContainsKey(culture) Then
            Return _localizations(culture).Value
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Nothing sets the default; an existing culture is overwritten, a new one is added.
    ''' </summary>
    Public Sub SetLocalization(culture As CultureInfo, value As String)
        If culture Is Nothing Then
            Me.[Default] = value
            Return
        End If
        If Not _localizations.ContainsKey(culture) Then
            _localizations.Add(New LocalizedString(culture, value))
        Else
            _localizations(culture).Value = value
        End If
    End Sub

    Public Sub RemoveLocalization(culture As CultureInfo)
        If _localizations.ContainsKey(culture) Then
            _localizations.Remove(culture)
        End If
    End Sub

    Public Function Contains(culture As CultureInfo) As Boolean
        Return _localizations.ContainsKey(culture)
    End Function

    Public Function Clone() As Object Implements ICloneable.Clone
        Return New MultilingualString(CType(_default.Clone(), LocalizedString), CType(_localizations.Clone(), LocalizedStringCollection))
    End Function

    ''' <summary>
    ''' This method provides an easy way to add or update a multilingual string using new values. The RemoveLocalization is executed
    ''' for cultures which exists in AvailableCultures but not in newValue.
    ''' This is important as we don't want to have the user to care about deletion of translations.
    ''' </summary>
    Public Sub AddOrUpdate(newValue As MultilingualString)
        ' The default is always overwritten, even with an empty value.
        SetLocalization(Nothing, newValue.Default)
        ' toRemove starts with every culture of this instance; cultures that newValue also has
        ' are taken out, so only those missing from newValue get removed. Example: this has de
        ' and fr, newValue has de and it, so de is updated, it is added and fr is removed.
        Dim toRemove = AvailableCultures
        For Each currentCulture In newValue.AvailableCultures
            If Localizations.ContainsKey(currentCulture) Then
                toRemove.Remove(currentCulture)
            End If
            SetLocalization(currentCulture, newValue.GetLocalization(currentCulture))
        Next
        For Each cultureToRemove In toRemove
            RemoveLocalization(cultureToRemove)
        Next
    End Sub

    ''' <summary>
    ''' This little helper function will remove all localizations, which are not within availableCultures. availableCultures
    ''' represents all cultures which needs to be within a translationContainer. Further, this function doesn't edit on live data
    ''' but returns a manipulated copy of multilingualString.
    ''' </summary>
    Public Shared Function CleanUpLocalizations(multilingualString As MultilingualString, availableCultures As List(Of CultureInfo)) As MultilingualString
        Dim result = CType(multilingualString.Clone, MultilingualString)
        ' Only the clone is changed. AvailableCultures is a separate list, so removing while
        ' enumerating is allowed.
        For Each cultureToRemove In result.AvailableCultures.Except(availableCultures)
            result.RemoveLocalization(cultureToRemove)
        Next
        Return result
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is MultilingualString Then
            Dim otherString = DirectCast(obj, MultilingualString)
            If Not String.Equals([Default], otherString.Default) Then
                Return False
            ElseIf Not Equals(Localizations, otherString.Localizations) Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

End Class
