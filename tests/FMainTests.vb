' Each job of the main window, run through FMain as the program shows it; modal dialogs are
' answered from a timer, as a user would.
Public Class FMainTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random temporary root, and Dispose deletes it with
    ''' everything below it.
    ''' </summary>
    Private ReadOnly m_Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_RKV As String = m_Root & "\MelvaLin\RKV"
    ''' <summary>
    ''' Holds the dialogs of the latest Answer call in the order they were answered.
    ''' </summary>
    Private ReadOnly m_Answered As New List(Of Form)
    ''' <summary>
    ''' The program's default settings object, so what a test writes here is what FMain reads when
    ''' it starts.
    ''' </summary>
    Private ReadOnly Settings As RKVConfigurator.My.MySettings = RKVConfigurator.My.MySettings.Default
    Private m_Form As FMain

    Shared Sub New()
        ' The tests keep their user settings apart from the user's own.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "settings"))
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts with a ConfigDB of three
    ''' empty files. The Start test expects only the .mdb and .sqldef files to be listed, sorted by
    ''' name, so notes.txt is the one left out.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_RKV & "\ConfigDB")
        For Each name As String In {"b.sqldef", "a.mdb", "notes.txt"}
            File.WriteAllText(m_RKV & "\ConfigDB\" & name, "")
        Next
        Settings.DBPath = m_RKV
        ' -1 is neither of the list's indexes 0 and 1; tests that need a saved selection set
        ' LastDB before calling Start.
        Settings.LastDB = -1
        Settings.CloudURL = ""
        Settings.CloudUSER = ""
        Settings.CloudPASSWORD = ""
        ' CurrentUser is shared, so it is reset here; otherwise a user signed in by one test would
        ' still be there in the next.
        Global.CloudServices.CloudServices.CurrentUser = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is disposed before its folder is deleted.
        m_Form?.Dispose()
        Directory.Delete(m_Root, True)
    End Sub

    Private Sub Start()
        ' Show returns once the form is shown, and any dialog the form opens while starting blocks
        ' inside Show; so Answer must be called before Start wherever a dialog opens at start.
        m_Form = New FMain
        m_Form.Show()
    End Sub

    ''' <summary>Answers the next modal dialogs, one action each, in the order they open.</summary>
    Private Sub Answer(ParamArray actions As Action(Of Form)())
        ' A WinForms timer ticks on the UI thread's message loop, which a modal dialog keeps
        ' running, so this handler can click the dialog's buttons while Show or PerformClick is
        ' still blocked waiting for that dialog to close.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                ' The newest open form is taken as the dialog; the main form and forms already
                ' answered are skipped, so a dialog that is still closing is never answered twice.
                Dim dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                If dialog Is m_Form OrElse m_Answered.Contains(dialog) Then Return
                m_Answered.Add(dialog)
                ' The count right after Add is one past the dialog's position, so the first dialog
                ' gets actions(0), the second actions(1). The timer is disposed after the last
                ' action, so any further dialog stays unanswered.
                actions(m_Answered.Count - 1)(dialog)
                If m_Answered.Count = actions.Length Then timer.Dispose()
            End Sub
        ' Clearing here makes m_Answered count only the dialogs of this call; tests read its count
        ' after the call to check how many dialogs opened.
        m_Answered.Clear()
        timer.Start()
    End Sub

    Private Shared Sub OK(dialog As Form)
        ' A dialog without an AcceptButton would throw a NullReferenceException here; Cancel has
        ' the same need for a CancelButton.
        dialog.AcceptButton.PerformClick()
    End Sub

    Private Shared Sub Cancel(dialog As Form)
        dialog.CancelButton.PerformClick()
    End Sub

    ''' <summary>Saves a cloud user whose password "geheim" is encrypted with passwordKey.</summary>
    Private Sub SaveUser(userName As String, passwordKey As String)
        Settings.CloudURL = "https://cloud.test"
        Settings.CloudUSER = userName
        Settings.CloudPASSWORD = New Simple3Des(passwordKey).EncryptData("geheim")
    End Sub

    Private Function ShownDB() As String
        ' Single throws unless the config control holds exactly one label.
        Return m_Form.UcConfigMain1.Controls.OfType(Of Label)().Single().Text
    End Function

    <Fact>
    Public Sub Start_ListsTheDBsOfConfigDBAndSelectsTheLastDB()
        ' After sorting, the list is a.mdb, b.sqldef, so LastDB 1 must select b.sqldef.
        Settings.LastDB = 1
        Start()

        Assert.Equal("RKV Konfigurator", m_Form.Text)
        For Each button As Button In {m_Form.bBrowse, m_Form.bExplorer, m_Form.bReloadAll, m_Form.btCloudLogin}
            Assert.NotEmpty(m_Form.ttInfo.GetToolTip(button))
        Next
        Assert.Equal({"a.mdb", "b.sqldef"}, m_Form.cbDBs.Items.Cast(Of String)())
        Assert.Equal("b.sqldef", m_Form.cbDBs.SelectedItem)
    End Sub

    <Fact>
    Public Sub Browse_StepsDownFromTheChosenFolderToTheRKVFolder()
        ' The root has no ConfigDB, so exactly one dialog opens at start; cancelling it leaves the
        ' list empty. Choosing OK then must land on the RKV folder two levels below.
        Settings.DBPath = m_Root
        Answer(AddressOf Cancel)
        Start()
        Assert.Single(m_Answered)
        Assert.Empty(m_Form.cbDBs.Items)

        Answer(AddressOf OK)
        m_Form.bBrowse.PerformClick()

        Assert.Equal(m_RKV, m_Form.tbRKVPath.Text)
        Assert.Equal(m_RKV, Settings.DBPath)
        Assert.Equal(2, m_Form.cbDBs.Items.Count)
    End Sub

    <Fact>
    Public Sub Browse_CancelKeepsAllAndAFolderWithoutConfigDBIsRefused()
        Settings.LastDB = 0
        Start()
        Answer(AddressOf Cancel)
        m_Form.bBrowse.PerformClick()
        Assert.Equal(m_RKV, m_Form.tbRKVPath.Text)
        Assert.Equal(2, m_Form.cbDBs.Items.Count)
        Assert.True(m_Form.UcConfigMain1.Visible)

        Directory.CreateDirectory(m_Root & "\Leer")
        m_Form.tbRKVPath.Text = m_Root & "\Leer"
        ' One OK for the folder dialog and one for the second dialog opened for the folder Leer,
        ' which has no ConfigDB; the config control must then be hidden.
        Answer(AddressOf OK, AddressOf OK)
        m_Form.bBrowse.PerformClick()

        Assert.Equal(2, m_Answered.Count)
        Assert.False(m_Form.UcConfigMain1.Visible)
    End Sub

    <Fact>
    Public Sub SelectDB_OpensItInTheConfigControl()
        Start()
        ' Index 1 is b.sqldef; setting Functions.DBPath raises DBPathChanged, which the config
        ' control's label follows.
        m_Form.cbDBs.SelectedIndex = 1

        Assert.Equal(m_RKV & "\ConfigDB\b.sqldef", RKV.Config.Functions.DBPath)
        Assert.Equal(RKV.Config.Functions.DBPath, ShownDB())
        Assert.Equal(1, Settings.LastDB)
        Assert.True(m_Form.UcConfigMain1.Visible)
    End Sub

    <Fact>
    Public Sub ReloadAll_ReadsTheDBsAgainAndKeepsTheSelectedDB()
        Settings.LastDB = 1
        Start()
        ' 0.mdb sorts first and pushes b.sqldef from index 1 to 2, so the assertion shows the
        ' selection is kept by name, not by index.
        File.WriteAllText(m_RKV & "\ConfigDB\0.mdb", "")
        m_Form.bReloadAll.PerformClick()

        Assert.Equal({"0.mdb", "a.mdb", "b.sqldef"}, m_Form.cbDBs.Items.Cast(Of String)())
        Assert.Equal("b.sqldef", m_Form.cbDBs.SelectedItem)
    End Sub

    <Fact>
    Public Sub ReloadEvent_SelectsTheSameDBAgain()
        Settings.LastDB = 1
        Start()
        Dim reload As Button = m_Form.UcConfigMain1.Controls.OfType(Of Button)().Single()
        For Each index As Integer In {1, 0}
            m_Form.cbDBs.SelectedIndex = index
            ' Clearing DBPath before each click makes the next assertions show that the reload set
            ' the path again. Running both indexes shows the reload keeps whichever DB was
            ' selected.
            RKV.Config.Functions.DBPath = ""
            reload.PerformClick()

            Assert.Equal(index, m_Form.cbDBs.SelectedIndex)
            Assert.Equal(index, Settings.LastDB)
            Assert.Equal(m_RKV & "\ConfigDB\" & m_Form.cbDBs.SelectedItem, ShownDB())
        Next

        ' With no DB left in ConfigDB, the reload leaves the empty list as it is.
        File.Delete(m_RKV & "\ConfigDB\a.mdb")
        File.Delete(m_RKV & "\ConfigDB\b.sqldef")
        ' Reloading first empties the list, so the following Reload event has no DB to select.
        m_Form.bReloadAll.PerformClick()
        reload.PerformClick()
        Assert.Empty(m_Form.cbDBs.Items)
    End Sub

    <Fact>
    Public Sub Explorer_ListsTheRKVFolder()
        ' The explorer stand-in in stubs/ is wrapped, so that what it lists can be read.
        Dim stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs"))
        Dim listing As String = m_Root & "/listing"
        ' The script writes the listing to a .part file and renames it, so the listing file only
        ' appears once it is complete and the polling below never reads half of it.
        File.WriteAllText(m_Root & "/explorer", "#!/bin/sh" & vbLf & """" & stubs & "/explorer"" ""$@"" > " & listing & ".part && mv " & listing & ".part " & listing & vbLf)
        Shell("chmod +x " & m_Root & "/explorer", Wait:=True)
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        ' Putting the root first in PATH makes the wrapper found before any other explorer; the
        ' Finally restores the search path for the tests that follow.
        Environment.SetEnvironmentVariable("PATH", m_Root & ":" & searchPath)
        Try
            Start()
            m_Form.bExplorer.PerformClick()
            ' The explorer runs in its own process, so the test waits up to 50 × 100 ms = 5 s for
            ' the listing.
            For i As Integer = 1 To 50
                If File.Exists(listing) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Contains("ConfigDB", File.ReadAllText(listing))
        Finally
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
    End Sub

    <Fact>
    Public Sub SignIn_AtStartWithTheSavedUser()
        SaveUser("anna", "anna")
        Start()

        Dim user = Global.CloudServices.CloudServices.CurrentUser
        Assert.Equal({"https://cloud.test", "anna", "geheim"}, {user.URL, user.UserName, user.Password})
    End Sub

    <Fact>
    Public Sub CloudLogin_SignsInAndSavesThePasswordEncrypted()
        SaveUser("anna", "anna")
        Start()
        Dim prefilled As String() = Nothing
        Answer(Sub(dialog)
                   Dim login = DirectCast(dialog, Global.CloudServices.FLoginDialog)
                   ' The prefilled values are captured before they are overwritten, to check that
                   ' the dialog opens with the saved user.
                   prefilled = {login.CloudUrl, login.Username, login.Passwort}
                   login.CloudUrl = "https://cloud2.test"
                   login.Username = "bert"
                   login.Passwort = "neu"
                   OK(login)
               End Sub)
        m_Form.btCloudLogin.PerformClick()

        Assert.Equal({"https://cloud.test", "anna", "geheim"}, prefilled)
        Dim user = Global.CloudServices.CloudServices.CurrentUser
        Assert.Equal({"https://cloud2.test", "bert", "neu"}, {user.URL, user.UserName, user.Password})
        Assert.Equal({"https://cloud2.test", "bert"}, {Settings.CloudURL, Settings.CloudUSER})
        ' The password is saved bound to this account, not to the user name saved beside it,
        ' and the next start signs in with it.
        Assert.NotEqual("neu", Settings.CloudPASSWORD)
        ' The saved password must be Base64 text of DPAPI data protected for the current user with
        ' no extra entropy.
        Assert.Equal("neu", Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(Settings.CloudPASSWORD), Nothing, DataProtectionScope.CurrentUser)))
        ' Disposing the form and clearing CurrentUser means the second start can sign in only from
        ' the saved settings.
        m_Form.Dispose()
        Global.CloudServices.CloudServices.CurrentUser = Nothing
        Start()
        Assert.Equal("neu", Global.CloudServices.CloudServices.CurrentUser.Password)
    End Sub

    <Fact>
    Public Sub CloudLogin_CancelKeepsTheUserAndAPasswordOfAnotherKeyIsReported()
        ' Start runs before the user is saved, so the sign-in at start sees empty settings and
        ' leaves CurrentUser to be set by hand.
        Start()
        Dim user As New Global.CloudServices.CloudUser("https://cloud.test", "anna", "geheim")
        Global.CloudServices.CloudServices.CurrentUser = user
        SaveUser("anna", "bert")
        Dim password As String = Nothing
        Answer(AddressOf OK, Sub(dialog)
                                 password = DirectCast(dialog, Global.CloudServices.FLoginDialog).Passwort
                                 Cancel(dialog)
                             End Sub)
        m_Form.btCloudLogin.PerformClick()

        ' The first dialog reports the unreadable password; the login dialog then opens with an
        ' empty password field and is cancelled.
        Assert.Equal(2, m_Answered.Count)
        Assert.Equal("", password)
        ' After the cancel, the same user object and the saved user name must remain.
        Assert.Same(user, Global.CloudServices.CloudServices.CurrentUser)
        Assert.Equal("anna", Settings.CloudUSER)
    End Sub
End Class
