Imports Microsoft.Win32

''' <summary>Issue "Main window": pages, lists, ping, language, settings, custom routes, tray.</summary>
Public Class MainWindowTests
    <Fact>
    Public Sub MenuLabelsShowTheirPagesAndTheListsFillByProtocol()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 ' Each menu label is mapped to the panel it should show.
                 Dim pages As New Dictionary(Of Label, Panel) From {{c.lblHome, c.pnlHome}, {c.lblVPN, c.pnlVPN}, {c.lblOVPN, c.pnlOVPN}, {c.lblSS5, c.pnlSS5},
                     {c.lblSSH, c.pnlSSH}, {c.lblWebVPN, c.pnlWebVPN}, {c.lblIPSec, c.pnlIPSec}, {c.lblSet, c.pnlSet}, {c.lblSupport, c.pnlSupport}}
                 For Each page As KeyValuePair(Of Label, Panel) In pages
                     Click(page.Key)
                     ' Exactly one panel is visible, the one that belongs to the clicked label.
                     Assert.Equal({page.Value}, pages.Values.Where(Function(p) p.Visible).ToArray())
                     ' Every page opens at the same spot, 12, 128, and the clicked label turns
                     ' white.
                     Assert.Equal(New Drawing.Point(12, 128), page.Value.Location)
                     Assert.Equal(Drawing.Color.White, page.Key.ForeColor)
                     ' The speed button shows only on pages with server lists: every page except
                     ' home, SSH, settings and support.
                     Assert.Equal(page.Value IsNot c.pnlHome AndAlso page.Value IsNot c.pnlSSH AndAlso page.Value IsNot c.pnlSet AndAlso page.Value IsNot c.pnlSupport, c.btnSpeed.Visible)
                 Next
                 Click(c.lblVPN)
                 ' The VPN list changes with the protocol. The first list has four rows, PPTP
                 ' drops Hong Kong, and SSTP drops Japan.
                 Assert.Equal({"US West", "Japan", "Hong Kong", "Lost"}, Names(c.lsvVPN))
                 c.rbtnPPTP.Checked = True
                 Assert.Equal({"US West", "Japan", "Lost"}, Names(c.lsvVPN))
                 c.rbtnSSTP.Checked = True
                 Assert.Equal({"US West", "Hong Kong", "Lost"}, Names(c.lsvVPN))
                 ' Going back to a page keeps the protocol chosen there.
                 Click(c.lblHome)
                 Click(c.lblVPN)
                 ' Coming back to the VPN page keeps SSTP and its three-row list.
                 Assert.Equal(EnmuVPNModeChoice.SSTP, VPNMode)
                 Assert.Equal({"US West", "Hong Kong", "Lost"}, Names(c.lsvVPN))
                 ' Row 1 of the SSTP list is Hong Kong. Selecting it sets the current server name
                 ' and address.
                 c.lsvVPN.Items(1).Selected = True
                 Assert.Equal("Hong Kong", VPNSrvName)
                 Assert.Equal("127.0.0.4", VPNAddr)
                 Click(c.lblOVPN)
                 Assert.Equal({"Lost", "Germany", "UK"}, Names(c.lsvOVPN))
                 c.rbtnV2Ray.Checked = True
                 Assert.Equal({"Lost", "Germany", "France"}, Names(c.lsvOVPN))
                 ' Row 2 of the V2Ray list is France, with port 443 and TLS on.
                 c.lsvOVPN.Items(2).Selected = True
                 Assert.Equal("443", VPNPort)
                 Assert.Equal("true", V2Ray_TLS)
                 c.rbtnVLESS.Checked = True
                 Assert.Equal({"Lost", "France"}, Names(c.lsvOVPN))
                 Click(c.lblHome)
                 Click(c.lblOVPN)
                 Assert.Equal(EnmuVPNModeChoice.VLESS, VPNMode)
                 Assert.Equal({"Lost", "France"}, Names(c.lsvOVPN))
                 c.rbtnTrojan.Checked = True
                 ' Trojan shows the same rows as the page's first list.
                 Assert.Equal({"Lost", "Germany", "UK"}, Names(c.lsvOVPN))
                 Click(c.lblSS5)
                 Assert.Equal({"Lost", "Singapore", "UK"}, Names(c.lsvShadowSocks))
                 Click(c.lblWebVPN)
                 Assert.Equal({"Lost", "Korea", "UK"}, Names(c.lsvWebVPN))
                 c.lsvWebVPN.Items(1).Selected = True
                 Assert.Equal("8080", VPNPort)
                 Click(c.lblIPSec)
                 Assert.Equal({"US West", "Japan", "Hong Kong", "Lost"}, Names(c.lsvIPSec))
                 ' The left status combines the last selected server, Korea from the web VPN page,
                 ' the IPsec page's default IKEv2 mode, and Offline.
                 Assert.Equal("Korea-IKEv2-Offline", c.lblLeftStatus.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub ColumnClickSortsAndMarksTheHeader()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Click(c.lblVPN)
                 ' The protected column-click handler is raised by name. The first click on column
                 ' 0 sorts ascending and adds ▲ to its header, and a second click reverses the
                 ' order and shows ▼.
                 Raise(c.lsvVPN, "OnColumnClick", New ColumnClickEventArgs(0))
                 Assert.Equal({"Hong Kong", "Japan", "Lost", "US West"}, Names(c.lsvVPN))
                 Assert.Equal("Server  ▲", c.clmSrvName.Text)
                 Raise(c.lsvVPN, "OnColumnClick", New ColumnClickEventArgs(0))
                 Assert.Equal({"US West", "Lost", "Japan", "Hong Kong"}, Names(c.lsvVPN))
                 Assert.Equal("Server  ▼", c.clmSrvName.Text)
                 ' Clicking column 6 sorts by address, moves the marker to the address header and
                 ' takes it off the server header.
                 Raise(c.lsvVPN, "OnColumnClick", New ColumnClickEventArgs(6))
                 Assert.Equal({"US West", "Japan", "Hong Kong", "Lost"}, Names(c.lsvVPN))
                 Assert.Equal("Server", c.clmSrvName.Text)
                 Assert.Equal("Address  ▲", c.clmSrvAddr.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub SpeedButtonPingsEveryRowOfThePageShown()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Click(c.lblSS5)
                 c.btnSpeed.PerformClick()
                 ' Column 2 of each row holds the ping result.
                 Dim pings As Func(Of String()) = Function() c.lsvShadowSocks.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(2).Text).ToArray()
                 ' Right after the click, every row shows either Wait or Err.
                 Assert.All(pings(), Sub(p) Assert.True(p = "Wait" OrElse p = "Err"))
                 WaitFor(Function() Not pings().Contains("Wait"), "the replies")
                 ' An unknown name shows Err; loopback answers in 0 or 1 ms, and 0 ms also shows as Err.
                 Assert.Equal("Err", pings()(0))
                 ' The other rows show Err or a whole number above zero.
                 Assert.All(pings().Skip(1), Sub(p) Assert.True(p = "Err" OrElse CInt(p) > 0, p))
             End Sub)
    End Sub

    <Fact>
    Public Sub FlagsRelabelTheWindowAndAreDisabledWhileConnecting()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 ' The flag for Chinese relabels the menus, the column header, the tray menu and
                 ' the settings box, and it returns to the home page.
                 Click(c.pbxcn)
                 Assert.Equal({"首页", "设置", "服务器", "显示窗口", "开机启动"}, {c.lblHome.Text, c.lblSet.Text, c.clmSrvName.Text, c.WindowsToolStripMenuItem.Text, c.cbxSetStartup.Text})
                 Assert.True(c.pnlHome.Visible)
                 Click(c.pbxtw)
                 Assert.Equal({"首頁", "設定", "伺服器", "顯示視窗", "開機啟動"}, {c.lblHome.Text, c.lblSet.Text, c.clmSrvName.Text, c.WindowsToolStripMenuItem.Text, c.cbxSetStartup.Text})
                 Click(c.pbxus)
                 Assert.Equal({"Home", "Settings", "Server", "Show window", "Start with the system"}, {c.lblHome.Text, c.lblSet.Text, c.clmSrvName.Text, c.WindowsToolStripMenuItem.Text, c.cbxSetStartup.Text})
                 ' While connecting, all three flags are disabled. Offline enables them again.
                 c.VPNConnecting()
                 Assert.False(c.pbxus.Enabled OrElse c.pbxcn.Enabled OrElse c.pbxtw.Enabled)
                 c.VPNOffline()
                 Assert.True(c.pbxus.Enabled AndAlso c.pbxcn.Enabled AndAlso c.pbxtw.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsAreStoredAndReadBackOnTheNextStart()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 ' Reads the value named "VPN Access" under the current user's Run key.
                 Dim run As Func(Of Object) = Function() Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run").GetValue("VPN Access")
                 Click(c.lblSet)
                 c.cbxSetStartup.Checked = True
                 ' Startup is registered as the executable's path followed by -startup.
                 Assert.Equal(Application.ExecutablePath & " -startup", run())
                 c.cbxSetUniqueIP.Checked = True
                 c.tbxUniqueIP.Text = "127.0.0.2"
                 ' Clicking the add label stores the dedicated address and shows its OK mark.
                 Click(c.lblSetAddUniqueIP)
                 Assert.True(c.pbxSetUniqueIPOK.Visible)
                 c.cbxRedial.Checked = True
                 c.cbxHide.Checked = True
                 c.cbxSetAutoRoute.Checked = True
                 c.cbxSetCustomRoute.Checked = True
                 ' The key is removed first, so the assert below shows that the click created it.
                 Registry.LocalMachine.DeleteSubKeyTree("System\CurrentControlSet\Control\Network\NewNetworkWindowOff", False)
                 Click(c.lblSetNetworkOff)
                 Assert.True(c.pbxSetNetworkOff.Visible)
                 Assert.NotNull(Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Control\Network\NewNetworkWindowOff"))
                 ' The settings file stores 1 for most options, but AutoRoute is written as True.
                 Assert.Equal({"127.0.0.2", "1", "1", "1", "True", "1"}, {Ini("Account", "UniqueIP"), Ini("Account", "EnableUniqueIP"), Ini("Account", "Redial"), Ini("Account", "Hide"), Ini("Account", "AutoRoute"), Ini("Account", "MyRoute")})
                 Click(c.lblVPN)
                 ' The dedicated IP checkbox on the VPN page forces L2TP and disables the list. It
                 ' sets the address, and the server name is that address after a full-width colon.
                 c.cbxUniqueIP.Checked = True
                 Assert.True(c.rbtnL2TP.Checked)
                 Assert.False(c.lsvVPN.Enabled)
                 Assert.Equal("127.0.0.2", VPNAddr)
                 Assert.Equal("Dedicated IP：127.0.0.2", VPNSrvName)

                 ' The window is disposed and a new one is built, so every check below comes from
                 ' stored settings.
                 c.Dispose()
                 c = Center()
                 c.Show()
                 Assert.True(c.cbxSetStartup.Checked AndAlso c.cbxSetUniqueIP.Checked AndAlso c.cbxRedial.Checked AndAlso c.cbxHide.Checked AndAlso c.cbxSetAutoRoute.Checked AndAlso c.cbxSetCustomRoute.Checked AndAlso c.cbxUniqueIP.Checked)
                 Assert.True(c.btnSetCustomRoute.Enabled)
                 Assert.Equal("127.0.0.2", c.tbxUniqueIP.Text)
                 Assert.True(VPNRedial AndAlso UseAutoRoute)
                 ' Unchecking startup removes the Run value.
                 c.cbxSetStartup.Checked = False
                 Assert.Null(run())
             End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingADnsSetsItOnEachAdapterThatIsUp()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Click(c.lblSet)
                 ' Only adapters that are up and hold an IPv4 address are expected to receive the
                 ' DNS servers.
                 Dim adapters = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().Where(
                     Function(n) n.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up AndAlso
                         n.GetIPProperties().UnicastAddresses.Any(Function(a) a.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork)).ToArray()
                 Assert.NotEmpty(adapters)
                 For Each choice In {New With {.Index = 0, .Servers = "8.8.8.8,8.8.4.4"}, New With {.Index = 1, .Servers = "1.1.1.1,1.0.0.1"}}
                     ' The OK mark is shown first, so the assert proves that a new choice hides
                     ' it.
                     c.pbxSetDnsOK.Visible = True
                     c.cbxDNSList.SelectedIndex = choice.Index
                     Assert.False(c.pbxSetDnsOK.Visible)
                     For Each adapter In adapters
                         Assert.Equal(choice.Servers, Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\Tcpip\Parameters\Interfaces\" & adapter.Id).GetValue("NameServer"))
                     Next
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub CustomRoutesAreEditedSavedAndListedAgain()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 Click(c.lblSet)
                 c.cbxSetCustomRoute.Checked = True
                 Dim add As Action(Of frmRoute, String, String) = Sub(r, subnet, mask)
                                                                      r.tbxSubnet.Text = subnet
                                                                      r.tbxNetmask.Text = mask
                                                                      r.btnAdd.PerformClick()
                                                                  End Sub
                 ' The actions for the route window are registered before the click that opens it.
                 ' Save or Cancel inside them ends the click.
                 WhenShown(Of frmRoute)(Sub(r)
                                           add(r, "10.1.0.0", "16")
                                           add(r, "192.168.5.0", "24")
                                           ' A /31 mask and an empty mask are both rejected, which
                                           ' gives the two boxes asserted below.
                                           add(r, "172.16.0.0", "31")
                                           add(r, "172.16.0.0", "")
                                           r.lbxMyRoute.SelectedIndex = 0
                                           add(r, "10.2.0.0", "15")
                                           r.lbxMyRoute.SelectedIndex = -1
                                           add(r, "1.2.3.0", "24")
                                           r.lbxMyRoute.SelectedIndex = 2
                                           r.btnRemove.PerformClick()
                                           r.btnSave.PerformClick()
                                       End Sub)
                 c.btnSetCustomRoute.PerformClick()
                 Assert.Equal({"|掩码错误", "|掩码错误"}, Boxes)
                 ' my.zone keeps the routes in CIDR form, and the up and down files hold add and
                 ' delete lines ending in LF. For example /15 is 15 one-bits, which gives
                 ' 255.254.0.0.
                 Assert.Equal({"10.2.0.0/15", "192.168.5.0/24"}, File.ReadAllLines(Path.Combine(DataDir(), "my.zone")))
                 Assert.Equal("add 10.2.0.0 mask 255.254.0.0 default METRIC default IF default" & vbLf & "add 192.168.5.0 mask 255.255.255.0 default METRIC default IF default" & vbLf,
                              File.ReadAllText(Path.Combine(DataDir(), "myrouteup.txt")))
                 Assert.Equal("delete 10.2.0.0 mask 255.254.0.0 default METRIC default IF default" & vbLf & "delete 192.168.5.0 mask 255.255.255.0 default METRIC default IF default" & vbLf,
                              File.ReadAllText(Path.Combine(DataDir(), "myroutedwn.txt")))
                 Dim listed As String() = Nothing
                 WhenShown(Of frmRoute)(Sub(r)
                                           listed = r.lbxMyRoute.Items.Cast(Of String)().ToArray()
                                           add(r, "8.8.8.0", "24")
                                           r.btnCancel.PerformClick()
                                       End Sub)
                 c.btnSetCustomRoute.PerformClick()
                 Assert.Equal({"10.2.0.0/15", "192.168.5.0/24"}, listed)
                 Assert.Equal(2, File.ReadAllLines(Path.Combine(DataDir(), "my.zone")).Length)
                 WhenShown(Of frmRoute)(Sub(r)
                                           listed = r.lbxMyRoute.Items.Cast(Of String)().ToArray()
                                           r.btnCancel.PerformClick()
                                       End Sub)
                 ' A third opening lists the same two routes, so the cancelled route never reached
                 ' the saved list.
                 c.btnSetCustomRoute.PerformClick()
                 Assert.Equal({"10.2.0.0/15", "192.168.5.0/24"}, listed)
             End Sub)
    End Sub

    <Fact>
    Public Sub MinimizeHidesToTheTrayAndTheIconBringsItBack()
        OnUI(Sub()
                 LoginTests.LoggedIn()
                 Dim c As frmCenter = Center()
                 ' A left button with a click count of 2 serves both the minimize click and the
                 ' tray double-clicks.
                 Dim mouse As New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)
                 Raise(c.btnMinimize, "OnMouseClick", mouse)
                 Pump(200)
                 ' Minimizing hides the window, takes it off the taskbar and stops the speed
                 ' timer.
                 Assert.False(c.Visible OrElse c.ShowInTaskbar OrElse c.TimerSpeed.Enabled)
                 ' Double-clicking the tray icon restores the window in Normal state and restarts
                 ' the timer. A second double-click hides it again.
                 Raise(c.NotifyIcon, "OnMouseDoubleClick", mouse)
                 WaitFor(Function() c.Visible, "the window back")
                 Assert.True(c.TimerSpeed.Enabled)
                 Assert.Equal(FormWindowState.Normal, c.WindowState)
                 Raise(c.NotifyIcon, "OnMouseDoubleClick", mouse)
                 Pump(200)
                 Assert.False(c.Visible)
                 c.WindowsToolStripMenuItem.PerformClick()
                 Pump(200)
                 Assert.True(c.Visible)
                 c.VPNConnecting()
                 ' While connecting, Exit raises a confirmation box and the window stays open.
                 ' VPNOffline afterwards resets the state.
                 c.ExitToolStripMenuItem.PerformClick()
                 Assert.Equal({"警告|退出会断开当前连接，确定?"}, Boxes)
                 Assert.True(c.Visible)
                 c.VPNOffline()
             End Sub)
    End Sub
End Class
