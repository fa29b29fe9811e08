' Pairs a mobile device with a forced flag, forming one entry in a category's list of subscribed
' devices. The collection keys these entries by device ID.
Imports System.Collections.Generic

Public Class SubscriptionByCategory

	Protected _isForced As Boolean
	Protected _device As MobileDevice

	Public Property IsForced() As Boolean
		Get
			Return _isForced
		End Get
		Set(value As Boolean)
			If _isForced <> value Then
				_isForced = value
			End If
		End Set
	End Property

	Public Property Device() As MobileDevice
		Get
			Return _device
		End Get
		Set(value As MobileDevice)
			_device = value
		End Set
	End Property


	Public Sub New(isForced As Boolean, device As MobileDevice)
		_isForced = isForced
		_device = device
	End Sub

	''' <summary>
	''' The copy shares the same MobileDevice instance; only the pair itself is new.
	''' </summary>
	Public Function Clone() As SubscriptionByCategory
		Return New SubscriptionByCategory(IsForced, Device)
	End Function
End Class

Public Class SubscriptionByCategoryCollection
	Inherits Dictionary(Of Guid, SubscriptionByCategory)

	Public Sub New()
		' empty constructor
	End Sub

	''' <summary>
	''' A second subscription for a device ID already present is ignored, so the first one added
	''' wins.
	''' </summary>
	Public Overloads Sub Add(value As SubscriptionByCategory)
		If ContainsKey(value.Device.ID) = False Then
			MyBase.Add(value.Device.ID, value)
		End If
	End Sub
End Class
