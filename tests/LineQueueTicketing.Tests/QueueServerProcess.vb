Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Starts the stand-in queue service (stubs/QueueServer) on a free localhost port and keeps the
''' requests it logs.
''' </summary>
Friend Class QueueServerProcess
    Implements IDisposable

    Public Const KEY As String = "testkey"

    Public ReadOnly Url As String
    Private ReadOnly m_pProcess As Process
    Private ReadOnly m_lstRequests As New List(Of String)

    ''' <summary>
    ''' Defaults to 3600 seconds; tests pass 1 or 0 to make tokens expire.
    ''' </summary>
    Public Sub New(Optional strTokenLifetimeSeconds As String = "3600")
        ' Port 0 lets the system pick a free loopback port; the listener is stopped at once so the
        ' server process can bind that port.
        Dim tlPort As New TcpListener(IPAddress.Loopback, 0)
        tlPort.Start()
        Url = "http://localhost:" & CType(tlPort.LocalEndpoint, IPEndPoint).Port & "/queue/"
        tlPort.Stop()

        ' Runs QueueServer.exe from the test output folder under mono, with URL, key and token
        ' lifetime as its three arguments.
        Dim psiStart As New ProcessStartInfo("mono", String.Join(" ", {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QueueServer.exe"), Url, KEY, strTokenLifetimeSeconds})) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        m_pProcess = Process.Start(psiStart)
        Dim mreListening As New ManualResetEventSlim()
        AddHandler m_pProcess.OutputDataReceived,
            Sub(sender, e)
                If e.Data Is Nothing Then Return
                ' The server's first line, Listening on ..., marks it ready; every later line is
                ' one request log entry, kept under a lock because this handler runs on a thread
                ' other than the test's.
                If e.Data.StartsWith("Listening") Then mreListening.Set() Else SyncLock m_lstRequests : m_lstRequests.Add(e.Data) : End SyncLock
            End Sub
        m_pProcess.BeginOutputReadLine()
        ' Waits up to 20 seconds; a timeout fails the test while the object is still being
        ' constructed.
        Assert.True(mreListening.Wait(20000), "the queue service did not start")
    End Sub

    ''' <summary>
    ''' The requests logged so far ("METHOD path status"), once there are at least intCount of them.
    ''' </summary>
    Public Function Requests(intCount As Integer) As String()
        ' Polls every 20 ms; after 5 seconds it returns whatever has been logged, possibly fewer
        ' than intCount, so a test can ask for more lines than it expects to show that no more
        ' came.
        Dim swWait As Stopwatch = Stopwatch.StartNew()
        Do
            SyncLock m_lstRequests
                If m_lstRequests.Count >= intCount OrElse swWait.ElapsedMilliseconds > 5000 Then Return m_lstRequests.ToArray()
            End SyncLock
            Thread.Sleep(20)
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kills the process only if it is still running; WaitForExit makes Dispose return only
        ' after the process has ended.
        If Not m_pProcess.HasExited Then m_pProcess.Kill()
        m_pProcess.WaitForExit()
    End Sub
End Class
