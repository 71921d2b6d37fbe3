' Stand-in for the CloudServices login dialog: asks for the cloud URL, the user name and the password.
Public Class FLoginDialog
    Inherits Form

    Private ReadOnly tbUrl As New TextBox With {.Location = New Point(90, 12), .Width = 220}
    Private ReadOnly tbUser As New TextBox With {.Location = New Point(90, 40), .Width = 220}
    Private ReadOnly tbPass As New TextBox With {.Location = New Point(90, 68), .Width = 220, .UseSystemPasswordChar = True}

    Public Sub New()
        Dim bOK As New Button With {.Location = New Point(154, 100), .Text = "OK", .DialogResult = DialogResult.OK}
        Dim bCancel As New Button With {.Location = New Point(235, 100), .Text = "Abbrechen", .DialogResult = DialogResult.Cancel}

        Text = "Cloud Login"
        ClientSize = New Size(322, 135)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = bOK
        CancelButton = bCancel
        Controls.AddRange({tbUrl, tbUser, tbPass, bOK, bCancel,
            New Label With {.Location = New Point(12, 15), .AutoSize = True, .Text = "Cloud URL:"},
            New Label With {.Location = New Point(12, 43), .AutoSize = True, .Text = "Benutzer:"},
            New Label With {.Location = New Point(12, 71), .AutoSize = True, .Text = "Passwort:"}})
    End Sub

    Public Property CloudUrl As String
        Get
            Return tbUrl.Text
        End Get
        Set(value As String)
            tbUrl.Text = value
        End Set
    End Property

    Public Property Username As String
        Get
            Return tbUser.Text
        End Get
        Set(value As String)
            tbUser.Text = value
        End Set
    End Property

    Public Property Passwort As String
        Get
            Return tbPass.Text
        End Get
        Set(value As String)
            tbPass.Text = value
        End Set
    End Property

    ''' <summary>Shows the dialog modally; True when the user confirms with OK.</summary>
    Public Shadows Function ShowDialog() As Boolean
        Return MyBase.ShowDialog() = DialogResult.OK
    End Function
End Class
