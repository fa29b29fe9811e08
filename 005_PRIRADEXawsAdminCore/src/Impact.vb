''' <summary>
''' Carries three counts (affected, displayed, read) with value equality over all three, and merges
''' two impacts by taking the larger count per field.
''' </summary>
Public Class Impact
	Dim _affectedCount As Integer = 0
	Dim _displayedCount As Integer = 0
	Dim _readCount As Integer = 0

	Public Property AffectedCount As Integer
		Get
			Return _affectedCount
		End Get
		Set(value As Integer)
			If value = _affectedCount Then Return

			_affectedCount = value
		End Set
	End Property

	Public Property DisplayedCount As Integer
		Get
			Return _displayedCount
		End Get
		Set(value As Integer)
			If value = _displayedCount Then Return

			_displayedCount = value
		End Set
	End Property

	Public Property ReadCount As Integer
		Get
			Return _readCount
		End Get
		Set(value As Integer)
			If value = _readCount Then Return

			_readCount = value
		End Set
	End Property

	Public Sub New()
	End Sub

	Public Sub New(affectedCount As Integer, displayedCount As Integer, readCount As Integer)
		Me.AffectedCount = affectedCount
		Me.DisplayedCount = displayedCount
		Me.ReadCount = readCount
	End Sub

	Public Shared Function CreateDefaultImpact() As Impact
		Return New Impact(0, 0, 0)
	End Function

	''' <summary>
	''' Merges field by field instead of picking one whole object: current (5,2,1) and new (3,4,1)
	''' give a new Impact (5,4,1). A Nothing argument returns the other argument itself, not a copy,
	''' and two Nothing arguments return Nothing.
	''' </summary>
	Public Shared Function GetGreaterImpact(currentImpact As Impact, newImpact As Impact) As Impact
		If newImpact Is Nothing Then Return currentImpact
		If currentImpact Is Nothing Then Return newImpact

		Dim greaterAffectedCount As Integer = If(newImpact.AffectedCount > currentImpact.AffectedCount,
			newImpact.AffectedCount,
			currentImpact.AffectedCount)
		Dim greaterDisplayedCount As Integer = If(newImpact.DisplayedCount > currentImpact.DisplayedCount,
			newImpact.DisplayedCount,
			currentImpact.DisplayedCount)

		Dim greaterReadCount As Integer = If(newImpact.ReadCount > currentImpact.ReadCount,
			newImpact.ReadCount,
			currentImpact.ReadCount)


		Return New Impact(greaterAffectedCount, greaterDisplayedCount, greaterReadCount)
	End Function

	''' <summary>
	''' Two Nothing values count as equal; otherwise the non-Nothing side's instance Equals decides,
	''' which returns False when the other side is Nothing.
	''' </summary>
	Public Overloads Shared Function Equals(first As Impact, second As Impact) As Boolean
		If first Is Nothing AndAlso second Is Nothing Then Return True
		If first IsNot Nothing Then Return first.Equals(CObj(second))
		Return second.Equals(CObj(first))
	End Function

	Public Overrides Function Equals(obj As Object) As Boolean
		' Any non-Impact object, including Nothing, is unequal; otherwise all three counts must
		' match.
		If obj Is Nothing OrElse Not TypeOf obj Is Impact Then Return False

		Dim impact As Impact = DirectCast(obj, Impact)

		Return AffectedCount = impact.AffectedCount AndAlso
			DisplayedCount = impact.DisplayedCount AndAlso
			ReadCount = impact.ReadCount
	End Function
End Class
