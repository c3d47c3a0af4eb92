' Stand-in for the queue web service that QueueApi talks to, which is not part of this repository:
' a console program on HttpListener that keeps its tickets and tokens in memory.
' Usage: mono QueueServer.exe URL-PREFIX CLIENT-KEY [TOKEN-LIFETIME-SECONDS]
Imports System.IO
Imports System.Net
Imports LineQueueTicketing.API
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module QueueServer

    Private m_strKey As String
    Private m_tsTokenLifetime As TimeSpan = TimeSpan.FromHours(1)
    Private ReadOnly m_dicTokenClients As New Dictionary(Of String, String)
    Private ReadOnly m_dicTokenExpiries As New Dictionary(Of String, DateTime)
    Private ReadOnly m_lstInQueue As New List(Of Ticket)
    Private ReadOnly m_lstNowServing As New List(Of Ticket)
    Private m_intLastTicketNumber As Integer

    Public Sub Main(strArgs() As String)
        m_strKey = strArgs(1)
        If strArgs.Length > 2 Then m_tsTokenLifetime = TimeSpan.FromSeconds(Double.Parse(strArgs(2)))

        Dim hlListener As New HttpListener()
        hlListener.Prefixes.Add(strArgs(0))
        hlListener.Start()
        Dim strRootPath As String = New Uri(strArgs(0)).AbsolutePath
        Console.WriteLine("Listening on " & strArgs(0))

        Do
            Dim hlcContext As HttpListenerContext = hlListener.GetContext()
            Dim strPath As String = hlcContext.Request.Url.AbsolutePath.Substring(strRootPath.Length)
            Dim intStatus As Integer = 200
            Dim objResult As Object
            Try
                objResult = Handle(hlcContext.Request, strPath, intStatus)
            Catch ex As Exception
                intStatus = 400
                objResult = ex.Message
            End Try
            Console.WriteLine("{0} {1} {2}", hlcContext.Request.HttpMethod, strPath, intStatus)

            hlcContext.Response.StatusCode = intStatus
            hlcContext.Response.ContentType = "application/json"
            Using swWriter As New StreamWriter(hlcContext.Response.OutputStream)
                swWriter.Write(JsonConvert.SerializeObject(objResult))
            End Using
        Loop
    End Sub

    Private Function Handle(hlrRequest As HttpListenerRequest, strPath As String, ByRef intStatus As Integer) As Object
        Dim strRoute As String = hlrRequest.HttpMethod & " " & strPath

        If strRoute = "GET api/test" Then Return True

        If strRoute = "POST api/auth" Then
            Dim joAuth As JObject = ReadBody(hlrRequest)
            If CStr(joAuth("Key")) <> m_strKey Then
                Return New With {.Success = False, .ErrorMessage = "The client key is not valid."}
            End If
            Return IssueToken(CStr(joAuth("ClientName")))
        End If

        If strRoute = "POST api/auth/refresh" Then
            Dim strToken As String = CStr(ReadBody(hlrRequest)("BearerToken"))
            Dim strClient As String = GetTokenClient(strToken)
            If strClient Is Nothing Then Return New With {.Success = False}
            m_dicTokenClients.Remove(strToken)
            m_dicTokenExpiries.Remove(strToken)
            Return IssueToken(strClient)
        End If

        If Not strPath.StartsWith("api/queue/") Then
            intStatus = 404
            Return Nothing
        End If

        Dim strAuthorization As String = If(hlrRequest.Headers("Authorization"), "")
        Dim strClientName As String = Nothing
        If strAuthorization.StartsWith("Bearer ") Then strClientName = GetTokenClient(strAuthorization.Substring(7))
        If strClientName Is Nothing Then
            intStatus = 401
            Return Nothing
        End If

        Select Case strRoute
            Case "GET api/queue/enqueue"
                m_intLastTicketNumber += 1
                Dim tTicket As New Ticket With {.ID = Guid.NewGuid(), .TicketNumber = m_intLastTicketNumber.ToString(), .Status = QueueRecordStatus.InQueue, .CreatedBy = strClientName, .CreatedUTC = DateTime.UtcNow}
                m_lstInQueue.Add(tTicket)
                Return tTicket
            Case "GET api/queue/acquire"
                If m_lstInQueue.Count = 0 Then Return Nothing
                Dim tTicket As Ticket = m_lstInQueue(0)
                m_lstInQueue.RemoveAt(0)
                tTicket.Status = QueueRecordStatus.Acquired
                tTicket.AcquiredBy = strClientName
                tTicket.AcquiredUTC = DateTime.UtcNow
                m_lstNowServing.Add(tTicket)
                Return tTicket
            Case "GET api/queue/current"
                Return m_lstNowServing.FirstOrDefault(Function(t) t.AcquiredBy = strClientName)
            Case "GET api/queue/list"
                Return New QueueState With {.NowServing = m_lstNowServing.ToArray(), .InQueue = m_lstInQueue.ToArray()}
        End Select

        If hlrRequest.HttpMethod = "DELETE" Then
            ' api/queue/release/{number} takes an acquired ticket; api/queue/{number} a ticket of either list.
            Dim blnRelease As Boolean = strPath.StartsWith("api/queue/release/")
            Dim strNumber As String = strPath.Substring(If(blnRelease, "api/queue/release/", "api/queue/").Length)
            For Each lstTickets As List(Of Ticket) In If(blnRelease, {m_lstNowServing}, {m_lstInQueue, m_lstNowServing})
                Dim tTicket As Ticket = lstTickets.FirstOrDefault(Function(t) t.TicketNumber = strNumber)
                If tTicket IsNot Nothing Then
                    lstTickets.Remove(tTicket)
                    Return tTicket
                End If
            Next
        End If

        intStatus = 404
        Return Nothing
    End Function

    Private Function ReadBody(hlrRequest As HttpListenerRequest) As JObject
        Using srReader As New StreamReader(hlrRequest.InputStream)
            Return JObject.Parse(srReader.ReadToEnd())
        End Using
    End Function

    Private Function IssueToken(strClientName As String) As Object
        Dim strToken As String = Guid.NewGuid().ToString("N")
        m_dicTokenClients(strToken) = strClientName
        m_dicTokenExpiries(strToken) = DateTime.UtcNow + m_tsTokenLifetime
        Return New With {.Success = True, .BearerToken = strToken, .BearerTokenExpiryUtc = m_dicTokenExpiries(strToken)}
    End Function

    ''' <summary>
    ''' The client a token was issued to, or Nothing when it is unknown or has expired.
    ''' </summary>
    Private Function GetTokenClient(strToken As String) As String
        If strToken Is Nothing OrElse Not m_dicTokenClients.ContainsKey(strToken) Then Return Nothing
        If m_dicTokenExpiries(strToken) <= DateTime.UtcNow Then Return Nothing
        Return m_dicTokenClients(strToken)
    End Function
End Module
