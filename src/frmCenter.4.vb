' Event handlers for the main window's support links, the server lists, the settings controls and
' the connect and setup buttons. Selecting a row in any list copies its address, name and
' sometimes port or encoding into shared fields such as VPNAddr and VPNSrvName. Settings handlers
' both save each choice with WriteINI to setpath and update the matching field in memory.
' btnConnect_Click is the single entry point for connecting and disconnecting: it reads VPNStatus
' and VPNMode and sends control to the dial, proxy or IKEv1 start and stop routines. Option
' Compare Text makes every plain string comparison here case-insensitive, so "true" and "True"
' compare equal.
Option Compare Text
Imports DotRas
Imports Microsoft.Win32
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class frmCenter
    Inherits System.Windows.Forms.Form

#Region "SupportTeam"
    ''' <summary>
    ''' Each support handler hands a URL or mailto link to the shell, so the default browser or mail
    ''' client opens it.
    ''' </summary>
    Private Sub pbxOSX_Click(sender As Object, e As EventArgs) Handles pbxOSX.Click
        Process.Start("https://bit.do/examplemac")
    End Sub
    Private Sub linklblSupportBBSValue_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Process.Start("https://www.forum.example")
    End Sub
    Private Sub linklblSupportHomeValue_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linklblSupportHomeValue.LinkClicked
        Process.Start("https://bit.do/examplehome")
    End Sub
    Private Sub linklblSupportTicketValue_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linklblSupportTicketValue.LinkClicked
        Process.Start("http://help.example")
    End Sub
    Private Sub linklblSupportEmailValue_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linklblSupportEmailValue.LinkClicked
        Process.Start("mailto:support@mail.example")
    End Sub
    Private Sub lblSupportTwitterValue_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSupportTwitterValue.LinkClicked
        Process.Start("https://t.me/examplechannel")
    End Sub
