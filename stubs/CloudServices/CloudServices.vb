' Stand-in for the CloudServices sign-in service: it keeps the signed-in user and talks to no server.
Public Class CloudServices
    Public Shared Property CurrentUser As CloudUser
End Class

Public Class CloudUser
    Public Sub New(url As String, userName As String, password As String)
        Me.URL = url
        Me.UserName = userName
        Me.Password = password
    End Sub

    Public ReadOnly Property URL As String
    Public ReadOnly Property UserName As String
    Public ReadOnly Property Password As String
End Class
