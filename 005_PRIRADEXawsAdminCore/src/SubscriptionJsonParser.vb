' Turns JSON arrays into subscription collections in two directions: the categories a device
' subscribes to, and the devices subscribed to a category. Each array element is cast to JObject,
' so an element that is not an object fails the whole parse. Each element is handed to a private
' per-item parser, and the result is added to the matching collection.
Imports Newtonsoft.Json.Linq

Public Class SubscriptionJsonParser
	Friend Shared Function ParseSubscriptionsByDevice(jsonString As String) As SubscriptionByDeviceCollection
		Dim collection As New SubscriptionByDeviceCollection
		' JArray.Parse throws when the text is not a JSON array.
		Dim parsedSubscriptions As JArray = JArray.Parse(jsonString)
		For Each subscriptionToken As JToken In parsedSubscriptions
			Dim subscription As SubscriptionByDevice = ParseSubscribedCategory(CType(subscriptionToken, JObject))
			collection.Add(subscription)
		Next
		Return collection
	End Function

	Friend Shared Function ParseSubscriptionsByCategory(jsonString As String) As SubscriptionByCategoryCollection
		Dim collection As New SubscriptionByCategoryCollection
		Dim parsedSubscriptions As JArray = JArray.Parse(jsonString)
		For Each subscriptionToken As JToken In parsedSubscriptions
			Dim subscription As SubscriptionByCategory = ParseSubscribedDevice(CType(subscriptionToken, JObject))
			collection.Add(subscription)
		Next
		Return collection
	End Function

	Private Shared Function ParseSubscribedCategory(subscribedCategoryToken As JObject) As SubscriptionByDevice
		' The Id field holds a Base64Url-encoded GUID.
		Dim id As Guid = Base64Url.DecodeGuid(subscribedCategoryToken.GetValue(Of String)("Id", Nothing))
		Dim caption As String = subscribedCategoryToken.GetValue(Of String)("Caption", Nothing)
		Dim description As String = subscribedCategoryToken.GetValue(Of String)("Description", Nothing)
		Dim path As String = subscribedCategoryToken.GetValue(Of String)("Path", Nothing)
		' Normalizes a non-blank path to exactly one leading slash, for example "a/b" → "/a/b" and
		' "//a" → "/a". Blank or missing paths are passed through unchanged.
		If Not String.IsNullOrWhiteSpace(path) Then
			path = String.Format("/{0}", path.TrimStart("/"c))
		End If
		' Forced is read with False given as the fallback value.
		Dim forced As Boolean = subscribedCategoryToken.GetValue(Of Boolean)("Forced", False)
		Return New SubscriptionByDevice(forced, New SubscribedCategory(id, caption, description, path))
	End Function

	Private Shared Function ParseSubscribedDevice(deviceToken As JObject) As SubscriptionByCategory
		Dim forced As Boolean = deviceToken.GetValue(Of Boolean)("Forced", False)
		' The device's own fields are parsed from the same object that carries the Forced flag.
		Dim device As MobileDevice = MobileDeviceJsonParser.ParseDevice(deviceToken)
		Return New SubscriptionByCategory(forced, device)
	End Function
End Class
