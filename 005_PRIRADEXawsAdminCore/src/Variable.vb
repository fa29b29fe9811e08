''' <summary>
''' Base class for variables
''' </summary>
Public MustInherit Class Variable
	''' <summary>
	''' Both characters are also excluded inside the parser's character class, so a variable body
	''' can hold neither '{' nor '%'.
	''' </summary>
	Public Const StartIndicator As String = "{%"
	Public Const EndIndicator As String = "%}"
	Public Const FragmentSeparator As Char = "|"c
	Public Const FragmentInlineSeparator As Char = ","c

	''' <summary>
	''' Get the variable type
	''' </summary>
	Public MustOverride ReadOnly Property Type As VariableType

	''' <summary>
	''' Get the variable as string
	''' </summary>
	Public MustOverride Shadows Function ToString() As String
End Class
