' Parses a JSON reply with JObject.Parse, which throws on malformed input, and reads its
' AffectedDevices value.
Imports Newtonsoft.Json.Linq

Public Class PushNotificationJsonParser

    Friend Shared Function ParseAffectedDevicesCount(ByVal jsonString As String) As Integer
        Return JObject.Parse(jsonString).GetValue(Of Integer)("AffectedDevices", 0)
    End Function

End Class
