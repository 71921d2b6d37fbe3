Imports RKV.Config
Imports System.IO
Imports CloudServices
Imports System.Security.Cryptography
Imports System.Security


''' <summary>
''' Main window: it finds the ConfigDB folder under an RKV directory, lists the database files in
''' that folder in cbDBs, and passes the chosen file's path to RKV.Config.Functions so that
''' UcConfigMain1 can show it. It also restores and stores the cloud login.
''' </summary>
Public Class FMain
    ''' <summary>
    ''' Both constants are appended directly to the RKV path, so each one starts with a backslash.
    ''' </summary>
    Private Const m_ConfigDB As String = "\ConfigDB"
    Private Const m_IMG As String = "\img"


    Private Sub FMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ttInfo.SetToolTip(bBrowse, "RKV- Ordner auswählen")
        ttInfo.SetToolTip(bExplorer, "RKV- Ordner öffnen")
        ttInfo.SetToolTip(bReloadAll, "Aktualisieren")
        ttInfo.SetToolTip(btCloudLogin, "Anmelden in die Cloud")
        ' When the config control raises Reload, the form re-selects the current database.
        AddHandler UcConfigMain1.Reload, AddressOf Reload
        ' With FirstTime set, the saved path is used without a dialog as long as its ConfigDB
        ' folder exists.
        Call GetDBs(True)

        ' The saved login is restored only when both the user and the password settings are
        ' non-empty. The user name also keys the fallback cipher.
        If My.Settings.CloudUSER <> "" AndAlso My.Settings.CloudPASSWORD <> "" Then
            Dim cipher As New CloudServices.Crypto.Simple3Des(My.Settings.CloudUSER)

            CloudServices.CloudServices.CurrentUser = New CloudServices.CloudUser(
                                My.Settings.CloudURL, My.Settings.CloudUSER,
                                DecryptPassword(cipher, My.Settings.CloudPASSWORD))
        End If
    End Sub

    ''' <summary>
    ''' The arguments are ignored. Setting the index to -1 and back fires SelectedIndexChanged
    ''' twice, so LastDB is briefly -1, then DBPath is set again and the control is shown again.
    ''' </summary>
    Private Sub Reload(gewerkId As String, configID As Integer)
        Dim _selected As Integer = cbDBs.SelectedIndex

        cbDBs.SelectedIndex = -1
        cbDBs.SelectedIndex = _selected
    End Sub

    ''' <summary>
    ''' Without FirstTime, or when the ConfigDB folder is missing, a folder dialog opens. Cancelling
    ''' it, or picking a folder without ConfigDB, leaves the list as it was.
    ''' </summary>
    Private Sub GetDBs(FirstTime As Boolean)
        Dim m_Browsedlg As FolderBrowserDialog = New FolderBrowserDialog
        Dim m_Path As String = tbRKVPath.Text
        Dim m_DBDir As DirectoryInfo
        Dim m_DBFiles() As FileInfo

        m_Browsedlg.Description = "Geben Sie Ihren ""RKV"" Ordner an."
        m_Browsedlg.ShowNewFolderButton = False

        If System.IO.Directory.Exists(m_Path) Then
            m_Browsedlg.SelectedPath = m_Path
        End If

        If System.IO.Directory.Exists(m_Path & m_ConfigDB) AndAlso _
            FirstTime = True Then
            RKV.Config.Functions.DBFolder = m_Path & m_ConfigDB
        Else
            If m_Browsedlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The list is cleared only after OK, so cancelling keeps the old entries.
                cbDBs.Items.Clear()
                tbRKVPath.Text = m_Browsedlg.SelectedPath
                ' The chosen folder is normalised. For example, C:\X containing MelvaLin becomes
                ' C:\X\MelvaLin\RKV, and C:\X\RKV\ConfigDB becomes C:\X\RKV.
                If System.IO.Directory.Exists(tbRKVPath.Text & "\MelvaLin") Then
                    tbRKVPath.Text &= "\MelvaLin"
                End If
                If tbRKVPath.Text.Substring(tbRKVPath.Text.LastIndexOf("\") + 1) = "MelvaLin" Then
                    tbRKVPath.Text &= "\RKV"
                End If
                If tbRKVPath.Text.Substring(tbRKVPath.Text.LastIndexOf("\") + 1) = "ConfigDB" Then
                    tbRKVPath.Text = tbRKVPath.Text.Remove(tbRKVPath.Text.LastIndexOf("\"))
                End If
                If System.IO.Directory.Exists(tbRKVPath.Text & m_ConfigDB) Then
                    RKV.Config.Functions.DBFolder = tbRKVPath.Text & m_ConfigDB
                    My.Settings.DBPath = tbRKVPath.Text
                    ' A new folder starts with no selection. At the end, -1 passes the index
                    ' check, and SelectedIndex becomes -1.
                    My.Settings.LastDB = -1
                    UcConfigMain1.Visible = False
                Else
                    MsgBox("Es wurde kein Ordner ""ConfigDB"" gefunden!", _
                        vbExclamation, "Fehler...")
                    UcConfigMain1.Visible = False
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        ' ImgPath is set on both paths, including the FirstTime path, which never touches the text
        ' box.
        RKV.Config.Functions.ImgPath = tbRKVPath.Text & m_IMG
        m_DBDir = New DirectoryInfo(RKV.Config.Functions.DBFolder)
        m_DBFiles = m_DBDir.GetFiles("*.*")

        For Each filX As FileInfo In m_DBFiles
            ' The extension is lowered so .MDB also matches. All other files are skipped.
            If filX.Extension.ToLower = ".mdb" Or filX.Extension.ToLower = ".sqldef" Then
                cbDBs.Items.Add(filX.Name)
            End If
        Next

        ' A stored index past the end of a shorter list is not applied. Setting the index fires
        ' SelectedIndexChanged, which loads that database.
        If My.Settings.LastDB <= cbDBs.Items.Count - 1 Then
            cbDBs.SelectedIndex = My.Settings.LastDB
        End If
    End Sub

    Private Sub cbDBs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDBs.SelectedIndexChanged
        ' -1 is stored too, so a cleared selection is remembered.
        My.Settings.LastDB = Me.cbDBs.SelectedIndex
        If Me.cbDBs.SelectedIndex > -1 Then
            ' For example, with DBFolder C:\RKV\ConfigDB and item a.mdb, the result is
            ' C:\RKV\ConfigDB\a.mdb.
            RKV.Config.Functions.DBPath = RKV.Config.Functions.DBFolder & _
                                                "\" & Me.cbDBs.Items(Me.cbDBs.SelectedIndex)
            Me.UcConfigMain1.Visible = True
        End If
    End Sub

    Private Sub bBrowse_Click(sender As Object, e As EventArgs) Handles bBrowse.Click
        Call GetDBs(False)
    End Sub

    Private Sub bExplorer_Click(sender As Object, e As EventArgs) Handles bExplorer.Click
        Try
            ' The path is quoted so folders with spaces open correctly.
            Shell("explorer """ & tbRKVPath.Text & """", AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox("Fehler beim öffnen des Ordners """ & tbRKVPath.Text _
                    & """." & vbNewLine & ex.ToString)
        End Try
    End Sub

    Private Sub bReloadAll_Click(sender As Object, e As EventArgs) Handles bReloadAll.Click
        ' The selection is restored by file name, not by index, so the same file stays selected
        ' even if its position in the list changes.
        Dim actDB As String = Me.cbDBs.SelectedItem
        Me.cbDBs.Items.Clear()

        ' This reloads without a dialog while the ConfigDB folder exists; otherwise the folder
        ' dialog opens.
        Call GetDBs(True)

        Me.cbDBs.SelectedItem = actDB
    End Sub

    Private Sub FMain_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.Refresh()
    End Sub

    Private Sub UcConfigMain1_Load(sender As Object, e As EventArgs)

    End Sub

    Private Sub btCloudLogin_Click(sender As Object, e As EventArgs) Handles btCloudLogin.Click
        Try
            Dim cipher As CloudServices.Crypto.Simple3Des
            Dim dialog As New CloudServices.FLoginDialog

            ' The dialog is prefilled from the settings only when a user is already logged in.
            If CloudServices.CloudServices.CurrentUser IsNot Nothing And My.Settings.CloudUSER IsNot "" Then
                dialog.CloudUrl = My.Settings.CloudURL
                dialog.Username = My.Settings.CloudUSER

                Try
                    cipher = New CloudServices.Crypto.Simple3Des(dialog.Username)
                    dialog.Passwort = DecryptPassword(cipher, My.Settings.CloudPASSWORD)
                Catch ex As CryptographicException
                    MsgBox(ex.Message)
                End Try
            End If

            If dialog.ShowDialog = True Then
                CloudServices.CloudServices.CurrentUser = New CloudServices.CloudUser(dialog.CloudUrl, dialog.Username, dialog.Passwort)

                My.Settings.CloudURL = CloudServices.CloudServices.CurrentUser.URL
                My.Settings.CloudUSER = CloudServices.CloudServices.CurrentUser.UserName
                ' The password is stored with DPAPI in CurrentUser scope and Base64-encoded to fit
                ' a string setting, so only the same Windows account can read it back through
                ' DecryptPassword.
                My.Settings.CloudPASSWORD = Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes(
                                CloudServices.CloudServices.CurrentUser.Password), Nothing, DataProtectionScope.CurrentUser))
                My.Settings.Save()

            End If
        Catch ex As Exception
            MsgBox("Es ist ein Fehler bei der Anmeldung aufgetreten!" & vbNewLine & ex.Message, _
                   MsgBoxStyle.Exclamation,
                   "Cloud Login...")
        End Try

    End Sub

    ''' <summary>Decrypts the saved cloud password, which is bound to this Windows account; one that
    ''' was saved with the user name's cipher before is still read with that cipher.</summary>
    Private Function DecryptPassword(cipher As CloudServices.Crypto.Simple3Des, password As String) As String
        Try
            ' DPAPI is tried first. Only a CryptographicException leads to the user-name cipher.
            Return Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(password), Nothing, DataProtectionScope.CurrentUser))
        Catch ex As CryptographicException
            Return cipher.DecryptData(password)
        End Try
    End Function
End Class
