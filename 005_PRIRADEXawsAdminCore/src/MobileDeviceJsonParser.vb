' Turns a JSON array of device objects into a MobileDeviceCollection. ParseDevices parses the
' array and hands each element to ParseDevice, which reads named fields into a MobileDevice; the
' device is then stored under its ID.
Imports Newtonsoft.Json.Linq

Friend Class MobileDeviceJsonParser

    Friend Shared Function ParseDevices(jsonString As String) As MobileDeviceCollection
        Dim parsedDevices As New MobileDeviceCollection()

        ' JArray.Parse throws if the text is not a JSON array; an empty array yields an empty
        ' collection.
        Dim arr = JArray.Parse(jsonString)

        For Each item In arr
            Dim device = ParseDevice(item)
            ' Dictionary.Add throws on a duplicate key, so two elements with the same DeviceId
            ' stop the whole parse.
            parsedDevices.Add(device.ID, device)
        Next

        Return parsedDevices
    End Function

    Friend Shared Function ParseDevice(itemToken As JToken) As MobileDevice
        ' The conversion needs each array element to be a JSON object.
        Dim itemObj As JObject = itemToken

        ' A missing DeviceId gives Nothing, and the Guid constructor rejects a null or malformed
        ' string, so every element needs a valid ID.
        Dim parsedId As New Guid(itemObj.GetValue(Of String)("DeviceId", Nothing))
        Dim parsedShortId As String = itemObj.GetValue(Of String)("DeviceInternalId", Nothing)
        Dim parsedDomain As String = itemObj.GetValue(Of String)("Domain", Nothing)
        Dim parsedRegistrationCode As String = itemObj.GetValue(Of String)("RegistrationCode", Nothing)
        Dim parsedOwner As String = itemObj.GetValue(Of String)("Owner", Nothing)
        Dim parsedModel As String = itemObj.GetValue(Of String)("DeviceModel", Nothing)
        Dim parsedOperatingSystemString As String = itemObj.GetValue(Of String)("DeviceOperatingSystem", Nothing)
        Dim parsedOperatingSystem As MobileDevice.MobileOperatingSystem = MobileDevice.MobileOperatingSystem.Unknown
        ' The result is ignored. On failure TryParse writes the enum default, Unknown. Matching is
        ' case-sensitive and also accepts numbers: "iOS" and "2" both give iOS, while "ios" gives
        ' Unknown.
        [Enum].TryParse(parsedOperatingSystemString, parsedOperatingSystem)
        ' A missing VerifiedOn falls back to Date.MinValue instead of failing.
        Dim parsedRegistrationDate As Date = itemObj.GetValue(Of Date)("VerifiedOn", Date.MinValue)
        Dim parsedMobileClientVersion As String = itemObj.GetValue(Of String)("MobileClientVersion", Nothing)
        Dim parsedDescription As String = itemObj.GetValue(Of String)("DeviceDescription", Nothing)
        ' This is a nullable Date, so devices built here have no LastActivity when the field is
        ' missing.
        Dim parsedLastActivity As Date? = itemObj.GetValue(Of Date?)("LastActivity", Nothing)

        Return New MobileDevice(id:=parsedId,
                                shortId:=parsedShortId,
                                domain:=parsedDomain,
                                registrationCode:=parsedRegistrationCode,
                                owner:=parsedOwner,
                                model:=parsedModel,
                                operatingSystem:=parsedOperatingSystem,
                                registrationDate:=parsedRegistrationDate,
                                mobileClientVersion:=parsedMobileClientVersion,
                                description:=parsedDescription,
                                lastActivity:=parsedLastActivity)
    End Function

End Class
