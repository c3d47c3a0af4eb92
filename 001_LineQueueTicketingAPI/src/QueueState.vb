''' <summary>
''' Holds two Ticket arrays, exposed as the NowServing and InQueue properties.
''' </summary>
Public Class QueueState

    Public Property NowServing() As Ticket()
    Public Property InQueue() As Ticket()

End Class
