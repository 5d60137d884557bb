''' <summary>Issue "Login": the login window against the stand-in server.</summary>
Public Class LoginTests
    ''' <summary>
    ''' The click starts authentication in the background and returns at once, so callers wait for
    ''' its outcome themselves.
    ''' </summary>
    Private Shared Sub TypeAndLogin(ByVal login As frmLogin, ByVal user As String, ByVal pass As String)
        login.tbxUser.Text = user
        login.tbxPass.Text = pass
        login.btnLogin.PerformClick()
    End Sub

    ''' <summary>Closes the forms and starts the program again, keeping its data and settings.</summary>
    Friend Shared Sub Restart()
        ' Settings are saved before the forms go and reloaded afterwards, so the next start reads
        ' them as a new process would.
        Global.ZENVITO.My.MySettings.Default.Save()
        ' The loop runs over a copy, because disposing a form takes it out of OpenForms while the
        ' loop is still running.
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        Global.ZENVITO.My.MySettings.Default.Reload()
        StartProgram()
    End Sub

    ''' <summary>Starts the program again and logs in: the list comes from the server again.</summary>
    Private Shared Sub NextLoginFetchesTheList()
        Restart()
        TypeAndLogin(Login(), "demo", "demo123")
        WaitFor(Function() Center().Visible, "the main window again")
        Assert.Contains("127.0.0.9", File.ReadAllText(Path.Combine(DataDir(), "list.json")))
    End Sub

    ''' <summary>Logs in as demo from a fresh start and waits for the main window.</summary>
    Friend Shared Sub LoggedIn()
        Fresh()
        StartProgram()
        Dim window As frmLogin = Login()
        TypeAndLogin(window, "demo", "demo123")
        ' The failure text adds the login status, the message and the names of the open forms, so
        ' a timeout shows where the login stopped.
        WaitFor(Function() Center().Visible, "the main window: " & window.lblLoginStatus.Text & window.lblLoginMsg.Text & String.Join(",", Application.OpenForms.Cast(Of Form).Select(Function(f) f.Name)))
    End Sub

    <Fact>
    Public Sub LoginStoresTheServiceDataAndOpensTheMainWindow()
        OnUI(Sub()
                 Fresh()
                 StartProgram()
                 Dim window As frmLogin = Login()
                 TypeAndLogin(window, "demo", "demo123")
                 ' Right after the click, before the worker finishes, the status already reads
                 ' Authing... and the after-login panel shows.
                 Assert.Equal("Authing...", window.lblLoginStatus.Text)
                 Assert.True(window.pnlLoginAfter.Visible)
                 WaitFor(Function() Center().Visible, "the main window")
                 ' Once the main window shows, the login window has been disposed, not just
                 ' hidden.
                 Assert.True(window.IsDisposed)
                 Assert.Equal("DEMO", Center().lblHomeAccountNameValue.Text)
                 Assert.Equal("VIP", Center().lblHomeAccountTypeValue.Text)
                 Assert.Equal("2027-12-31", Center().lblHomeAccountExpireValue.Text)
                 ' The server's list is stored as JSON, with the address in a quoted "address"
                 ' field.
                 Assert.Contains("""address"":""127.0.0.9""", File.ReadAllText(Path.Combine(DataDir, "list.json")))
                 Assert.EndsWith("vip", Ini("Account", "Servers"))
                 ' The test waits until cn.zone is gone before it checks the route files.
                 WaitFor(Function() Not File.Exists(Path.Combine(DataDir, "cn.zone")), "the route table")
                 Assert.Equal(16, File.ReadAllLines(Path.Combine(DataDir, "addroutecn.txt")).Length)
                 Assert.StartsWith("delete 1.0.1.0 mask 255.255.255.0", File.ReadAllText(Path.Combine(DataDir, "delroutecn.txt")))
                 Assert.Equal("VIP", Ini("Cache", "group"))
             End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordOrCancelBringsTheLoginPanelBack()
        OnUI(Sub()
                 Fresh()
                 StartProgram()
                 TypeAndLogin(Login(), "demo", "wrong")
                 ' A wrong password brings back the before-login panel with a message, not the
                 ' main window.
                 WaitFor(Function() Login().lblLoginMsg.Visible, "the failure")
                 Assert.Equal("Auth Failed. Please verify", Login().lblLoginMsg.Text)
                 Assert.True(Login().pnlLoginBefore.Visible)
                 Assert.False(Login().pnlLoginAfter.Visible)
                 ' A second try shows the after-login panel again, and Cancel returns to the
                 ' before-login panel even while that attempt is still running.
                 Login().btnLogin.PerformClick()
                 Assert.True(Login().pnlLoginAfter.Visible)
                 Login().btnCancel.PerformClick()
                 Assert.True(Login().pnlLoginBefore.Visible)
                 Assert.False(Login().pnlLoginAfter.Visible)
                 ' The test waits for the worker to finish, so no authentication is still running
                 ' when the test ends.
                 WaitFor(Function() Not Login().BackgroundWorkerAuth.IsBusy, "the worker")
             End Sub)
    End Sub

    <Fact>
    Public Sub SavedPasswordAndAutoLoginLogInOnTheNextStart()
        OnUI(Sub()
                 Fresh()
                 StartProgram()
                 Login().cbxSavePass.Checked = True
                 Login().cbxAutoLogin.Checked = True
                 TypeAndLogin(Login(), "demo", "demo123")
                 WaitFor(Function() Center().Visible, "the main window")
                 ' Encrypted, not only encoded.
                 Assert.NotEqual(Convert.ToBase64String(Text.Encoding.Default.GetBytes("demo123")), Ini("Login", "Pass"))
                 ' With auto login saved, the restart reaches the main window without any click.
                 Restart()
                 WaitFor(Function() Center().Visible, "the main window after the restart")
                 Assert.Equal("DEMO", Center().lblHomeAccountNameValue.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsOfTheLoginWindowLastAcrossARestart()
        OnUI(Sub()
                 Fresh()
                 StartProgram()
                 Login().tbxUser.Text = "demo"
                 Login().tbxPass.Text = "secret"
                 Login().cbxSavePass.Checked = True
                 Login().cbxV2RayOnly.Checked = True
                 ' The login is started and then cancelled at once. The settings typed here must
                 ' still be stored.
                 Login().btnLogin.PerformClick()
                 Login().btnCancel.PerformClick()
                 WaitFor(Function() Not Login().BackgroundWorkerAuth.IsBusy, "the worker")
                 Restart()
                 ' After the restart the name, password and both checkboxes are restored.
                 ' V2Ray-only still hides the password box, and auto login stays off because it
                 ' was never checked.
                 Assert.Equal("demo", Login().tbxUser.Text)
                 Assert.Equal("secret", Login().tbxPass.Text)
                 Assert.True(Login().cbxSavePass.Checked)
                 Assert.True(Login().cbxV2RayOnly.Checked)
                 Assert.False(Login().tbxPass.Visible)
                 Assert.False(Login().cbxAutoLogin.Checked)
             End Sub)
    End Sub

    <Fact>
    Public Sub ANameAndPasswordWithReservedCharactersArriveAsTyped()
        OnUI(Sub()
                 Fresh()
                 StartProgram()
                 ' The password's Base64 is "fn5+Pz8/".
                 TypeAndLogin(Login(), "guest+1", "~~~???")
                 WaitFor(Function() Center().Visible, "the main window")
                 ' The name arrives with its plus sign intact, and the password with its reserved
                 ' Base64 characters is accepted.
                 Assert.Equal("GUEST+1", Center().lblHomeAccountNameValue.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub AServiceLostAfterTheSignInStillOpensTheMainWindowAndTheListIsFetchedNextTime()
        OnUI(Sub()
                 Fresh()
                 StartProgram()
                 Dim window As frmLogin = Login()
                 ' The service goes away once it has answered the sign-in.
                 AddHandler window.BackgroundWorkerAuth.DoWork, Sub() StopServer()
                 TypeAndLogin(window, "demo", "demo123")
                 Try
                     WaitFor(Function() Center().Visible, "the main window")
                     ' The list and route downloads fail, yet the main window opens with a list
                     ' containing node.example, and the status reads Route Update Failed.
                     Assert.Contains("node.example", File.ReadAllText(Path.Combine(DataDir(), "list.json")))
                     Assert.Equal("Route Update Failed", window.lblLoginStatus.Text)
                 Finally
                     ' The server is restarted in Finally, so a failed assert does not leave later
                     ' tests without it.
                     StartServer()
                 End Try
                 NextLoginFetchesTheList()
             End Sub)
    End Sub

    <Fact>
    Public Sub V2RayOnlyLogsInWithoutAPassword()
        OnUI(Sub()
                 Fresh()
                 StartProgram()
                 Login().cbxV2RayOnly.Checked = True
                 ' Checking V2Ray-only hides the password box, and an empty password is still
                 ' accepted.
                 Assert.False(Login().tbxPass.Visible)
                 TypeAndLogin(Login(), "demo", "")
                 WaitFor(Function() Center().Visible, "the main window")
                 Assert.Equal("DEMO", Center().lblHomeAccountNameValue.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub UnreachableServiceOffersTheCachedAccount()
        OnUI(Sub()
                 Fresh()
                 StartProgram()
                 ' A saved password is what allows the cached account to be offered later.
                 Login().cbxSavePass.Checked = True
                 TypeAndLogin(Login(), "demo", "demo123")
                 WaitFor(Function() Center().Visible, "the main window")
                 StopServer()
                 Try
                     Restart()
                     ' The restarted login cannot reach the server, so a Yes answer is queued for
                     ' the question about using the cache.
                     Answers.Enqueue(DialogResult.Yes)
                     Login().btnLogin.PerformClick()
                     WaitFor(Function() Center().Visible, "the main window from the cache")
                     Assert.Equal("Warning|Update Failed, Use Cache Login?", Boxes.Single())
                     Assert.Equal("VIP", Center().lblHomeAccountTypeValue.Text)
                     Assert.Equal("2027-12-31", Center().lblHomeAccountExpireValue.Text)
                     ' The password in use comes from the saved settings.
                     Assert.Equal("demo123", VPNPassword)
                     ' Without a saved password there is no cache to offer.
                     Center().Dispose()
                     Global.ZENVITO.My.MySettings.Default.SavePassword = False
                     Restart()
                     Login().btnLogin.PerformClick()
                     WaitFor(Function() Not Login().BackgroundWorkerAuth.IsBusy, "the worker")
                     ' Waiting 300 ms lets a late box appear before the boxes are counted. Still
                     ' only one box shows that no cache question was raised this time.
                     Pump(300)
                     Assert.Single(Boxes)
                     Assert.Equal("Network Error...", Login().lblLoginStatus.Text)
                     Assert.False(Center().Visible)
                 Finally
                     StartServer()
                 End Try
             End Sub)
    End Sub
    <Fact>
    Public Sub HomePageShowsTheAddressCountryFlagAndSpeeds()
        OnUI(Sub()
                 LoggedIn()
                 ' The address, country and flag come from the server. The flag image is also
                 ' stored under img.
                 WaitFor(Function() Center().lblHomeNetworkIPValue.Text = "127.0.0.1", "the address")
                 Assert.Equal("UNITED STATES", Center().lblHomeNetworkCountryValue.Text)
                 Assert.NotNull(Center().pbxFlag.Image)
                 Assert.True(File.Exists(Path.Combine(DataDir(), "img", "us.gif")))
                 ' The address label is cleared first, so the wait below can only pass once the
                 ' refresh has filled it again.
                 Center().lblHomeNetworkIPValue.Text = ""
                 Click(Center().RefreshLoadingProgress)
                 WaitFor(Function() Center().lblHomeNetworkIPValue.Text = "127.0.0.1", "the address again")
                 ' Both speed labels end in "/s" once the timer has measured them.
                 WaitFor(Function() Center().lblHomeNetworkUpValue.Text.EndsWith("/s") AndAlso Center().lblHomeNetworkDwnValue.Text.EndsWith("/s"), "the speeds")
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsPageUpdatesTheServerListAndTheRouteTable()
        OnUI(Sub()
                 LoggedIn()
                 Click(Center().lblSet)
                 ' The list file is deleted first, so its return proves the update rebuilt it.
                 File.Delete(Path.Combine(DataDir(), "list.json"))
                 Center().btnSetUpdateList.PerformClick()
                 Assert.Equal("Updating server list...", Center().lblMsg.Text)
                 WaitFor(Function() Center().lblMsg.Text = "Servers updated", "the server list")
                 Assert.Contains("127.0.0.9", File.ReadAllText(Path.Combine(DataDir(), "list.json")))
                 ' The route file is deleted first, so its return proves the route update rebuilt
                 ' it.
                 File.Delete(Path.Combine(DataDir(), "addroutecn.txt"))
                 Center().btnSetUpdateCNRoute.PerformClick()
                 Assert.Equal("Updating route tables...", Center().lblMsg.Text)
                 WaitFor(Function() File.Exists(Path.Combine(DataDir(), "addroutecn.txt")), "the route table")
                 Assert.Equal("Route table updated", Center().lblMsg.Text)
                 ' With the server stopped, the route update reports failure, and the list update
                 ' writes a fallback list instead.
                 StopServer()
                 Try
                     Center().btnSetUpdateCNRoute.PerformClick()
                     WaitFor(Function() Center().lblMsg.Text = "Route table update failed", "the failed route update")
                     ' The server list falls back to a single node of the code's own.
                     Center().btnSetUpdateList.PerformClick()
                     ' The test waits for the button to be enabled again and for the worker to go
                     ' idle, so list.json is complete before it is read.
                     WaitFor(Function() Center().btnSetUpdateList.Enabled AndAlso Not Center().BackgroundWorkerServerList.IsBusy, "the failed list update")
                     Assert.Contains("u.fallback.example", File.ReadAllText(Path.Combine(DataDir(), "list.json")))
                 Finally
                     StartServer()
                 End Try
                 ' The fallback is not taken for the server's list: the next login fetches it again.
                 NextLoginFetchesTheList()
             End Sub)
    End Sub
End Class
