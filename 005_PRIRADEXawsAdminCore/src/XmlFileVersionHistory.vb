' Supplies the list of known versions to the VersionHistory base by overriding LoadVersionHistory,
' and exposes a lazily created shared instance through Instance.
Friend Partial Class XmlFileVersionHistory
	Inherits VersionHistory

	#Region "Singleton stuff"
	''' <summary>
	''' Stays Nothing until Instance is first read; the public constructor still lets callers create
	''' separate instances outside it.
	''' </summary>
	Private Shared _instance As XmlFileVersionHistory

	Public Sub New()
	End Sub

	Public Shared ReadOnly Property Instance() As XmlFileVersionHistory
		Get
			' The first read creates the instance; later reads return that same object.
			If _instance Is Nothing Then
				_instance = New XmlFileVersionHistory()
			End If
			Return _instance
		End Get
	End Property
	#End Region

	Protected Overrides Sub LoadVersionHistory()
		' Versions are added newest first, from 1.30.4 down to 1.0; two-part entries such as 1.30
		' leave the build number unset.
		AddVersion(New Version(1, 30, 4))
		AddVersion(New Version(1, 30, 3))
		AddVersion(New Version(1, 30, 2))
		AddVersion(New Version(1, 30, 1))
		AddVersion(New Version(1, 30))
		AddVersion(New Version(1, 29, 1))
		AddVersion(New Version(1, 29))
		AddVersion(New Version(1, 28, 2))
		AddVersion(New Version(1, 28, 1))
		AddVersion(New Version(1, 28))
		AddVersion(New Version(1, 27, 1))
		AddVersion(New Version(1, 27))
		AddVersion(New Version(1, 26))
		AddVersion(New Version(1, 25))
		AddVersion(New Version(1, 24))
		AddVersion(New Version(1, 23))
		AddVersion(New Version(1, 22))
		AddVersion(New Version(1, 21))
		AddVersion(New Version(1, 20))
		AddVersion(New Version(1, 19))
		AddVersion(New Version(1, 18))
		AddVersion(New Version(1, 17))
		AddVersion(New Version(1, 16))
		AddVersion(New Version(1, 15))
		AddVersion(New Version(1, 14))
		AddVersion(New Version(1, 13))
		AddVersion(New Version(1, 12))
		AddVersion(New Version(1, 11))
		AddVersion(New Version(1, 10))
		AddVersion(New Version(1, 9))
		AddVersion(New Version(1, 8))
		AddVersion(New Version(1, 7))
		AddVersion(New Version(1, 6))
		AddVersion(New Version(1, 5))
		AddVersion(New Version(1, 4))
		AddVersion(New Version(1, 3))
		AddVersion(New Version(1, 2))
		AddVersion(New Version(1, 1))
		AddVersion(New Version(1, 0))
	End Sub
End Class
