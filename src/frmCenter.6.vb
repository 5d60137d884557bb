' Main-window logic for showing VPN connection state, loading saved preferences from the INI file
' at setpath into controls and shared fields, sampling network throughput, and reacting to
' protocol and option controls. VPNConnecting, VPNOnline and VPNOffline each set the status fields
' and then call RefreshDis, which builds the status label and button caption from them.
' VPNConnecting disables the other protocol tabs and the language buttons, and VPNOffline
' re-enables them. CenterInit reads the settings back, while the checkbox handlers write each
' change through WriteINI. Because Option Compare Text is on, every string comparison here ignores
' case, so "true" matches "True".
Option Compare Text

Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Net.Sockets
Imports System.Net.WebRequestMethods
Imports DotRas
Imports System.Net.Dns
Imports System.Windows.Forms.DataFormats
Imports System.Net.NetworkInformation
Imports System.Net.Mail
Imports System.Management
Imports LitJson

Partial Public Class frmCenter
    Inherits Form

#Region "Properties"

#Region "VPN Status"
    ''' <summary>
    ''' Resets the UI to the disconnected state and re-enables every protocol tab and language
    ''' button that VPNConnecting disabled.
    ''' </summary>
    Public Sub VPNOffline()
        lblMsg.Text = StatusBar + "OFFLINE"
        BtnConnectDisplay = "Connect"
        VPNStatusDisplay = "OFFLINE"
        VPNStatus = EnmuVPNStatus.Offline
        RefreshDis()
        NotifyIcon.Icon = MyIconR
        NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
        NotifyIcon.BalloonTipText = "VPN Offline"
        NotifyIcon.ShowBalloonTip(2)
        ' Route cleanup runs only for the dial-based modes IKEv2, L2TP, PPTP and IKEv1; SSTP and
        ' the proxy modes skip it. Each cleanup runs on a background thread so the UI does not
        ' wait for it, and such a thread does not keep the process alive at exit.
        If UseAutoRoute And (VPNMode = EnmuVPNModeChoice.IKEv2 Or VPNMode = EnmuVPNModeChoice.L2TP Or VPNMode = EnmuVPNModeChoice.PPTP Or VPNMode = EnmuVPNModeChoice.IKEv1) Then
            Dim thread = New Thread(New ThreadStart(AddressOf DelAutoRoute))
            thread.IsBackground = True
            thread.Start()
        End If
        If MyRoute = "1" And (VPNMode = EnmuVPNModeChoice.IKEv2 Or VPNMode = EnmuVPNModeChoice.L2TP Or VPNMode = EnmuVPNModeChoice.PPTP Or VPNMode = EnmuVPNModeChoice.IKEv1) Then
            Dim thread = New Thread(New ThreadStart(AddressOf DelMyRoute))
            thread.IsBackground = True
            thread.Start()
        End If

        lblVPN.Enabled = True
        lblOVPN.Enabled = True
        lblSS5.Enabled = True
        lblIPSec.Enabled = True
        lblWebVPN.Enabled = True
        pnlMsgBar.Visible = True
        TimerMsgBar.Enabled = True

        pbxus.Enabled = True
        pbxcn.Enabled = True
        pbxtw.Enabled = True
        RefreshDis()
    End Sub
    ''' <summary>
    ''' Does not re-enable the protocol tabs, so only the tab left enabled by VPNConnecting stays
    ''' usable while connected. The language buttons are re-enabled.
    ''' </summary>
    Public Sub VPNOnline()
        lblMsg.Text = StatusBar + "Connected"
        BtnConnectDisplay = "Disconnect"
        VPNStatusDisplay = "ONLINE"
        VPNStatus = EnmuVPNStatus.Online

        RefreshDis()
        NotifyIcon.Icon = MyIconG
        NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
        NotifyIcon.BalloonTipText = "VPN Online"
        NotifyIcon.ShowBalloonTip(2)

        pnlMsgBar.Visible = True
        TimerMsgBar.Enabled = True

        ' With the hide option on, the window minimizes and TimerSpeed stops, so throughput
        ' sampling pauses while the window is hidden.
        If cbxHide.Checked Then
            WindowState = FormWindowState.Minimized
            TimerSpeed.Enabled = False
        End If


        pbxus.Enabled = True
        pbxcn.Enabled = True
        pbxtw.Enabled = True
    End Sub
    ''' <summary>
    ''' Puts the UI into the dialing state and leaves only the active protocol's tab enabled, which
    ''' lets the user cancel from it.
    ''' </summary>
    Public Sub VPNConnecting()
        pbxMsgBar.Visible = True

        lblMsg.Text = StatusBar + "Connecting..."
        BtnConnectDisplay = "Cancel"
        VPNStatusDisplay = "Connecting..."
        VPNStatus = EnmuVPNStatus.Connecting
        RefreshDis()
        NotifyIcon.Icon = MyIconY
        NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
        NotifyIcon.BalloonTipText = "Connecting..."
        NotifyIcon.ShowBalloonTip(1)

        lblVPN.Enabled = False
        lblOVPN.Enabled = False
        lblSS5.Enabled = False
        lblIPSec.Enabled = False
        lblWebVPN.Enabled = False
        ' Modes map to tabs as follows: SS5 to lblSS5; VLESS, Trojan and V2Ray share lblOVPN;
        ' IKEv1 and IKEv2 share lblIPSec; WebVPN goes to lblWebVPN; every other mode, such as
        ' L2TP, PPTP or SSTP, falls to lblVPN.
        If VPNMode = EnmuVPNModeChoice.SS5 Then
            lblSS5.Enabled = True
        ElseIf VPNMode = EnmuVPNModeChoice.VLESS Then
            lblOVPN.Enabled = True
        ElseIf VPNMode = EnmuVPNModeChoice.Trojan Then
            lblOVPN.Enabled = True
        ElseIf VPNMode = EnmuVPNModeChoice.V2Ray Then
            lblOVPN.Enabled = True
        ElseIf VPNMode = EnmuVPNModeChoice.IKEv1 Then
            lblIPSec.Enabled = True
        ElseIf VPNMode = EnmuVPNModeChoice.IKEv2 Then
            lblIPSec.Enabled = True
        ElseIf VPNMode = EnmuVPNModeChoice.WebVPN Then
            lblWebVPN.Enabled = True
        Else
            lblVPN.Enabled = True
        End If

        ' The language buttons call CenterInit, which reloads VPNMode from the settings file.
        ' They stay disabled until the dial ends so the mode cannot change mid-dial.
        pbxus.Enabled = False
        pbxcn.Enabled = False
        pbxtw.Enabled = False
    End Sub