#End Region
#Region "VPNList"
    ''' <summary>
    ''' Only columns 0 to 3 can be resized; for any later column the event is cancelled and the
    ''' width is put back to its current value.
    ''' </summary>
    Private Sub lsvVPN_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles lsvVPN.ColumnWidthChanging
        If e.ColumnIndex > 3 Then
            e.Cancel = True
            e.NewWidth = lsvVPN.Columns(e.ColumnIndex).Width
        End If
    End Sub
    ''' <summary>
    ''' In every server list, sub-item 0 holds the display name and sub-item 6 holds the address to
    ''' dial. With nothing selected, the previous values are kept.
    ''' </summary>
    Private Sub lsvVPN_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvVPN.SelectedIndexChanged
        If lsvVPN.SelectedItems.Count > 0 Then
            VPNAddr = lsvVPN.SelectedItems.Item(0).SubItems(6).Text
            VPNSrvName = lsvVPN.SelectedItems.Item(0).SubItems(0).Text
        End If
    End Sub
    Private Sub lsvVPN_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lsvVPN.ColumnClick
        ColumnSort(sender, e)
    End Sub
    ''' <summary>
    ''' When not online, a double-click connects. When online, the first call takes the Online
    ''' branch, which ends in VPNOffline; the second call then follows whatever VPNStatus now holds,
    ''' which gives disconnect-then-reconnect to the newly selected row if that status is Offline.
    ''' </summary>
    Private Sub lsvVPN_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lsvVPN.MouseDoubleClick
        If VPNStatus <> EnmuVPNStatus.Online Then
            btnConnect_Click(sender, e)
        Else
            btnConnect_Click(sender, e)
            btnConnect_Click(sender, e)
        End If
    End Sub
    Private Sub lsvIPSec_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles lsvIPSec.ColumnWidthChanging
        If e.ColumnIndex > 3 Then
            e.Cancel = True
            e.NewWidth = lsvIPSec.Columns(e.ColumnIndex).Width
        End If
    End Sub
    Private Sub lsvIPSec_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvIPSec.SelectedIndexChanged
        If lsvIPSec.SelectedItems.Count > 0 Then
            VPNAddr = lsvIPSec.SelectedItems.Item(0).SubItems(6).Text
            VPNSrvName = lsvIPSec.SelectedItems.Item(0).SubItems(0).Text
        End If
    End Sub
    Private Sub lsvIPSec_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lsvIPSec.ColumnClick
        ColumnSort(sender, e)
    End Sub
    Private Sub lsvIPSec_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lsvIPSec.MouseDoubleClick
        If VPNStatus <> EnmuVPNStatus.Online Then
            btnConnect_Click(sender, e)
        Else
            btnConnect_Click(sender, e)
            btnConnect_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' This list allows one more resizable column than the dial lists: columns 0 to 4.
    ''' </summary>
    Private Sub lsvOVPN_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles lsvOVPN.ColumnWidthChanging
        If e.ColumnIndex > 4 Then
            e.Cancel = True
            e.NewWidth = lsvOVPN.Columns(e.ColumnIndex).Width
        End If
    End Sub
    ''' <summary>
    ''' Sub-item 3 of a proxy row is its port, and sub-item 1 holds the protocol label. V2Ray_TLS is
    ''' stored as the text "true" or "false", not as a Boolean.
    ''' </summary>
    Private Sub lsvOVPN_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvOVPN.SelectedIndexChanged
        If lsvOVPN.SelectedItems.Count > 0 Then
            VPNAddr = lsvOVPN.SelectedItems.Item(0).SubItems(6).Text
            VPNSrvName = lsvOVPN.SelectedItems.Item(0).SubItems(0).Text
            VPNPort = lsvOVPN.SelectedItems.Item(0).SubItems(3).Text

            ' InStr returns the 1-based match position, or 0 when there is no match. Any nonzero
            ' position counts as True, so a label such as "x V2Ray-TLS" sets the flag.
            If InStr(1, lsvOVPN.SelectedItems.Item(0).SubItems(1).Text, "V2Ray-TLS", CompareMethod.Text) Then
                V2Ray_TLS = "true"
            Else
                V2Ray_TLS = "false"
            End If

        End If
    End Sub
    ''' <summary>
    ''' Rows in this list are only handled as Trojan, VLESS or V2Ray. Any other mode, for example
    ''' PPTP left over from the dial tab, is switched to Trojan before connecting.
    ''' </summary>
    Private Sub lsvOVPN_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lsvOVPN.MouseDoubleClick
        If VPNStatus <> EnmuVPNStatus.Online Then
            If VPNMode <> EnmuVPNModeChoice.Trojan And VPNMode <> EnmuVPNModeChoice.VLESS And VPNMode <> EnmuVPNModeChoice.V2Ray Then
                VPNMode = EnmuVPNModeChoice.Trojan
            End If
            btnConnect_Click(sender, e)
        Else
            btnConnect_Click(sender, e)
            btnConnect_Click(sender, e)
        End If
    End Sub
    Private Sub lsvOVPN_ColumnClick(sender As Object, e As ColumnClickEventArgs)
        ColumnSort(sender, e)
    End Sub
    Private Sub lsvShadowSocks_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles lsvShadowSocks.ColumnWidthChanging
        If e.ColumnIndex > 4 Then
            e.Cancel = True
            e.NewWidth = lsvShadowSocks.Columns(e.ColumnIndex).Width
        End If
    End Sub
    ''' <summary>
    ''' For ShadowSocks rows, sub-item 3 is the encryption method and not a port; the port and
    ''' password come from text boxes at connect time.
    ''' </summary>
    Private Sub lsvShadowSocks_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvShadowSocks.SelectedIndexChanged
        If lsvShadowSocks.SelectedItems.Count > 0 Then
            VPNAddr = lsvShadowSocks.SelectedItems.Item(0).SubItems(6).Text
            VPNSrvName = lsvShadowSocks.SelectedItems.Item(0).SubItems(0).Text
            Ss5Encode = lsvShadowSocks.SelectedItems.Item(0).SubItems(3).Text
        End If
    End Sub
    Private Sub lsvShadowSocks_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lsvShadowSocks.ColumnClick
        ColumnSort(sender, e)
    End Sub
