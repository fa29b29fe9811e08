' Wraps one mobile device registration for a selectable list. It keeps raw values such as the
' operating system, dates and status next to display strings and images that the caller computes
' and passes in. Most members are read-only and fixed by the constructor; only IsSelected and the
' three status members can change later, and each change goes through the inherited NotifyIf. The
' status value, its image and its string are independent properties, so a caller that changes the
' status must also set the other two to keep them in step.
Imports System.Windows.Media.Imaging

''' <summary>
''' Add UI relevant information to the <see cref="DeviceRegistrationInfo"/>
''' </summary>
Public Class SelectableMobileDeviceRegistrationViewModel
	Inherits BaseNotifyProperty

	Public ReadOnly Property Id As Guid
	Public ReadOnly Property ShortId As String
	Public Property IsSelected As Boolean
		Get
			Return Me._isSelected
		End Get
		Set
			Me.NotifyIf(Value <> Me._isSelected,
			Sub()
				Me._isSelected = Value
			End Sub,
			NameOf(Me.IsSelected))
		End Set
	End Property
	Private _isSelected As Boolean
	Public ReadOnly Property OperatingSystem As MobileOperatingSystem
	Public ReadOnly Property OperatingSystemString As String
	Public ReadOnly Property OperatingSystemImage As BitmapImage
	Public ReadOnly Property RegistrationDateString As String
	Public ReadOnly Property RegistrationDate As Date
	Public ReadOnly Property Owner As String
	Public ReadOnly Property Domain As String
	Public ReadOnly Property RegistrationCode As String
	Public ReadOnly Property Model As String
	Public ReadOnly Property MobileClientVersion As String
	Public ReadOnly Property Description As String
	''' <summary>
	''' Nothing when no activity value is supplied. LastActivityString arrives separately, so the
	''' caller decides its text for that case.
	''' </summary>
	Public ReadOnly Property LastActivity As Date?
	Public ReadOnly Property LastActivityString As String


	Public Property RegistrationStatus As DeviceRegistrationStatus
		Get
			Return Me._registrationStatus
		End Get
		Set
			' Enum values compare by their underlying number, so reassigning the same status gives
			' a False test.
			Me.NotifyIf(Value <> Me._registrationStatus,
			Sub()
				Me._registrationStatus = Value
			End Sub,
			NameOf(Me.RegistrationStatus))
		End Set
	End Property
	Private _registrationStatus As DeviceRegistrationStatus
	Public Property RegistrationStatusImage As BitmapImage
		Get
			Return Me._registrationStatusImage
		End Get
		Set
			' BitmapImage defines no <> operator, so the test is the constant True and every
			' assignment, even of the same image, is handed to NotifyIf as a change.
			Me.NotifyIf(True,
			Sub()
				Me._registrationStatusImage = Value
			End Sub,
			NameOf(Me.RegistrationStatusImage))
		End Set
	End Property
	Private _registrationStatusImage As BitmapImage
	Public Property RegistrationStatusString As String
		Get
			Return Me._registrationStatusString
		End Get
		Set
			Me.NotifyIf(Value <> Me._registrationStatusString,
			Sub()
				Me._registrationStatusString = Value
			End Sub,
			NameOf(Me.RegistrationStatusString))
		End Set
	End Property
	Private _registrationStatusString As String

	Public Sub New(id As Guid, shortId As String, domain As String, registrationCode As String, owner As String, model As String,
								 operatingSystem As MobileOperatingSystem, operatingSystemImage As BitmapImage, operatingSystemString As String,
								 registrationDate As Date, registrationDateString As String,
								 mobileClientVersion As String,
								 description As String,
								 lastActivity As Date?, lastActivityString As String,
								 isSelected As Boolean,
								 registrationStatus As DeviceRegistrationStatus, registrationStatusImage As BitmapImage, registrationStatusString As String
								 )
		Me.Id = id
		Me.ShortId = shortId
		Me.Domain = domain
		Me.RegistrationCode = registrationCode
		Me.Owner = owner
		Me.Model = model
		Me.OperatingSystem = operatingSystem
		Me.OperatingSystemImage = operatingSystemImage
		Me.OperatingSystemString = operatingSystemString
		Me.RegistrationDate = registrationDate
		Me.RegistrationDateString = registrationDateString
		Me.MobileClientVersion = mobileClientVersion
		Me.Description = description
		Me.LastActivity = lastActivity
		Me.LastActivityString = lastActivityString
		' The changeable members are set on their backing fields, not through their setters, so
		' construction makes no NotifyIf calls. The read-only auto properties above can be
		' assigned only here.
		Me._isSelected = isSelected
		Me._registrationStatus = registrationStatus
		Me._registrationStatusImage = registrationStatusImage
		Me._registrationStatusString = registrationStatusString
	End Sub

End Class
