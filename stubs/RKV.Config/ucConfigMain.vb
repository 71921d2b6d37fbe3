' Stand-in for the RKV.Config configuration control: it shows which DB Functions.DBPath names
' and asks the host to reload, as the real control does after it has changed a configuration.
Public Class ucConfigMain
    Inherits UserControl

    Public Event Reload(gewerkId As String, configID As Integer)

    Private ReadOnly lDB As New Label With {.AutoSize = True, .Text = Functions.DBPath}
    Private WithEvents bReload As New Button With {.AutoSize = True, .Top = 24, .Text = "Neu laden"}

    Public Sub New()
        Controls.Add(lDB)
        Controls.Add(bReload)
        AddHandler Functions.DBPathChanged, AddressOf ShowDB
    End Sub

    Private Sub ShowDB()
        lDB.Text = Functions.DBPath
    End Sub

    Private Sub bReload_Click(sender As Object, e As EventArgs) Handles bReload.Click
        RaiseEvent Reload("", 0)
    End Sub
End Class
