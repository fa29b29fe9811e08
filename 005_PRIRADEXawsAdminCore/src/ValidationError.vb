Imports System.Globalization

''' <summary>
''' Generic validation error class
''' </summary>
''' <typeparam name="T">Type of error classified by Error-contant</typeparam>
Public Class ValidationError(Of T)
	''' <summary>
	''' Error classified by e.g. ErrorType-Enum in service (message filter)
	''' </summary>
	Public [Error] As T

	''' <summary>
	''' The other informations for error detection.
	''' </summary>
	Public Item As Object

	''' <summary>
	''' The type of Item.
	''' </summary>
	Public ItemType As Type

	''' <summary>
	''' All fields are public and stay at their defaults until a caller assigns them.
	''' </summary>
	Public Culture As CultureInfo
End Class
