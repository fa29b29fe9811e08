' Reads and writes one Firebase Realtime Database path over REST as "<field>.json". Every Read or
' Write first gets a new OAuth access token from GetAccessToken; nothing here caches it.
' GetAccessToken builds a self-signed RS256 JWT from the service account and exchanges it at
' Google's token endpoint. All three requests use the same user agent and SetupProxy. Each
' response then goes through CheckResponse, which turns a transport or HTTP failure into a
' FirebaseRealtimeDatabaseException tagged with a call-specific error id.
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RestSharp

Public Class FirebaseRealtimeDatabase
	''' <summary>
	''' Returns Nothing when the stored value is JSON null. Otherwise DeserializeObject turns a JSON
	''' string into its unquoted text and an object or array into its JSON text.
	''' </summary>
	Public Shared Function Read(databaseUri As Uri, fieldName As String, serviceAccount As FirebaseServiceAccount) As String
		' Get service account
		Dim accessToken As FirebaseAccessToken = GetAccessToken(serviceAccount)

		' Setup client
		Dim client As New RestClient(databaseUri) With
		{
			.UserAgent = ApplicationSettings.UserAgent
		}

		SetupProxy(client)

		' Make request
		Dim request As New RestRequest(String.Format("{0}.json", fieldName), Method.[GET])

		' Add auth
		request.AddQueryParameter("access_token", accessToken.AccessToken)

		' Execute request
		Dim response As IRestResponse = client.Execute(request)
		' The check runs before deserializing, so an error body is reported through the exception
		' and is never returned as data.
		CheckResponse(response, "F178")

		Return JsonConvert.DeserializeObject(response.Content)?.ToString()
	End Function

	''' <summary>
	''' Sends a PUT, which replaces whatever is stored at the path. The data string is sent as the
	''' request body in JSON format.
	''' </summary>
	Public Shared Sub Write(databaseUri As Uri, fieldName As String, data As String, serviceAccount As FirebaseServiceAccount)
		' Get service account
		Dim accessToken As FirebaseAccessToken = GetAccessToken(serviceAccount)

		' Setup client
		Dim client As New RestClient(databaseUri) With
		{
			.UserAgent = ApplicationSettings.UserAgent
		}

		SetupProxy(client)

		' Make request
		Dim request As New RestRequest(String.Format("{0}.json", fieldName), Method.[PUT])

		' Add auth
		request.AddQueryParameter("access_token", accessToken.AccessToken)
		' Add formatting
		request.RequestFormat = DataFormat.Json
		' Add body
		request.AddBody(data)

		' Execute request
		Dim response As IRestResponse = client.Execute(request)
		CheckResponse(response, "215F")
	End Sub

	' Other auth options: "https://developers.google.com/identity/protocols/oauth2"
	Private Shared Function GetAccessToken(serviceAccount As FirebaseServiceAccount) As FirebaseAccessToken
		'  *** GET JWT ***

		' Prepare JWT first part:
		' * Header to json
		' * JSON Header to base64
		Dim jwtHeader As JObject = JObject.FromObject(New With {.alg = "RS256", .typ = "JWT"})

		' The assertion lives for 600 seconds. That is how long the signed JWT stays valid for the
		' exchange, and it is separate from the access token's own expires_in.
		Dim expireInSeconds As Integer = 10 * 60

		' Now
		Dim currentTime As DateTimeOffset = DateTimeOffset.UtcNow

		' Expiration Time
		Dim expirationTime As DateTimeOffset = currentTime.AddSeconds(expireInSeconds)

		' iss and sub are both the service account email. aud must be the same URL the assertion
		' is posted to below, and the two scopes are joined with a single space.
		Dim jwtBody As JObject = JObject.FromObject(New With {.iss = serviceAccount.Email, .[sub] = serviceAccount.Email, .scope = "https://www.googleapis.com/auth/userinfo.email" & " " & "https://www.googleapis.com/auth/firebase.database", .aud = ApplicationSettings.GoogleOAuthTokenUrl.ToString(), .exp = expirationTime.ToUnixTimeSeconds(), .iat = currentTime.ToUnixTimeSeconds()})

		' Base64Url, not plain Base64, because a JWT needs URL-safe characters without padding.
		Dim jwtHeader64 As String = Base64Url.Encode(Encoding.UTF8.GetBytes(jwtHeader.ToString()))

		Dim jwtBody64 As String = Base64Url.Encode(Encoding.UTF8.GetBytes(jwtBody.ToString()))

		' Now we need to sign the concatenated string of JSON Header Base64 and JSON Body64
		Dim jwtHeaderBody64 As String = jwtHeader64 & "." & jwtBody64
		Dim jwtHeaderBody64ByteArray() As Byte = Encoding.UTF8.GetBytes(jwtHeaderBody64)

		Dim rsa64 As String
		' PrivateKey must be Base64 of a DER PKCS#8 private key. PEM header lines or other text
		' make Convert.FromBase64String throw before the key is imported.
		Using key As CngKey = CngKey.Import(Convert.FromBase64String(serviceAccount.PrivateKey), CngKeyBlobFormat.Pkcs8PrivateBlob)
			Using rsa = New RSACng(key)
				' The signature covers the UTF-8 bytes of "header.body" and uses SHA-256 with
				' PKCS#1 v1.5 padding, which is what the "RS256" in the header declares.
				rsa64 = Base64Url.Encode(rsa.SignData(jwtHeaderBody64ByteArray, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1))
			End Using
		End Using
		' Create the final JWT
		Dim jwt As String = jwtHeaderBody64 & "." & rsa64

		' *** /GET JWT ***

		' Get OAuth 2.0 Access Token
		Dim client As New RestClient(ApplicationSettings.GoogleOAuthTokenUrl) With
		{
			.UserAgent = ApplicationSettings.UserAgent
		}

		SetupProxy(client)

		' The RestClient already points at the token URL, so the request needs no resource path.
		Dim request As New RestRequest(Method.[POST])
		request.AddHeader("Accept", "application/json")
		request.AddHeader("Content-Type", "application/x-www-form-urlencoded")
		' This grant type tells the token endpoint that the assertion parameter carries the signed
		' JWT.
		request.AddParameter("grant_type", "urn:ietf:params:oauth:grant-type:jwt-bearer", ParameterType.GetOrPost)
		request.AddParameter("assertion", jwt, ParameterType.GetOrPost)

		Dim response As IRestResponse = client.Execute(request)
		CheckResponse(response, "3205")

		Dim jsonObject As JObject = JObject.Parse(response.Content)
		Dim accessToken As String = GetValue(Of String)(jsonObject, "access_token", Nothing)
		' A missing expires_in gives 0, so the resulting token's ExpirationTime is the moment it
		' was created.
		Dim expirationInSeconds As Integer = GetValue(Of Integer)(jsonObject, "expires_in", 0)

		Return New FirebaseAccessToken(accessToken, expirationInSeconds)
	End Function

	''' <summary>
	''' A status code in optionalSuccessfulStatusCodes passes without any check. Otherwise a
	''' transport error (ErrorException) wins over the status code, and only a non-success status
	''' with no transport error throws the status-code variant.
	''' </summary>
	Private Shared Sub CheckResponse(response As IRestResponse, errorId As String, Optional optionalSuccessfulStatusCodes As HashSet(Of HttpStatusCode) = Nothing)
		If optionalSuccessfulStatusCodes Is Nothing OrElse Not optionalSuccessfulStatusCodes.Contains(response.StatusCode) Then
			If response.ErrorException IsNot Nothing Then
				Throw New FirebaseRealtimeDatabaseException(errorId, response.ErrorException, response.Content)
			ElseIf Not response.StatusCode.IsSuccessStatusCode() Then
				Throw New FirebaseRealtimeDatabaseException(errorId, response.StatusCode, response.Content)
			End If
		End If
	End Sub

	''' <summary>
	''' When the bypass setting is on, an empty WebProxy means requests connect directly. Otherwise
	''' the shared proxy configuration is used.
	''' </summary>
	Private Shared Sub SetupProxy(client As IRestClient)
		Dim bypassProxy As Boolean = ApplicationSettings.FirebaseRealtimeDatabaseProxyBypassEnabled

		If bypassProxy Then
			client.Proxy = New WebProxy()
		Else
			client.Proxy = ProxySettings.GetCurrentProxy()
		End If
	End Sub
End Class
