''' <summary>
''' Wraps one settable string property, BearerToken, and has no other members.
''' </summary>
Friend Class RefreshRequest
    Public Property BearerToken As String
End Class
