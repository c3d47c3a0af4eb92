''' <summary>
''' Friend, so refresh answers are read only inside this assembly.
''' </summary>
Friend Class RefreshResponse
    Public Property Success As Boolean
    Public Property BearerToken As String
    Public Property BearerTokenExpiryUtc As DateTime
End Class
