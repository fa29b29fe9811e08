' Turns a JSON document with a confirmations array into impact records per remark id. Each
' confirmation may carry a remark impact, warning and status update impacts, and a resolve impact;
' GetImpact reads the three counts from each node. Confirmations that share a remark id fill one
' record, so later nodes overwrite earlier values in the same slot.
Imports Newtonsoft.Json.Linq

Friend Class RemarkImpactJsonParser
	Friend Shared Function ParseRemarkImpacts(jsonString As String) As Dictionary(Of Guid, RemarkImpact)
		Dim remarkImpacts As Dictionary(Of Guid, RemarkImpact) = New Dictionary(Of Guid, RemarkImpact)()
		Dim jobject As JObject = JObject.Parse(jsonString)
		' Read once so every record from one parse gets the same LastServiceCheck time.
		Dim dt As DateTime = DateTime.Now

		For Each jconfirmation As JObject In jobject.GetValue(Of JArray)("confirmations", Nothing)
			' A malformed remarkId makes the Guid constructor throw, which aborts the whole parse
			' with no partial result.
			Dim remarkId = New Guid(jconfirmation.GetValue(Of String)("remarkId", Nothing))

			If Not remarkImpacts.ContainsKey(remarkId) Then
				remarkImpacts(remarkId) = New RemarkImpact(remarkId) With {.LastServiceCheck = dt}
			End If

			Dim jremarkImpact As JObject = jconfirmation.GetValue(Of JObject)("remark", Nothing)
			If jremarkImpact IsNot Nothing Then
				remarkImpacts(remarkId).RemarkImpact = GetImpact(jremarkImpact)
			End If

			Dim jwarnings As JArray = jconfirmation.GetValue(Of JArray)("warnings", Nothing)
			If jwarnings IsNot Nothing Then
				For Each jwarning As JObject In jwarnings
					' Warnings and status updates are keyed by their confirmationId, not the
					' remarkId; a repeated confirmationId replaces the earlier impact.
					Dim warningId = New Guid(jwarning.GetValue(Of String)("confirmationId", Nothing))
					remarkImpacts(remarkId).WarningImpacts(warningId) = GetImpact(jwarning)
				Next
			End If

			Dim jstatusUpdates As JArray = jconfirmation.GetValue(Of JArray)("statusUpdates", Nothing)
			If jstatusUpdates IsNot Nothing Then
				For Each jstatusUpdate As JObject In jstatusUpdates
					Dim updateId = New Guid(jstatusUpdate.GetValue(Of String)("confirmationId", Nothing))
					remarkImpacts(remarkId).StatusUpdateImpacts(updateId) = GetImpact(jstatusUpdate)
				Next
			End If

			Dim jresolveMessageImpactNode As JObject = jconfirmation.GetValue(Of JObject)("resolve", Nothing)
			If jresolveMessageImpactNode IsNot Nothing Then
				' An empty resolve object is skipped, so ResolveMessageImpact keeps whatever it
				' held before.
				If jresolveMessageImpactNode IsNot Nothing AndAlso jresolveMessageImpactNode.HasValues Then
					remarkImpacts(remarkId).ResolveMessageImpact = GetImpact(jresolveMessageImpactNode)
				End If
			End If
		Next

		Return remarkImpacts
	End Function

	Private Shared Function GetImpact(impactNode As JObject) As Impact
		Dim affectedCount As Integer = impactNode.GetValue(Of Integer)("affected", 0)
		Dim displayedCount As Integer = impactNode.GetValue(Of Integer)("displayed", 0)
		Dim readCount As Integer = impactNode.GetValue(Of Integer)("read", 0)

		Return New Impact(affectedCount, displayedCount, readCount)
	End Function
End Class
