Imports System.Net.Sockets
Imports Microsoft.Win32

''' <summary>Issue "Proxy-core modes": ShadowSocks, Trojan, V2Ray, VLESS and WebVPN through bin\conn.exe.</summary>
Public Class ProxyTests
    ''' <summary>What the proxy core stand-in recorded: the proxy it was given, or why it refused.</summary>
    Private Shared Function Core() As String()
        ' Drives the main window through each proxy-core mode and checks what the program handed
        ' the core, using the lines the core leaves in bin\calls.log and the config.yaml written
        ' beside it. Online waits until the status is Online and the log has a line, matches the
        ' last line against "conn: <protocol> <address:port> ", and requires a listener on local
        ' port 1080. Disconnect toggles the connection off, waits for every conn process to exit
        ' and for port 1080 to close, then deletes calls.log. Because of that delete, each later
        ' Online can only be satisfied by the new launch, so a reconnect must always follow a
        ' Disconnect.
        Dim log As String = Path.Combine(AppDir(), "bin", "calls.log")
        ' A missing log yields an empty array, so callers can poll Core().Length > 0 before the
        ' core has written anything.
        Return If(File.Exists(log), File.ReadAllLines(log), {})
    End Function

    ''' <summary>
    ''' The assertions look for indented YAML lines such as "    password: sspass", so the leading
    ''' spaces are part of what is checked.
    ''' </summary>
    Private Shared Function Config() As String
        Return File.ReadAllText(Path.Combine(AppDir(), "bin", "config.yaml"))
    End Function

    Private Shared Function Answers1080() As Boolean
        Try
            Using client As New TcpClient("127.0.0.1", 1080)
            End Using
            Return True
        Catch ex As SocketException
            Return False
        End Try
    End Function

    ''' <summary>Waits for the program to go online on the core it started, then checks what the core was given.</summary>
    Private Shared Sub Online(ByVal proxy As String)
        ' Waiting on both conditions means the status alone is not enough; the core must also have
        ' written its line before the checks run.
        WaitFor(Function() VPNStatus = EnmuVPNStatus.Online AndAlso Core().Length > 0, "online", 20)
        Assert.StartsWith("conn: " & proxy & " ", Core().Last())
        Assert.True(Answers1080())
    End Sub

    Private Shared Sub Disconnect()
        ' While online, the same button disconnects. Offline is already set when the click
        ' returns, before the core process has exited.
        Center().btnConnect.PerformClick()
        Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
        WaitFor(Function() Process.GetProcessesByName("conn").Length = 0 AndAlso Not Answers1080(), "the core gone")
        IO.File.Delete(Path.Combine(AppDir(), "bin", "calls.log"))
    End Sub

    <Fact>
    Public Sub ShadowSocksNeedsAPortAndPasswordAndConnectsWithThem()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Click(c.lblSS5)
                 c.lsvShadowSocks.Items(1).Selected = True
                 c.btnConnect.PerformClick()
                 Assert.Equal({"Err|Please set your ShadowSocks Port and Password"}, Boxes)
                 Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
                 Assert.Empty(Process.GetProcessesByName("conn"))
                 c.tbxSSPort.Text = "8388"
                 c.tbxSSPass.Text = "sspass"
                 ' Typing into the two boxes writes the [Shadow] Port and Pass entries straight
                 ' away, with no connect needed.
                 Assert.Equal({"8388", "sspass"}, {Ini("Shadow", "Port"), Ini("Shadow", "Pass")})
                 c.btnConnect.PerformClick()
                 Assert.Equal(EnmuVPNStatus.Connecting, VPNStatus)
                 ' The address comes from the selected row and the port from tbxSSPort, so 8388
                 ' here is the typed value.
                 Online("ss 127.0.0.5:8388")
                 Assert.Contains("    password: sspass", Config())
                 Assert.Equal("Singapore-Shadowsocks-ONLINE", c.lblLeftStatus.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub XrayConnectsTrojanV2RayAndVlessWithTheAccountsSecrets()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Click(c.lblOVPN)
                 c.lsvOVPN.Items(1).Selected = True
                 ' Raise calls the list's OnMouseDoubleClick, so a double-click on a row connects
                 ' without the Connect button.
                 Raise(c.lsvOVPN, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                 Online("trojan 127.0.0.6:443")
                 Assert.Contains("    password: demo123", Config())
                 Disconnect()
                 ' The radio buttons pick the protocol for the one lsvOVPN list shared by Trojan,
                 ' V2Ray and VLESS.
                 c.rbtnV2Ray.Checked = True
                 c.lsvOVPN.Items(2).Selected = True
                 c.btnConnect.PerformClick()
                 Online("vmess 127.0.0.7:443")
                 Assert.Contains("    uuid: b831381d-6324-4d53-ad4f-8cda48b30811", Config())
                 Disconnect()
                 c.rbtnVLESS.Checked = True
                 c.lsvOVPN.Items(1).Selected = True
                 c.btnConnect.PerformClick()
                 Online("vless 127.0.0.7:443")
             End Sub)
    End Sub

    <Fact>
    Public Sub WebVpnConnectsWithTheRowsPort()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Click(c.lblWebVPN)
                 c.lsvWebVPN.Items(1).Selected = True
                 c.btnConnect.PerformClick()
                 Online("webvpn 127.0.0.8:8080")
             End Sub)
    End Sub

    <Fact>
    Public Sub DisconnectingOrClosingTheWindowStopsTheCore()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Click(c.lblSS5)
                 c.tbxSSPort.Text = "8388"
                 c.tbxSSPass.Text = "sspass"
                 c.lsvShadowSocks.Items(2).Selected = True
                 c.btnConnect.PerformClick()
                 Online("ss 127.0.0.9:8388")
                 Disconnect()
                 Assert.Same(c.MyIconR, c.NotifyIcon.Icon)
                 ' Pumping messages after disconnecting checks that nothing reconnects by itself
                 ' in the meantime.
                 Pump(5000)
                 Assert.Equal(EnmuVPNStatus.Offline, VPNStatus)
                 c.btnConnect.PerformClick()
                 Online("ss 127.0.0.9:8388")
                 ' Closing the window while online must also end the conn process and free port
                 ' 1080.
                 c.Close()
                 WaitFor(Function() Process.GetProcessesByName("conn").Length = 0 AndAlso Not Answers1080(), "the core gone")
             End Sub)
    End Sub

    <Fact>
    Public Sub DedicatedAddressReplacesTheListOnWebVpnAndXray()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Click(c.lblSet)
                 c.cbxSetUniqueIP.Checked = True
                 c.tbxUniqueIP.Text = "127.0.0.7:9443"
                 Click(c.lblSetAddUniqueIP)
                 Click(c.lblWebVPN)
                 c.cbxWebVdedi.Checked = True
                 ' With the dedicated box checked, the list is disabled and both address and port
                 ' come from the dedicated address saved in settings.
                 Assert.False(c.lsvWebVPN.Enabled)
                 c.btnConnect.PerformClick()
                 Online("webvpn 127.0.0.7:9443")
                 Disconnect()
                 c.cbxWebVdedi.Checked = False
                 Click(c.lblOVPN)
                 c.rbtnV2Ray.Checked = True
                 c.cbxXrayPremium.Checked = True
                 Assert.False(c.lsvOVPN.Enabled)
                 c.btnConnect.PerformClick()
                 Online("vmess 127.0.0.7:9443")
             End Sub)
    End Sub

    <Fact>
    Public Sub TunOrAppModeAndSplitOrAllTraffic()
        OnUI(Sub()
                 ' The key is reopened writable on every call, so each read sees the registry's
                 ' current values.
                 Dim settings As Func(Of RegistryKey) = Function() Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings\", True)
                 ' ProxyEnable is set to 1 before login so that the next assertion shows login
                 ' resets it to 0.
                 settings().SetValue("ProxyEnable", 1)
                 LoginTests.LoggedIn()
                 Assert.Equal(0, settings().GetValue("ProxyEnable"))
                 Dim c As frmCenter = Center()
                 Click(c.lblSet)
                 c.cbxSetAutoRoute.Checked = True
                 Click(c.lblOVPN)
                 c.cbxTunXray.Checked = True
                 ' Checking the Xray TUN box leaves the ShadowSocks one unchecked and stores "tun"
                 ' as the ClashMode. Toggling the SS box on and off later stores "app".
                 Assert.True(c.cbxTunSS.Checked = False AndAlso Ini("Account", "ClashMode") = "tun")
                 c.lsvOVPN.Items(1).Selected = True
                 c.btnConnect.PerformClick()
                 ' Auto route on gives mode=rule and a GEOIP,CN,DIRECT rule in the config. With it
                 ' off, the line shows mode=global and the config has no GEOIP rule.
                 Online("trojan 127.0.0.6:443 tun=on mode=rule")
                 Assert.Contains("  - GEOIP,CN,DIRECT", Config())
                 Disconnect()
                 Click(c.lblSet)
                 c.cbxSetAutoRoute.Checked = False
                 Click(c.lblSS5)
                 c.cbxTunSS.Checked = True
                 c.cbxTunSS.Checked = False
                 Assert.Equal("app", Ini("Account", "ClashMode"))
                 c.tbxSSPort.Text = "8388"
                 c.tbxSSPass.Text = "sspass"
                 c.lsvShadowSocks.Items(2).Selected = True
                 c.btnConnect.PerformClick()
                 Assert.Equal({"127.0.0.1:8123", "1"}, {settings().GetValue("ProxyServer").ToString(), settings().GetValue("ProxyEnable").ToString()})
                 Online("ss 127.0.0.9:8388 tun=off mode=global")
                 Assert.DoesNotContain("GEOIP", Config())
                 Disconnect()
                 Assert.Equal(0, settings().GetValue("ProxyEnable"))
             End Sub)
    End Sub

    <Fact>
    Public Sub ACoreThatRefusesItsConfigurationEndsOffline()
        OnUI(Sub()
                 Fresh()
                 StartProgram()
                 ' The account is logged in with the V2Ray-only box checked. The core then refuses
                 ' the Trojan configuration for lack of a password.
                 Login().cbxV2RayOnly.Checked = True
                 Login().tbxUser.Text = "demo"
                 Login().btnLogin.PerformClick()
                 WaitFor(Function() Center().Visible, "the main window")
                 Dim c As frmCenter = Center()
                 Click(c.lblOVPN)
                 c.lsvOVPN.Items(1).Selected = True
                 c.btnConnect.PerformClick()
                 WaitFor(Function() Core().Length > 0, "the core's answer")
                 ' Single() also asserts that exactly one line has been recorded at this point.
                 Assert.EndsWith(": no password for trojan", Core().Single())
                 ' The longer wait covers the time between the core refusing and the program
                 ' falling back to Offline.
                 WaitFor(Function() VPNStatus = EnmuVPNStatus.Offline, "offline", 40)
                 Assert.False(Answers1080())
             End Sub)
    End Sub
End Class
