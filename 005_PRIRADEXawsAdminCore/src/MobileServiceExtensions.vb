' Adds a RestSharp request extension that serializes any model to JSON with Newtonsoft.Json and
' attaches it as the request body.
Imports System.Runtime.CompilerServices
Imports Newtonsoft.Json
Imports RestSharp

''' <summary>
''' Library functions for Mobile service
''' </summary>
Module MobileServiceExtensions

    Private ReadOnly JsonSerializerSettings As JsonSerializerSettings = New JsonSerializerSettings With {
        .NullValueHandling = NullValueHandling.Ignore
    }

    <Extension()>
    Friend Sub AddSerializedBody(request As RestRequest, model As Object)
        ' Because of the shared settings, properties whose value is null are left out of the JSON
        ' entirely rather than being sent as null.
        Dim serializedJson = JsonConvert.SerializeObject(model, JsonSerializerSettings)
        request.AddParameter("application/json", serializedJson, ParameterType.RequestBody)
    End Sub

End Module