#End Region
#Region "Settings"
    ''' <summary>
    ''' The Run key value starts the executable with a -startup argument at logon. DeleteValue with
    ''' False does not throw if the value is already absent, so unchecking twice is harmless.
    ''' </summary>
    Private Sub cbxSetStartup_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSetStartup.CheckedChanged
        My.Settings.OnStartup = cbxSetStartup.Checked
        Dim rkApp = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        If cbxSetStartup.Checked Then
            rkApp.SetValue("VPN Access", Application.ExecutablePath + " -startup")
        Else
            rkApp.DeleteValue("VPN Access", False)
        End If
        rkApp.Close()
    End Sub
    ''' <summary>
    ''' Turning the dedicated-IP feature off disables all four related controls but leaves their
    ''' checked state as it is. The INI flag is written as "1" or "0".
    ''' </summary>
    Private Sub cbxSetUniqueIP_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSetUniqueIP.CheckedChanged
        If cbxSetUniqueIP.Checked Then
            lblSetAddUniqueIP.Enabled = True
            tbxUniqueIP.Enabled = True
            cbxUniqueIP.Enabled = True
            cbxWebVdedi.Enabled = True
            cbxXrayPremium.Enabled = True
            WriteINI("Account", "EnableUniqueIP", "1", setpath)
        Else
            lblSetAddUniqueIP.Enabled = False
            tbxUniqueIP.Enabled = False
            cbxUniqueIP.Enabled = False
            cbxWebVdedi.Enabled = False
            cbxXrayPremium.Enabled = False
            WriteINI("Account", "EnableUniqueIP", "0", setpath)
        End If
    End Sub
    ''' <summary>
    ''' Checking this forces L2TP: SSTP and IKEv2 are disabled, and if L2TP was not already
    ''' selected, setting it fires rbtnL2TP_CheckedChanged, which reloads lsvVPN. The address comes
    ''' from the UniqueIP key in the INI file. If that key is missing, VPNAddr becomes empty and
    ''' btnConnect_Click refuses to connect.
    ''' </summary>
    Private Sub cbxUniqueIP_CheckedChanged(sender As Object, e As EventArgs) Handles cbxUniqueIP.CheckedChanged
        If cbxUniqueIP.Checked = True Then
            WriteINI("Account", "UseUnique", 1, setpath)
            lsvVPN.Enabled = False
            rbtnSSTP.Enabled = False
            rbtnIKEv2.Enabled = False
            rbtnL2TP.Checked = True
            VPNAddr = GetINI("Account", "UniqueIP", "", setpath)
            VPNSrvName = "Dedicated IP：" & VPNAddr
        Else
            WriteINI("Account", "UseUnique", 0, setpath)
            lsvVPN.Enabled = True
            rbtnSSTP.Enabled = True
            rbtnIKEv2.Enabled = True
            VPNSrvName = "Random"
            VPNAddr = "u.server.example"
        End If
    End Sub
    ''' <summary>
    ''' VPNRedial is the in-memory copy of the setting; the INI value only matters the next time it
    ''' is loaded.
    ''' </summary>
    Private Sub cbxRedial_CheckedChanged(sender As Object, e As EventArgs) Handles cbxRedial.CheckedChanged
        If cbxRedial.Checked Then
            WriteINI("Account", "Redial", "1", setpath)
            VPNRedial = True
        Else
            WriteINI("Account", "Redial", "0", setpath)
            VPNRedial = False
        End If
    End Sub
    ''' <summary>
    ''' AutoRoute is saved as "True" or "False" text, unlike the "1"/"0" flags next to it, so
    ''' whatever reads it back must expect that form.
    ''' </summary>
    Private Sub cbxSetAutoRoute_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSetAutoRoute.CheckedChanged
        If cbxSetAutoRoute.Checked Then
            WriteINI("Account", "AutoRoute", "True", setpath)
            UseAutoRoute = True
        Else
            WriteINI("Account", "AutoRoute", "False", setpath)
            UseAutoRoute = False
        End If
    End Sub
    ''' <summary>
    ''' Each list entry is expected as three slash-separated parts, for example "Name/a/b", which
    ''' gives "a,b" as the DNS pair. An entry with fewer than three parts throws
    ''' IndexOutOfRangeException. The OK icon is hidden after applying.
    ''' </summary>
    Private Sub cbxDNSList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxDNSList.SelectedIndexChanged
        Dim dns = cbxDNSList.GetItemText(cbxDNSList.SelectedItem).Split("/")
        Dim dnslist = dns(1) + "," + dns(2)
        SetDNS(False, dnslist)
        pbxSetDnsOK.Visible = False
    End Sub
    ''' <summary>
    ''' MyRoute is kept as the string "1" or "0"; btnConnect_Click compares it to "1" to decide
    ''' whether to start AddMyRoute.
    ''' </summary>
    Private Sub cbxSetCustomRoute_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSetCustomRoute.CheckedChanged
        If cbxSetCustomRoute.Checked Then
            btnSetCustomRoute.Enabled = True
            MyRoute = "1"
        Else
            btnSetCustomRoute.Enabled = False
            MyRoute = "0"
        End If
        WriteINI("Account", "MyRoute", MyRoute, setpath)
    End Sub
    ''' <summary>
    ''' CheckedChanged fires on both the radio button being selected and being cleared. The Checked
    ''' guard makes only the newly selected button act, and VPNMode is set before RefreshList fills
    ''' the list for that protocol and SrvGroupSelect.
    ''' </summary>
    Private Sub rbtnPPTP_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnPPTP.CheckedChanged
        If rbtnPPTP.Checked Then
            VPNMode = EnmuVPNModeChoice.PPTP
            RefreshList(lsvVPN, "PPTP", SrvGroupSelect)
            VPNModeDisplay = "PPTP"
        End If
    End Sub
    Private Sub rbtnL2TP_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnL2TP.CheckedChanged
        If rbtnL2TP.Checked Then
            VPNMode = EnmuVPNModeChoice.L2TP
            RefreshList(lsvVPN, "L2TP", SrvGroupSelect)
            VPNModeDisplay = "L2TP"
        End If
    End Sub
    Private Sub rbtnSSTP_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnSSTP.CheckedChanged
        If rbtnSSTP.Checked Then
            VPNMode = EnmuVPNModeChoice.SSTP
            RefreshList(lsvVPN, "SSTP", SrvGroupSelect)
            VPNModeDisplay = "SSTP"
        End If
    End Sub
    ''' <summary>
    ''' IKEv2 and IKEv1 share lsvIPSec, while the other dial protocols share lsvVPN.
    ''' </summary>
    Private Sub rbtnIKE_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnIKEv2.CheckedChanged
        If rbtnIKEv2.Checked Then
            VPNMode = EnmuVPNModeChoice.IKEv2
            RefreshList(lsvIPSec, "IKEv2", SrvGroupSelect)
            VPNModeDisplay = "IKEv2"
        End If
    End Sub
    ''' <summary>
    ''' IKEv1 is allowed only if the ipsecd service key exists and has an ImagePath. Otherwise the
    ''' selection goes back to IKEv2, which fires that handler, and the user is offered the bundled
    ''' installer. A registry read failure takes the same fallback through the Catch.
    ''' </summary>
    Private Sub rbtnIKEv1_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnIKEv1.CheckedChanged
        If rbtnIKEv1.Checked Then
            Dim rkeyShrew = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\services\ipsecd", False)
            Try
                If rkeyShrew IsNot Nothing Then
                    ShrewPath = rkeyShrew.GetValue("ImagePath")
                    rkeyShrew.Close()
                End If
                If ShrewPath IsNot Nothing Then
                    VPNMode = EnmuVPNModeChoice.IKEv1
                    RefreshList(lsvIPSec, "IKEv1", SrvGroupSelect)
                    VPNModeDisplay = "IKEv1"
                Else
                    rbtnIKEv2.Checked = True
                    If MessageBox.Show("Install IKEv1 driver first", "Eror", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        btnSetInstallShrew_Click(sender, e)
                    End If
                End If
            Catch ex As Exception
                rbtnIKEv2.Checked = True
                If MessageBox.Show("Install IKEv1 driver first", "Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    btnSetInstallShrew_Click(sender, e)
                End If
            End Try
        End If
    End Sub
    ''' <summary>
    ''' This runs on every keystroke, so each partial value is saved to the INI file and to
    ''' LocalPort as well.
    ''' </summary>
    Private Sub tbxSSHLocalPort_TextChanged(sender As Object, e As EventArgs)
        WriteINI("Account", "LocalPort", tbxSSHLocalPort.Text, setpath)
        LocalPort = tbxSSHLocalPort.Text
    End Sub
    ''' <summary>
    ''' Any status other than Offline, including Connecting, asks for confirmation before exiting,
    ''' because exiting drops the link.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        If VPNStatus <> EnmuVPNStatus.Offline Then
            If MessageBox.Show("退出会断开当前连接，确定?", "警告", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Application.Exit()
            End If
        Else
            Application.Exit()
        End If
    End Sub
#End Region
#Region "ConnectionButtons"
    ''' <summary>
    ''' Only the first visible panel, checked in this order, is tested. Every row is first marked
    ''' "Wait". One Ping per row is then sent with a 10-second timeout, and the row index is passed
    ''' as the user token so the matching completion handler can find its row. Only exceptions
    ''' thrown while starting a ping mark a row "Err"; timeouts and replies are handled in the
    ''' completion handlers.
    ''' </summary>
    Private Sub btnSpeed_Click(sender As Object, e As EventArgs) Handles btnSpeed.Click
        If pnlVPN.Visible Then
            Dim totalItems As Integer = lsvVPN.Items.Count
            For i As Integer = 0 To totalItems - 1
                lsvVPN.Items(i).SubItems(2).Text = "Wait"
            Next
            For i As Integer = 0 To totalItems - 1
                Dim p As New Ping
                AddHandler p.PingCompleted, AddressOf p_PingCompleted
                Try
                    p.SendAsync(lsvVPN.Items(i).SubItems(6).Text, 10000, i)
                Catch ex As Exception
                    lsvVPN.Items(i).SubItems(2).Text = "Err"
                End Try
            Next
        ElseIf pnlOVPN.Visible Then
            Dim totalItems As Integer = lsvOVPN.Items.Count
            For i As Integer = 0 To totalItems - 1
                lsvOVPN.Items(i).SubItems(2).Text = "Wait"
            Next
            For i As Integer = 0 To totalItems - 1
                Dim p As New Ping
                AddHandler p.PingCompleted, AddressOf Op_PingCompleted
                Try
                    p.SendAsync(lsvOVPN.Items(i).SubItems(6).Text, 10000, i)
                Catch ex As Exception
                    lsvOVPN.Items(i).SubItems(2).Text = "Err"
                End Try
            Next
        ElseIf pnlSS5.Visible Then
            Dim totalItems As Integer = lsvShadowSocks.Items.Count
            For i As Integer = 0 To totalItems - 1
                lsvShadowSocks.Items(i).SubItems(2).Text = "Wait"
            Next
            For i As Integer = 0 To totalItems - 1
                Dim p As New Ping
                AddHandler p.PingCompleted, AddressOf Sp_PingCompleted
                Try
                    p.SendAsync(lsvShadowSocks.Items(i).SubItems(6).Text, 10000, i)
                Catch ex As Exception
                    lsvShadowSocks.Items(i).SubItems(2).Text = "Err"
                End Try
            Next
        ElseIf pnlWebVPN.Visible Then
            Dim totalItems As Integer = lsvWebVPN.Items.Count
            For i As Integer = 0 To totalItems - 1
                lsvWebVPN.Items(i).SubItems(2).Text = "Wait"
            Next
            For i As Integer = 0 To totalItems - 1
                Dim p As New Ping
                AddHandler p.PingCompleted, AddressOf Wp_PingCompleted
                Try
                    p.SendAsync(lsvWebVPN.Items(i).SubItems(6).Text, 10000, i)
                Catch ex As Exception
                    lsvWebVPN.Items(i).SubItems(2).Text = "Err"
                End Try
            Next
        ElseIf pnlIPSec.Visible Then
            Dim totalItems As Integer = lsvIPSec.Items.Count
            For i As Integer = 0 To totalItems - 1
                lsvIPSec.Items(i).SubItems(2).Text = "Wait"
            Next
            For i As Integer = 0 To totalItems - 1
                Dim p As New Ping
                AddHandler p.PingCompleted, AddressOf Ip_PingCompleted
                Try
                    p.SendAsync(lsvIPSec.Items(i).SubItems(6).Text, 10000, i)
                Catch ex As Exception
                    lsvIPSec.Items(i).SubItems(2).Text = "Err"
                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' A dedicated web or premium account overrides any list selection with the address typed in
    ''' tbxUniqueIP. Because of Option Compare Text, "true" also matches here.
    ''' </summary>
    Public Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        pnlMsgBar.Visible = True
        RefreshDis()
        If DediWebV = "True" Or XrayPremium = "True" Then
            VPNAddr = tbxUniqueIP.Text
        End If

        If VPNAddr = "" Then
            MessageBox.Show("Please choose a server to connect", "Err")
            Exit Sub
        End If

        ' VPNStatus picks the action: Connecting means cancel, Offline means connect, Online means
        ' disconnect.
        Select Case VPNStatus
            Case EnmuVPNStatus.Connecting
                ' VPNOffline runs before the stop routines. For dial modes, cancellation runs
                ' CancelVPN on a background thread and then aborts VPNThread; exceptions from
                ' Abort, for example when no thread was ever started, are ignored.
                VPNOffline()
                If VPNMode = EnmuVPNModeChoice.IKEv2 Or VPNMode = EnmuVPNModeChoice.L2TP Or VPNMode = EnmuVPNModeChoice.PPTP Or VPNMode = EnmuVPNModeChoice.SSTP Then
                    Dim T As New Threading.Thread(AddressOf CancelVPN)
                    Try
                        T.IsBackground = True
                        T.Start()
                        VPNThread.Abort()
                    Catch ex As Exception

                    End Try
                ElseIf VPNMode = EnmuVPNModeChoice.SSH Then
                    SSHStop()
                ElseIf VPNMode = EnmuVPNModeChoice.VLESS Or VPNMode = EnmuVPNModeChoice.Trojan Or VPNMode = EnmuVPNModeChoice.V2Ray Or VPNMode = EnmuVPNModeChoice.SS5 Or VPNMode = EnmuVPNModeChoice.WebVPN Then
                    SS5Stop()
                    ' DoEvents and a 1 ms sleep let pending UI messages be processed after
                    ' stopping the proxy process.
                    Application.DoEvents()
                    Threading.Thread.Sleep(1)
                ElseIf VPNMode = EnmuVPNModeChoice.IKEv1 Then
                    IKEv1Stop()
                End If
            Case EnmuVPNStatus.Offline
                If VPNAddr = "" Then
                    MessageBox.Show("Please choose a server")
                    Exit Sub
                End If
                ' The chosen server, mode, UUIDs and port are saved before dialing, so the last
                ' attempt is in the INI file even if it fails.
                WriteINI("Account", "SrvAddr", VPNAddr, setpath)
                WriteINI("Account", "SrvName", VPNSrvName, setpath)
                WriteINI("Account", "Mode", VPNMode, setpath)
                WriteINI("Account", "UUIDs", UUIDs, setpath)
                WriteINI("Account", "Port", VPNPort, setpath)
                ' Route setup runs on background threads alongside the connection attempt, so it
                ' can finish before or after the tunnel comes up.
                If UseAutoRoute Then
                    Dim s As New System.Threading.Thread(AddressOf AddAutoRoute)
                    s.IsBackground = True
                    s.Start()
                End If
                If MyRoute = "1" Then
                    Dim s As New System.Threading.Thread(AddressOf AddMyRoute)
                    s.IsBackground = True
                    s.Start()
                End If
                ' VPNConnecting runs before CheckP2P. If IsP2P is set, the method calls itself
                ' again and the status VPNConnecting left decides what happens; under Connecting,
                ' that is the cancel path.
                VPNConnecting()
                If VPNMode = EnmuVPNModeChoice.IKEv2 Or VPNMode = EnmuVPNModeChoice.L2TP Or VPNMode = EnmuVPNModeChoice.PPTP Or VPNMode = EnmuVPNModeChoice.SSTP Then
                    CheckP2P()
                    If IsP2P Then
                        btnConnect_Click(sender, e)
                        Exit Sub
                    End If
                    ' Dial-based modes connect on VPNThread so the window stays responsive. The
                    ' Connecting branch can abort this same thread field.
                    VPNThread = New Threading.Thread(AddressOf VPNConnect)
                    VPNThread.IsBackground = True
                    VPNThread.Start()
                ElseIf VPNMode = EnmuVPNModeChoice.SS5 Then
                    ' ShadowSocks needs both a port and a password from the text boxes. If either
                    ' is empty, the method calls itself again, so the state set by VPNConnecting
                    ' is undone through the cancel branch.
                    If tbxSSPass.Text = "" Or tbxSSPort.Text = "" Then
                        MessageBox.Show("Please set your ShadowSocks Port and Password", "Err")
                        btnConnect_Click(sender, e)
                        Exit Sub
                    End If
                    VPNPort = tbxSSPort.Text
                    Ss5Pass = tbxSSPass.Text
                    SS5Start()
                ElseIf VPNMode = EnmuVPNModeChoice.VLESS Or VPNMode = EnmuVPNModeChoice.Trojan Or VPNMode = EnmuVPNModeChoice.V2Ray Or VPNMode = EnmuVPNModeChoice.WebVPN Then
                    CheckP2P()
                    If IsP2P Then
                        btnConnect_Click(sender, e)
                        Exit Sub
                    End If
                    ' All four proxy modes start through SS5Start. VPNMode and the fields set when
                    ' a row was selected decide what it launches.
                    If VPNMode = EnmuVPNModeChoice.VLESS Then
                        SS5Start()
                    ElseIf VPNMode = EnmuVPNModeChoice.Trojan Then
                        SS5Start()
                    ElseIf VPNMode = EnmuVPNModeChoice.V2Ray Then
                        SS5Start()
                    ElseIf VPNMode = EnmuVPNModeChoice.WebVPN Then
                        SS5Start()
                    End If
                ElseIf VPNMode = EnmuVPNModeChoice.IKEv1 Then
                    IKEv1Connect()
                End If
            Case EnmuVPNStatus.Online
                ' Dial-mode disconnects run on a new thread stored in VPNThread, replacing the
                ' connect thread reference. VPNOffline is called right away for every mode,
                ' without waiting for that thread.
                If VPNMode = EnmuVPNModeChoice.IKEv2 Or VPNMode = EnmuVPNModeChoice.L2TP Or VPNMode = EnmuVPNModeChoice.PPTP Or VPNMode = EnmuVPNModeChoice.SSTP Then
                    VPNThread = New Threading.Thread(AddressOf VPNDisconnect)
                    VPNThread.IsBackground = True
                    VPNThread.Start()
                ElseIf VPNMode = EnmuVPNModeChoice.SS5 Or VPNMode = EnmuVPNModeChoice.V2Ray Or VPNMode = EnmuVPNModeChoice.Trojan Or VPNMode = EnmuVPNModeChoice.WebVPN Or VPNMode = EnmuVPNModeChoice.VLESS Then
                    SS5Stop()
                    Application.DoEvents()
                    Threading.Thread.Sleep(1)
                ElseIf VPNMode = EnmuVPNModeChoice.IKEv1 Then
                    IKEv1Stop()
                End If
                VPNOffline()
        End Select
    End Sub
#End Region
#Region "SetupButtons"
    ''' <summary>
    ''' The same button both starts and cancels: if the worker is busy, only a cancel is requested,
    ''' which the worker must check for itself. The status text is still changed to "Updating".
    ''' </summary>
    Private Sub btnSetUpdateList_Click(sender As Object, e As EventArgs) Handles btnSetUpdateList.Click
        pnlMsgBar.Visible = True
        lblMsg.Text = "Updating server list..."
        If BackgroundWorkerServerList.IsBusy Then
            BackgroundWorkerServerList.CancelAsync()
        Else
            BackgroundWorkerServerList.RunWorkerAsync()
        End If
    End Sub
    ''' <summary>
    ''' ikev1.exe is launched from the bin folder next to the executable only if the user confirms.
    ''' A missing file or a failed launch is silently ignored.
    ''' </summary>
    Private Sub btnSetInstallShrew_Click(sender As Object, e As EventArgs) Handles btnSetInstallShrew.Click
        Try
            If MessageBox.Show("Please choose Standard Edition when install", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Process.Start(Application.StartupPath & "\bin\ikev1.exe")
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works like the server-list button: it toggles BackgroundWorkerGetRoutes between starting and
    ''' requesting cancellation.
    ''' </summary>
    Private Sub btnSetUpdateCNRoute_Click(sender As Object, e As EventArgs) Handles btnSetUpdateCNRoute.Click
        pnlMsgBar.Visible = True
        lblMsg.Text = "Updating route tables..."
        If BackgroundWorkerGetRoutes.IsBusy Then
            BackgroundWorkerGetRoutes.CancelAsync()
        Else
            BackgroundWorkerGetRoutes.RunWorkerAsync()
        End If
    End Sub
    ''' <summary>
    ''' The route editor opens modally, so this window waits until it closes.
    ''' </summary>
    Private Sub btnSetCustomRoute_Click(sender As Object, e As EventArgs) Handles btnSetCustomRoute.Click
        frmRoute.ShowDialog()
    End Sub
#End Region

End Class
