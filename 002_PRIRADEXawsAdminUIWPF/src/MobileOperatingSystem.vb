''' <summary>
''' Mobile platforms a device can report, with Unknown as the first and default value.
''' </summary>
Public Enum MobileOperatingSystem
    Unknown
    Android
    iOS
    Windows
End Enum