#End Region

    ''' <summary>
    ''' Starts the loading animation, then the geo lookup worker. Calling RunWorkerAsync on a
    ''' BackgroundWorker that is already busy throws InvalidOperationException, and that exception
    ''' is swallowed here, so repeated clicks do not start a second lookup.
    ''' </summary>
    Private Sub RefreshLoadingProgress_Click(sender As Object, e As EventArgs) Handles RefreshLoadingProgress.Click
        RefreshLoadingProgress.Start()
        Try
            BackgroundWorkerGetGeo.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stores "1" or "0", the same values CenterInit tests for. When CenterInit sets Checked it
    ''' fires this handler again, which rewrites the value just read.
    ''' </summary>
    Private Sub cbxHide_CheckedChanged(sender As Object, e As EventArgs) Handles cbxHide.CheckedChanged
        If cbxHide.Checked Then
            WriteINI("Account", "Hide", "1", setpath)
        Else
            WriteINI("Account", "Hide", "0", setpath)
        End If
    End Sub
    ''' <summary>
    ''' The three tun checkboxes share the single ClashMode key. CenterInit sets all three together,
    ''' and each one fires its own handler, so the key is written up to three times with the same
    ''' value.
    ''' </summary>
    Private Sub cbxTunXray_CheckedChanged(sender As Object, e As EventArgs) Handles cbxTunXray.CheckedChanged
        If cbxTunXray.Checked Then
            ClashMode = "tun"
            WriteINI("Account", "ClashMode", "tun", setpath)
        Else
            ClashMode = "app"
            WriteINI("Account", "ClashMode", "app", setpath)
        End If
    End Sub
    ''' <summary>
    ''' Restores state from the INI file, one setting per Try block, so a failure falls back for
    ''' that setting alone. A missing key comes back as "", which most checks treat as off, because
    ''' only the exact "1", "True" or "tun" turns an option on.
    ''' </summary>
    Sub CenterInit()
        ' This is a shared property, so it turns off cross-thread access checks for every control
        ' in the process, not only for this form.
        CheckForIllegalCrossThreadCalls = False

        Try
            If (GetINI("Account", "MyRoute", "", setpath) <> "1") Then
                cbxSetCustomRoute.Checked = False
            Else
                cbxSetCustomRoute.Checked = True
                ' The custom-route button is enabled only on this branch and is never disabled
                ' here, so it keeps any earlier enabled state.
                btnSetCustomRoute.Enabled = True
            End If

        Catch ex As Exception
            cbxSetCustomRoute.Checked = False
        End Try

        Dim SSPort, SSPass As String
        Try
            SSPort = GetINI("Shadow", "Port", "", setpath)
            SSPass = GetINI("Shadow", "Pass", "", setpath)
        Catch ex As Exception
            SSPort = ""
            SSPass = ""
        End Try
        '************************************Start INI Init************************************
        '*          VPN Connection Prefence
        Try
            If (GetINI("Account", "Redial", "", setpath) <> "1") Then
                cbxRedial.Checked = False
            Else
                cbxRedial.Checked = True
            End If
        Catch ex As Exception
            cbxRedial.Checked = False
        End Try

        Try
            VPNSrvName = GetINI("Account", "SrvName", "", setpath)
        Catch ex As Exception
            VPNSrvName = "USA"
        End Try

        Try
            VPNAddr = GetINI("Account", "SrvAddr", "", setpath)
        Catch ex As Exception
            VPNAddr = "vpn.example"
        End Try
        '*          VPN   connection extend prefence
        Try
            ' A missing Mode key gives "", and CInt("") throws, so VPNPort is never read and both
            ' fall back together: port "465" with L2TP.
            VPNMode = CInt(GetINI("Account", "Mode", "", setpath))
            VPNPort = GetINI("Account", "Port", "", setpath)
        Catch ex As Exception
            VPNPort = "465"
            VPNMode = EnmuVPNModeChoice.L2TP
        End Try

        ' The local proxy port is always 1080 and does not come from the file.
        LocalPort = "1080"

        Try
            UseDNS = GetINI("Account", "UseDNS", "", setpath)
        Catch ex As Exception
            UseDNS = "0"
        End Try

        '*          Special prefence
        Try
            If (GetINI("Account", "UseUnique", "", setpath) <> "1") Then
                cbxUniqueIP.Checked = False
            Else
                cbxUniqueIP.Checked = True
            End If
        Catch ex As Exception
            cbxUniqueIP.Checked = False
        End Try

        Try
            If (GetINI("Account", "EnableUniqueIP", "", setpath) <> "1") Then
                cbxSetUniqueIP.Checked = False
            Else
                cbxSetUniqueIP.Checked = True
                ' The dedicated address is loaded only when EnableUniqueIP is "1". Otherwise
                ' tbxUniqueIP keeps whatever text it already had.
                tbxUniqueIP.Text = GetINI("Account", "UniqueIP", "", setpath)
            End If
        Catch ex As Exception
            cbxSetUniqueIP.Checked = False
        End Try
        Try
            ' AutoRoute is stored as "True" rather than "1", so a value of "1" here leaves
            ' auto-routing off.
            If (GetINI("Account", "AutoRoute", "", setpath) <> "True") Then
                UseAutoRoute = False
                cbxSetAutoRoute.Checked = False
            Else
                UseAutoRoute = True
                cbxSetAutoRoute.Checked = True
            End If
        Catch ex As Exception
            UseAutoRoute = False
            cbxSetAutoRoute.Checked = False
        End Try

        '*          Tun mode Prefence
        Try
            If (GetINI("Account", "ClashMode", "", setpath) <> "tun") Then
                cbxTunSS.Checked = False
                cbxTunWebV.Checked = False
                cbxTunXray.Checked = False
            Else
                cbxTunSS.Checked = True
                cbxTunWebV.Checked = True
                cbxTunXray.Checked = True

            End If
        Catch ex As Exception
            cbxTunSS.Checked = False
            cbxTunWebV.Checked = False
            cbxTunXray.Checked = False
        End Try

        Try
            If (GetINI("Account", "Hide", "", setpath) <> "1") Then
                cbxHide.Checked = False
            Else
                cbxHide.Checked = True
            End If
        Catch ex As Exception
            cbxHide.Checked = False
        End Try

        Try
            If (GetINI("Account", "XrayPremium", "", setpath) = "True") Then
                cbxXrayPremium.Checked = True
            Else
                cbxXrayPremium.Checked = False
            End If
        Catch ex As Exception
            cbxXrayPremium.Checked = False
        End Try

        Try
            If (GetINI("Account", "DediWebV", "", setpath) = "True") Then
                cbxWebVdedi.Checked = True
            Else
                cbxWebVdedi.Checked = False
            End If
        Catch ex As Exception
            cbxWebVdedi.Checked = False
        End Try

        '*          Shadowsocks    preference
        tbxSSPort.Text = SSPort
        tbxSSPass.Text = SSPass
        tbxSSHLocalPort.Text = LocalPort

        lblHomeAccountNameValue.Text = VPNUserName.ToUpper
        lblHomeAccountTypeValue.Text = jGroup.ToUpper
        lblHomeAccountExpireValue.Text = jDate
        lblVersion.Text = Application.ProductVersion
        ' The startup flag comes from the application's user settings, not from the INI file.
        If My.Settings.OnStartup = True Then
            cbxSetStartup.Checked = True
        Else
            cbxSetStartup.Checked = False
        End If
        '*      Set VPNModeDisplay
        If VPNMode = EnmuVPNModeChoice.IKEv1 Then
            VPNModeDisplay = "IKEv1"
        ElseIf VPNMode = EnmuVPNModeChoice.IKEv2 Then
            VPNModeDisplay = "IKEv2"
            rbtnIKEv2.Checked = True
        ElseIf VPNMode = EnmuVPNModeChoice.L2TP Then
            VPNModeDisplay = "L2TP"
            rbtnL2TP.Checked = True
        ElseIf VPNMode = EnmuVPNModeChoice.PPTP Then
            VPNModeDisplay = "PPTP"
            rbtnPPTP.Checked = True
        ElseIf VPNMode = EnmuVPNModeChoice.SSTP Then
            VPNModeDisplay = "SSTP"
            rbtnSSTP.Checked = True
        ElseIf VPNMode = EnmuVPNModeChoice.SS5 Then
            VPNModeDisplay = "ShadowSocks"
        ElseIf VPNMode = EnmuVPNModeChoice.Trojan Then
            VPNModeDisplay = "Trojan"
        ElseIf VPNMode = EnmuVPNModeChoice.V2Ray Then
            VPNModeDisplay = "V2Ray"
        ElseIf VPNMode = EnmuVPNModeChoice.WebVPN Then
            VPNModeDisplay = "WebVPN"
        ElseIf VPNMode = EnmuVPNModeChoice.VLESS Then
            VPNModeDisplay = "VLESS"
        End If
        RefreshDis()
    End Sub
    ''' <summary>
    ''' The static arrays keep each interface's byte counters from the previous call, and the rate
    ''' is the difference between the current and stored values. For example, a stored 1,000,000
    ''' sent bytes and a current 1,250,000 adds 250,000 to TotalSent. On the first pass InitNicStats
    ''' is False, so only the baselines are stored and 0 is shown.
    ''' </summary>
    Public Sub GetSpeed()
        Static bytesSent(3) As Long
        Static bytesReceived(3) As Long
        Dim idx As Integer = 0
        Dim sent(3) As Long
        Dim received(3) As Long
        Dim TotalSent As Long = 0
        Dim TotalReceived As Long = 0

        Try

            For Each nic As System.Net.NetworkInformation.NetworkInterface In nics
                ' idx advances for interfaces that are down as well, so each slot stays tied to
                ' the interface's position in nics.
                If nic.OperationalStatus = System.Net.NetworkInformation.OperationalStatus.Up Then
                    Try

                        Dim ipv4Stats As System.Net.NetworkInformation.IPv4InterfaceStatistics = nic.GetIPv4Statistics()
                        If InitNicStats Then
                            sent(idx) = ipv4Stats.BytesSent - bytesSent(idx)
                            received(idx) = ipv4Stats.BytesReceived - bytesReceived(idx)
                        End If
                        bytesSent(idx) = ipv4Stats.BytesSent
                        bytesReceived(idx) = ipv4Stats.BytesReceived

                        TotalSent += sent(idx)
                        TotalReceived += received(idx)

                        sent(idx) = 0
                        received(idx) = 0
                    Catch ex As Exception

                    End Try
                End If
                idx += 1
                ' Pumps messages and pauses 10 ms per interface, so a long interface list
                ' stretches one sampling pass.
                Application.DoEvents()
                Thread.Sleep(10)
            Next
            ' Set only after a full pass has stored the baselines, so the next call computes real
            ' differences.
            InitNicStats = True
        Catch ex As Exception

        End Try

        Try
            ' Negative totals, for example after a counter resets to a lower value, are shown as 0
            ' rather than as a negative rate.
            UpdateLabelText(BytesConverter(If(TotalSent < 0, 0, TotalSent)) & "/s", lblHomeNetworkUpValue)
            UpdateLabelText(BytesConverter(If(TotalReceived < 0, 0, TotalReceived)) & "/s", lblHomeNetworkDwnValue)
        Catch ex As Exception
            UpdateLabelText("0 KBps", lblHomeNetworkUpValue)
            UpdateLabelText("0 KBps", lblHomeNetworkDwnValue)
        End Try


        TotalSent = 0
        TotalReceived = 0
    End Sub
    ''' <summary>
    ''' Invoke runs the delegate synchronously, so the caller blocks until the label is updated.
    ''' </summary>
    Private Sub UpdateLabelText(ByVal text As String, ByVal control As Control)
        ' 使用Invoke方法将代码执行委托给拥有Control的线程
        Invoke(New MethodInvoker(Sub()

                                     control.Text = text
                                 End Sub))
    End Sub
    Sub CancelVPN()
        ' Cancels a dial that DotRas has started asynchronously, which lets the Cancel caption set
        ' by VPNConnecting stop a connection attempt.
        RasDialer.DialAsyncCancel()
    End Sub
    Private Sub ToolStripMenuItemViewVPNLog_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemViewVPNLog.Click
        ' Opens the log file with whatever program the shell associates with .txt files.
        System.Diagnostics.Process.Start(Application.StartupPath & "\data\error.txt")
    End Sub

    Private Sub pbxus_Click(sender As Object, e As EventArgs) Handles pbxus.Click
        ' The UI culture is set before _C_UILanguage._Main relabels the form. CenterInit then
        ' restores control state from the settings file.
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
        ' After relabeling, the form returns to the home panel, reloads settings and refreshes the
        ' geo information.
        Call _C_UILanguage._Main(Me)

        ChangePanel(pnlHome)
        Call CenterInit()
        GetGeo()

    End Sub
    ''' <summary>
    ''' CheckedChanged fires both when a radio button is checked and when it is cleared, so only the
    ''' newly checked button acts. Trojan, V2Ray and VLESS all load their servers into the same
    ''' lsvOVPN list, and the chosen mode is not written to the file here.
    ''' </summary>
    Private Sub rbtnTrojan_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnTrojan.CheckedChanged
        If rbtnTrojan.Checked Then
            VPNMode = EnmuVPNModeChoice.Trojan
            RefreshList(lsvOVPN, "Trojan", "ALL")
            VPNModeDisplay = "Trojan"

        End If
    End Sub

    Private Sub rbtnV2Ray_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnV2Ray.CheckedChanged
        If rbtnV2Ray.Checked Then
            VPNMode = EnmuVPNModeChoice.V2Ray
            RefreshList(lsvOVPN, "V2Ray", "ALL")
            VPNModeDisplay = "V2Ray"

        End If
    End Sub
    Private Sub rbtnVLESS_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnVLESS.CheckedChanged
        If rbtnVLESS.Checked Then
            VPNMode = EnmuVPNModeChoice.VLESS
            RefreshList(lsvOVPN, "VLESS", "ALL")
            VPNModeDisplay = "VLESS"

        End If
    End Sub
    Private Sub cbxTunSS_CheckedChanged(sender As Object, e As EventArgs) Handles cbxTunSS.CheckedChanged

        If cbxTunSS.Checked Then
            ClashMode = "tun"
            WriteINI("Account", "ClashMode", "tun", setpath)

        Else
            ClashMode = "app"
            WriteINI("Account", "ClashMode", "app", setpath)

        End If
    End Sub

    ''' <summary>
    ''' When premium is on, the server list is disabled, so selecting an entry in it cannot change
    ''' the target.
    ''' </summary>
    Private Sub cbxXrayPremium_CheckedChanged(sender As Object, e As EventArgs) Handles cbxXrayPremium.CheckedChanged
        If cbxXrayPremium.Checked Then
            lsvOVPN.Enabled = False
            XrayPremium = "True"
            WriteINI("Account", "XrayPremium", "True", setpath)
        Else
            lsvOVPN.Enabled = True
            XrayPremium = "False"
            WriteINI("Account", "XrayPremium", "False", setpath)
        End If
    End Sub
    Private Sub cbxTunWebV_CheckedChanged(sender As Object, e As EventArgs) Handles cbxTunWebV.CheckedChanged
        If cbxTunWebV.Checked Then
            ClashMode = "tun"
            WriteINI("Account", "ClashMode", "tun", setpath)

        Else
            ClashMode = "app"
            WriteINI("Account", "ClashMode", "app", setpath)

        End If
    End Sub
    ''' <summary>
    ''' VPNAddr is copied from tbxUniqueIP only at the moment the box is checked, so later edits to
    ''' the text do not reach it. Unchecking it does not restore the previous address or name until
    ''' a list item is selected.
    ''' </summary>
    Private Sub cbxWebVdedi_CheckedChanged(sender As Object, e As EventArgs) Handles cbxWebVdedi.CheckedChanged
        If cbxWebVdedi.Checked Then
            WriteINI("Account", "DediWebV", "True", setpath)
            DediWebV = "True"
            lsvWebVPN.Enabled = False
            VPNAddr = tbxUniqueIP.Text
            VPNSrvName = "Dedicated IP"

        Else
            WriteINI("Account", "DediWebV", "False", setpath)
            lsvWebVPN.Enabled = True
            DediWebV = "False"
        End If
    End Sub
    Private Sub rbtnWebV_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnWebV.CheckedChanged
        If rbtnWebV.Checked Then
            VPNMode = EnmuVPNModeChoice.WebVPN
            RefreshList(lsvWebVPN, "WebVPN", "ALL")
            VPNModeDisplay = "WebVPN"
        End If
    End Sub

    ''' <summary>
    ''' Column 0 holds the server name, column 3 the port and column 6 the address. With no
    ''' selection, the previous target is kept.
    ''' </summary>
    Private Sub lsvWebVPN_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvWebVPN.SelectedIndexChanged
        If lsvWebVPN.SelectedItems.Count > 0 Then
            VPNAddr = lsvWebVPN.SelectedItems(0).SubItems(6).Text
            VPNSrvName = lsvWebVPN.SelectedItems(0).SubItems(0).Text
            VPNPort = lsvWebVPN.SelectedItems(0).SubItems(3).Text
        End If
    End Sub

    ''' <summary>
    ''' When not online the connect handler runs once. When online it runs twice in a row, so the
    ''' selected server takes over the current session.
    ''' </summary>
    Private Sub lsvWebVPN_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lsvWebVPN.MouseDoubleClick
        If VPNStatus <> EnmuVPNStatus.Online Then
            Call btnConnect_Click(sender, e)
        Else
            Call btnConnect_Click(sender, e)
            Call btnConnect_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Columns after index 3 cannot be resized: the drag is cancelled and the width stays at its
    ''' current value.
    ''' </summary>
    Private Sub lsvWebVPN_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles lsvWebVPN.ColumnWidthChanging
        If e.ColumnIndex > 3 Then
            e.Cancel = True
            e.NewWidth = lsvWebVPN.Columns(e.ColumnIndex).Width
        End If
    End Sub


    ''' <summary>
    ''' Both server lists use the same ColumnSort routine, so their sorting behaves the same way.
    ''' </summary>
    Private Sub lsvOVPN_ColumnClick_1(sender As Object, e As ColumnClickEventArgs) Handles lsvOVPN.ColumnClick
        ColumnSort(sender, e)
    End Sub

    Private Sub lsvWebVPN_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lsvWebVPN.ColumnClick
        ColumnSort(sender, e)
    End Sub

    Private Sub LinkLabel1_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("https://downloads.example")
    End Sub

    Private Sub tbxUniqueIP_MouseEnter(sender As Object, e As EventArgs) Handles tbxUniqueIP.MouseEnter
        ToolTipDedi.Show("Server address like:  adrees[:port] ", tbxUniqueIP)
    End Sub

    Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
        System.Diagnostics.Process.Start("https://shop.example/member/cart.php?a=add&pid=127")
    End Sub

    Private Sub pbxcn_Click(sender As Object, e As EventArgs) Handles pbxcn.Click
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("zh")
        Call _C_UILanguage._Main(Me)
        ChangePanel(pnlHome)
        Call CenterInit()
        GetGeo()
    End Sub

    Private Sub pbxtw_Click(sender As Object, e As EventArgs) Handles pbxtw.Click
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("zh-TW")
        Call _C_UILanguage._Main(Me)

        ChangePanel(pnlHome)
        Call CenterInit()
        GetGeo()
    End Sub

    ''' <summary>
    ''' Builds the status line from three parts, for example "USA-L2TP-OFFLINE", and sets the
    ''' connect button's caption to match the current state.
    ''' </summary>
    Private Sub RefreshDis()
        lblLeftStatus.Text = VPNSrvName & "-" & VPNModeDisplay & "-" & VPNStatusDisplay
        btnConnect.Text = BtnConnectDisplay
    End Sub

#End Region

End Class
