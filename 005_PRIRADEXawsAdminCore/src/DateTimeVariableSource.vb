''' <summary>
''' What the calculation is based on.
''' None is 0, so an unset source reads as unspecified rather than as the remark's start time.
''' </summary>
Public Enum DateTimeVariableSource
	''' <summary>
	''' Not specified.
	''' </summary>
	None

	''' <summary>
	''' The ( localized ) start time of the message
	''' </summary>
	MessageStartTime

	''' <summary>
	''' The (localized ) original end time of the message
	''' </summary>
	MessageEndTime

	''' <summary>
	''' The ( localized ) current end time of the message
	''' </summary>
	MessageCurrentEndTime

	''' <summary>
	''' The ( localized ) start time of the current fragment
	''' </summary>
	FragmentStartTime
End Enum


''' <summary>
''' Helpers for DateTimeVariableSource
''' </summary>
Public Module DateTimeVariableSourceExtensions
	''' <summary>
	''' Get the string identifier for the source
	''' </summary>
	<Runtime.CompilerServices.Extension>
	Public Function GetIdentifier(ByVal source As DateTimeVariableSource) As String
		' These strings are written back by DateTimeVariable.ToString, and parsed text must equal
		' that output to count as valid, so changing one makes existing variable text invalid.
		Select Case source
			Case DateTimeVariableSource.MessageStartTime : Return "Message.StartTime"
			Case DateTimeVariableSource.MessageEndTime : Return "Message.EndTime"
			Case DateTimeVariableSource.MessageCurrentEndTime : Return "Message.CurrentEndTime"
			Case DateTimeVariableSource.FragmentStartTime : Return "Fragment.StartTime"
			' Members without their own case fall back to their enum name.
			Case Else : Return source.ToString()
		End Select
	End Function
End Module
