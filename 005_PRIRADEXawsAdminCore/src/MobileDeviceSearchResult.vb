''' <summary>
'''  Suchergebnisse
''' </summary>
Public Class MobileDeviceSearchResult

    Private _devices As MobileDeviceCollection
    Public ReadOnly Property Devices As MobileDeviceCollection
        Get
            Return _devices
        End Get
    End Property

    ''' <summary>
    ''' Nothing when all devices were loaded unfiltered. With paging it holds the total number of
    ''' matches, which can exceed Devices.Count: for example, 20 loaded out of 135.
    ''' </summary>
    Private _filteredDevicesTotalCount As Integer?
    Public ReadOnly Property FilteredDevicesTotalCount As Integer?
        Get
            Return _filteredDevicesTotalCount
        End Get
    End Property

    ''' <summary>
    ''' Erzeugt ein neues searchResult Objekt.
    ''' </summary>
    ''' <param name="devices">Geladene Geräte</param>
    ''' <param name="filteredDevicesTotalCount">Falls eine Anzahl Geräte geladen wurde, hier die Anzahl angeben -> wichtig bei Paging!
    ''' Wurden alle Geräte ungefiltert geladen, kann diese Information ausgelassen werden</param>
    Public Sub New(devices As MobileDeviceCollection,
                   filteredDevicesTotalCount As Integer?)
        _devices = devices
        _filteredDevicesTotalCount = filteredDevicesTotalCount
    End Sub
End Class
