' Holds an image, its tooltip text and an integer sort index as one value type, so copies are
' independent except for the shared Image reference; the constructor sets all three fields at
' once.
Imports System.Drawing

Structure IconContainer
	Private _ToolTip As String
	Property ToolTip() As String
		Get
			Return _ToolTip
		End Get
		Set(value As String)
			_ToolTip = value
		End Set
	End Property

	Private _SortIndex As Integer
	Property SortIndex() As Integer
		Get
			Return _SortIndex
		End Get
		Set(value As Integer)
			_SortIndex = value
		End Set
	End Property

	Private _Icon As Image
	Property Icon() As Image
		Get
			Return _Icon
		End Get
		Set(value As Image)
			_Icon = value
		End Set
	End Property

	Public Sub New(icon As Image, toolTip As String, sortIndex As Integer)
		_ToolTip = toolTip
		_SortIndex = sortIndex
		_Icon = icon
	End Sub
End Structure
