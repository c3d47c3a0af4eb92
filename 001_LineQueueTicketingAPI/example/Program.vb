' Runs one QueueApi call and prints its result.
' Usage: mono QueueApiExample.exe URL CLIENT-NAME KEY test|enqueue|list|current|acquire|release N|delete N
Imports LineQueueTicketing.API
Imports Newtonsoft.Json

Module Program

    Public Function Main(strArgs() As String) As Integer
        ' Each call is blocked on with .Result or .Wait(), so a failed task surfaces as an
        ' AggregateException, which the Catch below unwraps to its inner exception.
        Dim qaApi As New QueueApi(strArgs(0), strArgs(1), strArgs(2))
        Try
            Dim objResult As Object = Nothing
            Select Case strArgs(3)
                Case "test" : objResult = qaApi.TestConnectionAsync().Result
                Case "enqueue" : objResult = qaApi.EnqueueAsync().Result
                Case "list" : objResult = qaApi.GetQueueAsync().Result
                Case "current" : objResult = qaApi.CurrentAsync().Result
                Case "acquire" : objResult = qaApi.AcquireAsync().Result
                ' The value of ReleaseAsync is not used; a confirmation text naming the ticket is
                ' printed in its place.
                Case "release" : qaApi.ReleaseAsync(strArgs(4)).Wait() : objResult = "released " & strArgs(4)
                Case "delete" : objResult = qaApi.DeleteAsync(strArgs(4)).Result
            End Select
            ' A command matching no Case leaves objResult Nothing, which Json.NET writes as null.
            Console.WriteLine(JsonConvert.SerializeObject(objResult, Formatting.Indented))
            Return 0
        Catch ex As AggregateException
            ' Exit code 1 with the inner exception's type and message on standard error;
            ' exceptions of other types are not caught here.
            Console.Error.WriteLine(ex.InnerException.GetType().Name & ": " & ex.InnerException.Message)
            Return 1
        End Try
    End Function
End Module
