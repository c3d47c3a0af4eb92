' Wraps a line-queue HTTP service behind async methods that get or renew a bearer token before
' each call. Each public queue operation passes a lambda to ExecuteApi. ExecuteApi calls
' RefreshBearerToken and then runs the GET or DELETE helper with the current token. The token and
' its UTC expiry are mutable fields shared by every call on the instance. Each helper builds the
' URI from the root URL, sends a request that accepts JSON, throws on a non-success status and
' deserializes the body with Newtonsoft.Json.
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text

Public Class QueueApi
  ''' <summary>
  ''' Minutes added to the token expiry when RefreshBearerToken decides whether to try the refresh
  ''' endpoint instead of full authentication.
  ''' </summary>
  Private Const REFRESH_GUARD_TIME_MINUTES As Integer = 1

  Private ReadOnly m_hcClient As New HttpClient()
  Private ReadOnly m_strRootUrl As String
  Private ReadOnly m_strClientName As String
  Private ReadOnly m_strKey As String

  ''' <summary>
  ''' Holds Nothing until the first authentication, or after a 401 clears it; either case forces
  ''' RefreshBearerToken to authenticate with the client name and key.
  ''' </summary>
  Private m_strBearerToken As String
  Private m_dBearerTokenExpiryUtc As DateTime

  Public Sub New(strRootUrl As String, strClientName As String, strKey As String)
    m_strRootUrl = strRootUrl
    m_strClientName = strClientName
    m_strKey = strKey
  End Sub

  ''' <summary>
  ''' Uri resolution replaces the last path segment of a base that has no trailing separator, so a
  ''' root ending in "/svc" plus "api/test" would lose "svc". A slash is appended for that reason. A
  ''' root ending in a backslash is used as given.
  ''' </summary>
  Private Function GetUri(strEndpoint As String) As Uri
    If m_strRootUrl.EndsWith("/") OrElse m_strRootUrl.EndsWith("\") Then
      Return New Uri(New Uri(m_strRootUrl, UriKind.Absolute), strEndpoint)
    Else
      Return New Uri(New Uri(m_strRootUrl & "/", UriKind.Absolute), strEndpoint)
    End If
  End Function

  Public Async Function GetQueueAsync() As Task(Of QueueState)
    ' The lambda reads m_strBearerToken when it runs, not when it is created, so the retry in
    ' ExecuteApi sends the renewed token.
    Return Await ExecuteApi(Async Function() Await ExecuteGetAsync(Of QueueState)("api/queue/list", m_strBearerToken))
  End Function

  Public Async Function EnqueueAsync() As Task(Of Ticket)
    Return Await ExecuteApi(Async Function() Await ExecuteGetAsync(Of Ticket)("api/queue/enqueue", m_strBearerToken))
  End Function

  Public Async Function AcquireAsync() As Task(Of Ticket)
    Return Await ExecuteApi(Async Function() Await ExecuteGetAsync(Of Ticket)("api/queue/acquire", m_strBearerToken))
  End Function

  Public Async Function CurrentAsync() As Task(Of Ticket)
    Return Await ExecuteApi(Async Function() Await ExecuteGetAsync(Of Ticket)("api/queue/current", m_strBearerToken))
  End Function

  Public Async Function ReleaseAsync(strTicketNumber As String) As Task
    ' Object is the type argument only because ExecuteApi needs a result type; the deserialized
    ' body is discarded.
    Await ExecuteApi(Async Function() Await ExecuteDeleteAsync(Of Object)("api/queue/release/" & strTicketNumber, m_strBearerToken))
  End Function

  Public Async Function DeleteAsync(strTicketNumber As String) As Task(Of Ticket)
    Return Await ExecuteApi(Async Function() Await ExecuteDeleteAsync(Of Ticket)("api/queue/" & strTicketNumber, m_strBearerToken))
  End Function

  ''' <summary>
  ''' Runs fFunc at most twice: once after a token refresh and, if that attempt fails with a 401,
  ''' once more after a fresh authentication. Other HTTP errors, and any failure of the second
  ''' attempt, reach the caller.
  ''' </summary>
  Private Async Function ExecuteApi(Of T)(fFunc As Func(Of Task(Of T))) As Task(Of T)
    Await RefreshBearerToken()

    Dim tResponse As T
    Dim bUnauthorized As Boolean

    Try
      tResponse = Await fFunc()
    Catch ex As HttpRequestException
      ' EnsureSuccessStatusCode puts the numeric status in the exception message, so a 401
      ' response is recognised by its text.
      If ex.Message.Contains("401") Then
        bUnauthorized = True
      Else
        Throw
      End If
    End Try

    If bUnauthorized Then
      ' Clearing the token skips the refresh branch, so RefreshBearerToken goes straight to
      ' authentication with the client name and key.
      m_strBearerToken = Nothing
      Await RefreshBearerToken()
      tResponse = Await fFunc()
    End If

    Return tResponse
  End Function

  Private Async Function RefreshBearerToken() As Task
    ' Refresh is tried only when a token is held and its expiry plus the guard minute has not yet
    ' passed. With an expiry of 10:00 UTC, calls up to 10:01 use the refresh endpoint, and later
    ' calls authenticate afresh.
    If m_strBearerToken IsNot Nothing AndAlso m_dBearerTokenExpiryUtc + TimeSpan.FromMinutes(REFRESH_GUARD_TIME_MINUTES) >= DateTime.UtcNow Then
      Dim tRefreshRequest As New RefreshRequest()
      tRefreshRequest.BearerToken = m_strBearerToken
      Dim tRefreshResponse As RefreshResponse = Await ExecutePostAsync(Of RefreshResponse)("api/auth/refresh", Nothing, tRefreshRequest)

      ' An unsuccessful refresh falls through to full authentication instead of throwing.
      If tRefreshResponse.Success Then
        m_strBearerToken = tRefreshResponse.BearerToken
        m_dBearerTokenExpiryUtc = tRefreshResponse.BearerTokenExpiryUtc
        Return
      End If
    End If

    Dim tAuthRequest As New AuthRequest()
    tAuthRequest.ClientName = m_strClientName
    tAuthRequest.Key = m_strKey
    Dim tAuthResponse As AuthResponse = Await ExecutePostAsync(Of AuthResponse)("api/auth", Nothing, tAuthRequest)

    If tAuthResponse.Success Then
      m_strBearerToken = tAuthResponse.BearerToken
      m_dBearerTokenExpiryUtc = tAuthResponse.BearerTokenExpiryUtc
    Else
      ' A failed authentication surfaces the server's error message to the caller of any public
      ' method except TestConnectionAsync.
      Throw New ApplicationException(tAuthResponse.ErrorMessage)
    End If
  End Function

  Private Async Function ExecuteGetAsync(Of TResult)(strEndpoint As String, strAuthorization As String) As Task(Of TResult)
    Dim tRequest As New HttpRequestMessage(HttpMethod.Get, GetUri(strEndpoint))
    ' The auth calls pass Nothing here, so no Authorization header is sent before a token exists.
    If strAuthorization IsNot Nothing Then
      tRequest.Headers.Authorization = New AuthenticationHeaderValue("Bearer", strAuthorization)
    End If
    tRequest.Headers.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))

    Dim tResponse As HttpResponseMessage = Await m_hcClient.SendAsync(tRequest)
    tResponse.EnsureSuccessStatusCode()

    Dim strJsonResponse As String = Await tResponse.Content.ReadAsStringAsync()
    Return JsonConvert.DeserializeObject(Of TResult)(strJsonResponse)
  End Function

  Private Async Function ExecutePostAsync(Of TResult)(strEndpoint As String, strAuthorization As String, objEntity As Object) As Task(Of TResult)
    Dim strJsonRequest As String = JsonConvert.SerializeObject(objEntity)

    Dim tRequest As New HttpRequestMessage(HttpMethod.Post, GetUri(strEndpoint))
    If strAuthorization IsNot Nothing Then
      tRequest.Headers.Authorization = New AuthenticationHeaderValue("Bearer", strAuthorization)
    End If
    tRequest.Headers.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))
    tRequest.Content = New StringContent(strJsonRequest, Encoding.UTF8, "application/json")

    Dim tResponse As HttpResponseMessage = Await m_hcClient.SendAsync(tRequest)
    tResponse.EnsureSuccessStatusCode()

    Dim strJsonResponse As String = Await tResponse.Content.ReadAsStringAsync()
    Return JsonConvert.DeserializeObject(Of TResult)(strJsonResponse)
  End Function

  Private Async Function ExecuteDeleteAsync(Of TResult)(strEndpoint As String, strAuthorization As String) As Task(Of TResult)
    Dim tRequest As New HttpRequestMessage(HttpMethod.Delete, GetUri(strEndpoint))
    If strAuthorization IsNot Nothing Then
      tRequest.Headers.Authorization = New AuthenticationHeaderValue("Bearer", strAuthorization)
    End If
    tRequest.Headers.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))

    Dim tResponse As HttpResponseMessage = Await m_hcClient.SendAsync(tRequest)
    tResponse.EnsureSuccessStatusCode()

    Dim strJsonResponse As String = Await tResponse.Content.ReadAsStringAsync()
    Return JsonConvert.DeserializeObject(Of TResult)(strJsonResponse)
  End Function

  Public Async Function RefreshAuth() As Task
    Await RefreshBearerToken()
  End Function

  Public Async Function TestConnectionAsync() As Task(Of Boolean)
    ' Calls the endpoint directly without a token, so it works before any authentication and is
    ' never retried on a 401.
    Return Await ExecuteGetAsync(Of Boolean)("api/test", Nothing)
  End Function
End Class
