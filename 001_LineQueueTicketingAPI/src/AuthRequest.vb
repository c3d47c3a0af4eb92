''' <summary>
''' Carries a client name and key as two settable string properties.
''' </summary>
Friend Class AuthRequest

    Public Property ClientName() As String
    Public Property Key() As String
End Class
