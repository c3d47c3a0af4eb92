''' <summary>
''' Friend, so authentication answers are read only inside this assembly.
''' </summary>
Friend Class AuthResponse

    Public Property Success() As Boolean
    Public Property BearerToken() As String
    Public Property BearerTokenExpiryUtc() As DateTime
    Public Property ErrorMessage() As String
End Class
