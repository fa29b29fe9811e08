''' <summary>
''' Keeps at most one LocalizedString per culture, with each entry keyed by the culture the string
''' carries itself. Because Add takes the key from the value, a second string for a culture already
''' present is rejected by the dictionary. Clone builds a new LocalizedString for every entry, and
''' Equals compares the entries one by one through LocalizedString.Equals.
''' </summary>
Public Class LocalizedStringCollection
    Inherits Dictionary(Of Globalization.CultureInfo, LocalizedString)
    Implements ICloneable

#Region "(public) Method(s)"

    Public Overloads Sub Add(ByVal value As LocalizedString)
        MyBase.Add(value.Culture, value)
    End Sub

    Public Overloads Sub Remove(ByVal key As Globalization.CultureInfo)
        MyBase.Remove(key)
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim clonedCollection As New LocalizedStringCollection
        For Each item As LocalizedString In Me.Values
            clonedCollection.Add(New LocalizedString(item.Culture, item.Value))
        Next

        Return clonedCollection
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim otherCollection As LocalizedStringCollection = TryCast(obj, LocalizedStringCollection)
        ' If the counts match and every key here is found in the other collection with an equal
        ' value, both collections hold the same set of entries.
        If (otherCollection Is Nothing OrElse Count <> otherCollection.Count) Then
            Return False
        End If

        For Each localizedStringPair As KeyValuePair(Of Globalization.CultureInfo, LocalizedString) In Me
            If (Not otherCollection.ContainsKey(localizedStringPair.Key)) Then
                Return False
            End If

            Dim otherLocalizedString As LocalizedString = otherCollection(localizedStringPair.Key)
            If (Not Object.Equals(localizedStringPair.Value, otherLocalizedString)) Then
                Return False
            End If
        Next

        Return True
    End Function

#End Region

End Class
