' The class keeps a presentation type next to the ID, time and message held by WarningBase.
' Constructors set the tracking state: CreateWarning goes through the private constructor and
' marks the warning as new, while the six-argument constructor marks it as loaded. The
' four-argument constructor stamps both dates with the current time and chains to the loaded path,
' and Copy and CopyAndKeepTimeDelta build their new warnings through it. Changing PresentationType
' updates the modifier and marks the warning as modified.
Imports System.Globalization

''' <summary>Supports the ability to communicate System status (e.g. about maintenance) to Users.</summary>
Public Class Warning
	Inherits WarningBase

	Private _presentationType As PresentationType

	''' <summary>
	''' The unused dummy parameter only keeps this signature apart from the four-argument Friend
	''' constructor. CreateWarning passes Nothing for it.
	''' </summary>
	Private Sub New(id As Guid, time As WarningTime, presentationType As PresentationType, message As MultilingualString, dummy As Object)
		MyBase.New(id, time, message)

		_presentationType = presentationType

		MarkAsNew()
	End Sub

	Friend Sub New(id As Guid, time As WarningTime, presentationType As PresentationType, message As MultilingualString)
		Me.New(id, time, presentationType, message, Date.Now, Date.Now)
	End Sub

	Friend Sub New(id As Guid, time As WarningTime, presentationType As PresentationType, message As MultilingualString, creationDate As DateTime, modificationDate As DateTime)
		MyBase.New(id, time, message, creationDate, modificationDate)

		_presentationType = presentationType

		MarkAsLoaded()
	End Sub

	#Region "Public Properties"
	''' <summary>Gets or sets the presentation type of the warning.</summary>
	Public Property PresentationType As PresentationType
		Get
			Return _presentationType
		End Get
		Set(value As PresentationType)
			_presentationType = value
			' Every assignment, even one with the same value, records the modifier and flags the
			' warning as modified.
			UpdateModifier()
			MarkAsModified()
		End Set
	End Property
	#End Region

	#Region "Public Methods"
	''' <summary>Creates a new Warning.</summary>
	''' <remarks>This subroutine shall be used for fresh Warnings which haven't been stored in a data persistence service yet. To load an existing Warning, please use <see cref="Load">Load</see> subroutine.</remarks>
	Public Shared Function CreateWarning(id As Guid, time As WarningTime, presentationType As PresentationType, message As MultilingualString) As Warning
		Return New Warning(id, time, presentationType, message, Nothing)
	End Function

	Public Overrides Function Clone() As Object
		' ID and both dates are kept and the message is cloned. The WarningTime instance itself is
		' shared with the clone.
		Return New Warning(_id, _time, _presentationType, DirectCast(_message.Clone(), MultilingualString), _creationDate, _modificationDate)
	End Function

	''' <summary>Gets the impact recorded for this warning in the remark's impact, else the default impact.</summary>
	Public Function GetImpact(remark As IReadingConfirmationRemark) As Impact
		Dim result As Impact = Nothing
		' The default impact is returned both when the remark has no Impact at all and when this
		' warning's ID has no entry, because TryGetValue leaves result as Nothing.
		If remark.Impact IsNot Nothing Then remark.Impact.WarningImpacts.TryGetValue(ID, result)
		Return If(result, Impact.CreateDefaultImpact())
	End Function

	Public Function Copy() As Warning

		' The copy gets a new ID and a cloned message but shares the same WarningTime instance.
		Return New Warning(Guid.NewGuid, _time, _presentationType, DirectCast(_message.Clone(), MultilingualString))
	End Function

	Public Function CopyAndKeepTimeDelta(sourceRemarkStartTime As Date, destinationRemarkStartTime As Date, availableCultures As List(Of CultureInfo)) As Warning
		Dim newWarningsMessage As MultilingualString
		' When cultures are given, the message is rebuilt through CleanUpLocalizations instead of
		' being cloned.
		If availableCultures IsNot Nothing Then
			newWarningsMessage = MultilingualString.CleanUpLocalizations(_message, availableCultures)
		Else
			newWarningsMessage = DirectCast(_message.Clone(), MultilingualString)
		End If

		Dim warningTime As WarningTime = _time
		' Only date-based times are moved, and only when both start times are set. For example, a
		' warning at 10:00 on a remark starting at 08:00 gives a 2 h delta, so on a remark
		' starting at 09:00 it lands at 11:00. Offset times are kept as they are.
		If Date.Compare(sourceRemarkStartTime, Date.MinValue) <> 0 AndAlso Date.Compare(destinationRemarkStartTime, Date.MinValue) <> 0 AndAlso _time.Type = WarningTime.TimeType.Date Then
			' Value has its seconds dropped, so a warning at 10:00:45 is measured from 10:00.
			Dim warningTimeDelta As TimeSpan = DirectCast(_time, WarningTimeDate).Value - sourceRemarkStartTime
			warningTime = New WarningTimeDate(destinationRemarkStartTime.Add(warningTimeDelta))
		End If

		Return New Warning(Guid.NewGuid, warningTime, _presentationType, newWarningsMessage)
	End Function

	Public Overrides Function Equals(obj As Object) As Boolean
		' Nothing and objects of other types simply give False.
		If TypeOf obj Is Warning Then
			Return Equals(DirectCast(obj, Warning))
		Else
			Return False
		End If
	End Function

	Public Overloads Function Equals(otherObject As Warning) As Boolean
		' Creation and modification dates are not compared. Time is compared with
		' WarningTime.Equals, which looks at type and value.
		If ID <> otherObject.ID Then Return False
		If Not PresentationType = otherObject.PresentationType Then Return False
		If Not Time.Equals(otherObject.Time) Then Return False
		If Not Message.Equals(otherObject.Message) Then Return False

		Return True
	End Function
	#End Region
End Class
