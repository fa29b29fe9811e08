' Persistent dictionary of certificates keyed by thumbprint.
Imports PRIRADEX.Utils.Collections

Namespace Security
	Public Class CertificateCollection
		Inherits PersistentDictionary(Of String, Certificate)

		Public Sub New()
			MyBase.New("CertificateCollection")
		End Sub

		''' <summary>
		''' Makes the collection match the list: keys not in the list are removed, new ones are
		''' added, and an existing entry is replaced and marked modified only when not Equal. For
		''' {A,B} and list [B',C], A goes, C is added and B is replaced if B' differs.
		''' </summary>
		Public Sub AddOrUpdate(values As List(Of Certificate))
			Dim removedValues As List(Of String) = New List(Of String)(Keys)
			For Each value As Certificate In values
				If ContainsKey(value.Id) Then
					removedValues.Remove(value.Id)
					Dim currentValue = Me(value.Id)
					If Not value.Equals(currentValue) Then
						Me(value.Id) = value
						MarkAsModified()
					End If
				Else
					Add(value.Id, value)
				End If
			Next

			For Each value As String In removedValues
				Remove(value)
			Next
		End Sub

		Public Function Clone() As CertificateCollection
			Dim collectionClone = New CertificateCollection()

			For Each item As Certificate In Me.Values.OfType(Of Certificate)()
				Dim certificateClone = item.Clone()
				collectionClone.Add(certificateClone.Id, certificateClone)
			Next

			Return collectionClone
		End Function
	End Class
End Namespace
