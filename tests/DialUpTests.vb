''' <summary>Issue "Dial-up VPN": PPTP, L2TP, SSTP and IKEv2 through the DotRas stand-in.</summary>
Public Class DialUpTests
    ''' <summary>Shows the page, picks the protocol and the server, and presses Connect.</summary>
    Friend Shared Sub Dial(ByVal page As Label, ByVal protocol As RadioButton, ByVal list As ListView, ByVal server As String)
        ' Raising the label's OnClick brings up its page; a Nothing protocol keeps the current
        ' choice, and First throws, failing the test, when no row reads server.
        Click(page)
        If protocol IsNot Nothing Then protocol.Checked = True
        list.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = server).Selected = True
        ' The click runs synchronously, so whatever its handler does at once, including a message
        ' box the harness answers, is done on return.
        Center().btnConnect.PerformClick()
    End Sub

    Private Shared Sub WaitOnline()
        WaitFor(Function() VPNStatus = EnmuVPNStatus.Online, "online")
    End Sub

    <Fact>
    Public Sub ConnectsAndDisconnectsOnEachProtocol()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Dim messages As New List(Of String)
                 ' Texts are collected as they change, since a passing one such as
                 ' Status：Authenticate is overwritten by the time the line is online.
                 AddHandler c.lblMsg.TextChanged, Sub() messages.Add(c.lblMsg.Text)
                 ' Per pass: page label, protocol button, list, the Strategy expected in vpn.pbk
                 ' and the mode; IKEv2 is dialled from the IPSec page.
                 For Each attempt As Tuple(Of Label, RadioButton, ListView, String, EnmuVPNModeChoice) In {
                         Tuple.Create(c.lblVPN, c.rbtnPPTP, c.lsvVPN, "PptpOnly", EnmuVPNModeChoice.PPTP),
                         Tuple.Create(c.lblVPN, c.rbtnL2TP, c.lsvVPN, "L2tpOnly", EnmuVPNModeChoice.L2TP),
                         Tuple.Create(c.lblVPN, c.rbtnSSTP, c.lsvVPN, "SstpOnly", EnmuVPNModeChoice.SSTP),
                         Tuple.Create(c.lblIPSec, c.rbtnIKEv2, c.lsvIPSec, "IkeV2Only", EnmuVPNModeChoice.IKEv2)}
                     ' Cleared so the wait at the end of the pass sees this connection's refresh,
                     ' not the previous pass's address.
                     c.lblHomeNetworkIPValue.Text = ""
                     Dial(attempt.Item1, attempt.Item2, attempt.Item3, "US West")
                     ' The choice is saved at once; Mode holds the enum's integer as text.
                     Assert.Equal({"127.0.0.2", "US West", CInt(attempt.Item5).ToString()}, {Ini("Account", "SrvAddr"), Ini("Account", "SrvName"), Ini("Account", "Mode")})
                     Assert.Equal(EnmuVPNStatus.Connecting, VPNStatus)
                     Assert.Equal("Cancel", c.btnConnect.Text)
                     ' While connecting the tray shows the private MyIconY, read by reflection;
                     ' online it shows MyIconG, and after the hang-up MyIconR.
                     Assert.Same(Field(c, "MyIconY"), c.NotifyIcon.Icon)
                     ' lblVPN stays enabled only when the dial came from its page, so it is False
                     ' on the IKEv2 pass.
                     Assert.Equal(attempt.Item1 Is c.lblVPN, c.lblVPN.Enabled)
                     Assert.False(c.lblOVPN.Enabled OrElse c.lblSS5.Enabled OrElse c.lblWebVPN.Enabled)
                     WaitOnline()
                     Assert.Equal("Disconnect", c.btnConnect.Text)
                     ' Server name, mode name and ONLINE, for example US West-PPTP-ONLINE on the
                     ' first pass.
                     Assert.Equal("US West-" & attempt.Item5.ToString() & "-ONLINE", c.lblLeftStatus.Text)
                     Assert.Same(Field(c, "MyIconG"), c.NotifyIcon.Icon)
                     Assert.Equal("VPN Online", c.NotifyIcon.BalloonTipText)
                     Assert.Contains("Status：Authenticate", messages)
                     ' Carriage returns are stripped so the Server and Strategy lines match as
                     ' adjacent lines whatever the line ending.
                     Assert.Contains("Server=127.0.0.2" & vbLf & "Strategy=" & attempt.Item4, File.ReadAllText(Path.Combine(AppDir(), "vpn.pbk")).Replace(vbCr, ""))
                     Assert.Single(Connections())
                     WaitFor(Function() c.lblHomeNetworkIPValue.Text = "127.0.0.1", "the address refreshed")

                     c.btnConnect.PerformClick()
                     WaitFor(Function() Connections().Length = 0, "the hang-up")
                     Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
                     Assert.Equal("Connect", c.btnConnect.Text)
                     Assert.Same(c.MyIconR, c.NotifyIcon.Icon)
                     Assert.True(c.lblVPN.Enabled AndAlso c.lblOVPN.Enabled AndAlso c.lblSS5.Enabled AndAlso c.lblIPSec.Enabled AndAlso c.lblWebVPN.Enabled)
                 Next
                 ' Checked after all passes, as the calls log grows until Fresh clears it; which
                 ' pass set up PolicyAgent is not pinned down.
                 Assert.Contains("sc: config PolicyAgent start= AUTO", Calls())
                 Assert.Contains("Net: start PolicyAgent", Calls())
             End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClickOnAnotherRowWhileOnlineSwitchesServer()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Dial(c.lblVPN, c.rbtnL2TP, c.lsvVPN, "US West")
                 WaitOnline()
                 c.lsvVPN.Items(1).Selected = True
                 ' The protected OnMouseDoubleClick is invoked with a two-click left-button event,
                 ' as a user's double click raises it.
                 Raise(c.lsvVPN, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                 Assert.Equal("127.0.0.3", Ini("Account", "SrvAddr"))
                 ' Online alone would hold on the old line, so the single connection file must
                 ' also name the new address.
                 WaitFor(Function() VPNStatus = EnmuVPNStatus.Online AndAlso Connections().Length = 1 AndAlso File.ReadAllText(Connections()(0)).Contains("127.0.0.3"), "the other server")
                 Assert.Equal("Japan-L2TP-ONLINE", c.lblLeftStatus.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub CancelWhileConnectingEndsTheDial()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Dim messages As New List(Of String)
                 AddHandler c.lblMsg.TextChanged, Sub() messages.Add(c.lblMsg.Text)
                 Dial(c.lblVPN, c.rbtnPPTP, c.lsvVPN, "Japan")
                 ' Lets the dial start before the button, now Cancel, is pressed.
                 Pump(400)
                 c.btnConnect.PerformClick()
                 Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
                 WaitFor(Function() messages.Contains("Status：Cancelled"), "the cancelled dial")
                 ' Shows that no connection appears late and the status stays Offline after the
                 ' cancel.
                 Pump(2500)
                 Assert.Empty(Connections())
                 Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
                 Assert.Equal("Connect", c.btnConnect.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub DialErrorIsShownAndLoggedAndAServerMustBeChosen()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Click(c.lblVPN)
                 ' The harness timer answers boxes inside the modal loop, so Boxes already holds
                 ' this one when the click returns.
                 c.btnConnect.PerformClick()
                 Assert.Equal({"Err|Please choose a server to connect"}, Boxes)
                 Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
                 Dial(c.lblVPN, c.rbtnL2TP, c.lsvVPN, "Lost")
                 ' The failure shows as Status：OFFLINE and writes error.txt; both are waited for.
                 WaitFor(Function() c.lblMsg.Text = "Status：OFFLINE" AndAlso File.Exists(Path.Combine(DataDir(), "error.txt")), "the failed dial")
                 Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
                 Dim logged As String = File.ReadAllLines(Path.Combine(DataDir(), "error.txt")).Single()
                 Assert.EndsWith(":The remote connection was not made because the name of the remote access server did not resolve.", logged)
                 ' The timestamp is everything before the whole phrase ":The remote", so the
                 ' colons of a time do not cut it short.
                 Assert.True(Date.TryParse(logged.Substring(0, logged.IndexOf(":The remote")), New Date()))
                 Assert.Empty(Connections())
             End Sub)
    End Sub

    <Fact>
    Public Sub DroppedLineIsRedialledOnlyWithRedialTicked()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 c.cbxRedial.Checked = True
                 Dial(c.lblVPN, c.rbtnL2TP, c.lsvVPN, "US West")
                 WaitOnline()
                 Dim first As String = Connections().Single()
                 ' Deleting the file makes the line look dropped to the program.
                 File.Delete(first)
                 WaitFor(Function() c.NotifyIcon.BalloonTipText = "Reconnecting...", "the redial")
                 WaitFor(Function() c.NotifyIcon.BalloonTipText = "VPN Online", "the line back")
                 Assert.NotEqual(first, Connections().Single())
                 Assert.Equal(EnmuVPNStatus.Online, VPNStatus)
                 ' Unticked, a dropped line ends Offline, and the three-second pump shows that no
                 ' redial follows.
                 c.cbxRedial.Checked = False
                 File.Delete(Connections().Single())
                 WaitFor(Function() VPNStatus = EnmuVPNStatus.Offline, "offline")
                 Pump(3000)
                 Assert.Empty(Connections())
             End Sub)
    End Sub

    <Fact>
    Public Sub ConnectingRunsTheRouteToolWithTheRouteFiles()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 WaitFor(Function() File.Exists(Path.Combine(DataDir(), "delroutecn.txt")), "the route table")
                 ' One add and one delete line each, so the tool reports 1 route per custom file.
                 File.WriteAllText(Path.Combine(DataDir(), "myrouteup.txt"), "add 10.2.0.0 mask 255.254.0.0 default METRIC default IF default" & vbLf)
                 File.WriteAllText(Path.Combine(DataDir(), "myroutedwn.txt"), "delete 10.2.0.0 mask 255.254.0.0 default METRIC default IF default" & vbLf)
                 c.cbxSetAutoRoute.Checked = True
                 c.cbxSetCustomRoute.Checked = True
                 Dial(c.lblVPN, c.rbtnL2TP, c.lsvVPN, "US West")
                 WaitOnline()
                 ' Disconnecting too, since the four files are expected across connect and
                 ' hang-up.
                 c.btnConnect.PerformClick()
                 ' The tool gets paths with their backslashes gone, .\data\x.txt arriving as
                 ' .datax.txt, so calls are matched on .data plus the file name.
                 Dim route As Func(Of String, String) = Function(file) Calls().FirstOrDefault(Function(l) l.Contains(".data" & file))
                 WaitFor(Function() {"addroutecn.txt", "delroutecn.txt", "myrouteup.txt", "myroutedwn.txt"}.All(Function(f) route(f) IsNot Nothing), "the route calls: " & String.Join(" / ", Calls()))
                 Assert.StartsWith("rundll32: .binx64cmroute.dll,SetRoutes /STATIC_FILE_NAME .dataaddroutecn.txt /DONT_REQUIRE_URL", route("addroutecn.txt"))
                 ' The tool counts lines starting with add or delete, 16 in each generated file.
                 Assert.EndsWith(": 16 routes", route("addroutecn.txt"))
                 Assert.EndsWith(": 16 routes", route("delroutecn.txt"))
                 Assert.EndsWith("myrouteup.txt: 1 routes", route("myrouteup.txt"))
                 Assert.EndsWith("myroutedwn.txt: 1 routes", route("myroutedwn.txt"))
             End Sub)
    End Sub

    <Fact>
    Public Sub APeerToPeerProgramStopsTheAttempt()
        ' A copy of /bin/sleep under the peer-to-peer program's name, run for 60 seconds, gives
        ' the program a process of that name to find.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "p2p")
        Directory.CreateDirectory(folder)
        File.Copy("/bin/sleep", Path.Combine(folder, "uTorrent"), True)
        Dim torrent As Process = Process.Start(Path.Combine(folder, "uTorrent"), "60")
        Try
            OnUI(Sub()
                     LoginTests.LoggedIn()
                     Dim c As frmCenter = Center()
                     Dial(c.lblVPN, c.rbtnL2TP, c.lsvVPN, "US West")
                     ' The program refuses at once with a Chinese error box asking for that
                     ' program to be closed before logging in.
                     Assert.Equal({"错误|请关闭uTorrent，再登录"}, Boxes)
                     Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
                     Pump(3000)
                     Assert.Empty(Connections())
                     Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
                 End Sub)
        Finally
            torrent.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheWindowWhileOnlineHangsUp()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Dial(c.lblIPSec, c.rbtnIKEv2, c.lsvIPSec, "Japan")
                 WaitOnline()
                 ' Closing hangs up before Close returns, so no wait is needed.
                 c.Close()
                 Assert.Empty(Connections())
             End Sub)
    End Sub
End Class
