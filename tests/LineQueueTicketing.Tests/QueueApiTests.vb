Imports System.Net.Http
Imports LineQueueTicketing.API

''' <summary>
''' xUnit builds a new instance for each test and disposes it after, so every test gets its own
''' server process and ticket numbers start at 1.
''' </summary>
Public Class QueueApiTests
    Implements IDisposable

    Private ReadOnly m_qspServer As New QueueServerProcess()
    ''' <summary>
    ''' Initializers run in declaration order, so the server and its Url exist before this client is
    ''' built; swapping the two lines would give a null reference.
    ''' </summary>
    Private ReadOnly m_qaApi As New QueueApi(m_qspServer.Url, "desk1", QueueServerProcess.KEY)

    Public Sub Dispose() Implements IDisposable.Dispose
        m_qspServer.Dispose()
    End Sub

    <Fact>
    Public Async Function EnqueueThenListShowsTheWaitingTickets() As Task
        Dim tTicket As Ticket = Await m_qaApi.EnqueueAsync()
        Await m_qaApi.EnqueueAsync()

        Assert.Equal(QueueRecordStatus.InQueue, tTicket.Status)
        Assert.Equal("desk1", tTicket.CreatedBy)
        Dim qsState As QueueState = Await m_qaApi.GetQueueAsync()
        Assert.Equal({"1", "2"}, qsState.InQueue.Select(Function(t) t.TicketNumber))
        Assert.Empty(qsState.NowServing)
    End Function

    <Fact>
    Public Async Function AcquireThenCurrentThenRelease() As Task
        Await m_qaApi.EnqueueAsync()
        ' desk1 has acquired nothing yet, so Current gives Nothing.
        Assert.Null(Await m_qaApi.CurrentAsync())

        Dim tAcquired As Ticket = Await m_qaApi.AcquireAsync()
        Assert.Equal(QueueRecordStatus.Acquired, tAcquired.Status)
        Assert.Equal("desk1", tAcquired.AcquiredBy)
        Assert.Equal("1", (Await m_qaApi.CurrentAsync()).TicketNumber)
        ' The only ticket is already acquired, so the second acquire finds an empty queue and
        ' gives Nothing rather than throwing.
        Assert.Null(Await m_qaApi.AcquireAsync())

        Await m_qaApi.ReleaseAsync("1")
        Assert.Null(Await m_qaApi.CurrentAsync())
        Assert.Empty((Await m_qaApi.GetQueueAsync()).NowServing)
    End Function

    <Fact>
    Public Async Function DeleteTakesATicketFromEitherList() As Task
        Await m_qaApi.EnqueueAsync()
        Await m_qaApi.EnqueueAsync()
        Await m_qaApi.AcquireAsync()

        ' Ticket 1 was acquired, so 2 comes from the waiting list and 1 from now serving; deleting
        ' 1 again finds it in neither list, and the 404 arrives as an HttpRequestException whose
        ' message holds the status code.
        Assert.Equal(QueueRecordStatus.InQueue, (Await m_qaApi.DeleteAsync("2")).Status)
        Assert.Equal(QueueRecordStatus.Acquired, (Await m_qaApi.DeleteAsync("1")).Status)
        Dim ex As HttpRequestException = Await Assert.ThrowsAsync(Of HttpRequestException)(Function() m_qaApi.DeleteAsync("1"))
        Assert.Contains("404", ex.Message)
        Dim qsState As QueueState = Await m_qaApi.GetQueueAsync()
        Assert.Empty(qsState.InQueue)
        Assert.Empty(qsState.NowServing)
    End Function

    <Fact>
    Public Async Function TestConnectionDoesNotSignIn() As Task
        Assert.True(Await m_qaApi.TestConnectionAsync())
        ' A single logged line, with no POST api/auth before it, shows the test call is made
        ' without a token.
        Assert.Equal({"GET api/test 200"}, m_qspServer.Requests(1))
    End Function

    <Fact>
    Public Async Function AValidTokenIsRefreshed() As Task
        Await m_qaApi.GetQueueAsync()
        Await m_qaApi.GetQueueAsync()

        ' The first list call signs in; the second refreshes the still valid token before its
        ' request, four logged lines in all.
        Assert.Equal({"POST api/auth 200", "GET api/queue/list 200", "POST api/auth/refresh 200", "GET api/queue/list 200"}, m_qspServer.Requests(4))
    End Function

    <Fact>
    Public Async Function AFailedRefreshSignsInAgain() As Task
        ' A one-second token lifetime; the 1500 ms delay lets the token expire, so the refresh
        ' answers Success False and the client signs in again before the second enqueue.
        Using qspServer As New QueueServerProcess("1")
            Dim qaApi As New QueueApi(qspServer.Url, "desk1", QueueServerProcess.KEY)
            Await qaApi.EnqueueAsync()
            Await Task.Delay(1500)

            Assert.Equal("2", (Await qaApi.EnqueueAsync()).TicketNumber)
            Assert.Equal({"POST api/auth 200", "GET api/queue/enqueue 200", "POST api/auth/refresh 200", "POST api/auth 200", "GET api/queue/enqueue 200"}, qspServer.Requests(5))
        End Using
    End Function

    <Fact>
    Public Async Function A401SignsInAndRetriesOnce() As Task
        ' A lifetime of 0 makes each token expire when issued, so every queue call gets 401.
        Using qspServer As New QueueServerProcess("0")
            Dim qaApi As New QueueApi(qspServer.Url, "desk1", QueueServerProcess.KEY)

            Dim ex As HttpRequestException = Await Assert.ThrowsAsync(Of HttpRequestException)(Function() qaApi.EnqueueAsync())
            Assert.Contains("401", ex.Message)
            ' Asking for five lines makes Requests wait its full 5 seconds and return the four
            ' that came, showing the client retries once and makes no third attempt.
            Assert.Equal({"POST api/auth 200", "GET api/queue/enqueue 401", "POST api/auth 200", "GET api/queue/enqueue 401"}, qspServer.Requests(5))
        End Using
    End Function

    <Fact>
    Public Async Function AWrongKeyThrowsTheServicesMessage() As Task
        ' With the wrong key the sign-in answer carries Success False, and the service's
        ' ErrorMessage becomes the ApplicationException message.
        Dim qaApi As New QueueApi(m_qspServer.Url, "desk1", "wrongkey")

        Dim ex As ApplicationException = Await Assert.ThrowsAsync(Of ApplicationException)(Function() qaApi.GetQueueAsync())
        Assert.Equal("The client key is not valid.", ex.Message)
    End Function
End Class
