' Event handlers for the main window of a VPN client. On load the window disables IKEv2 and SSTP
' on older Windows, starts the message-bar timer wiring and reads the saved account values from
' the INI file at setpath into VPNAddr, VPNSrvName, VPNMode and UUIDs. On close it hangs up the
' dial-up connection found through connectionHandle and stops the proxy helpers. Between those two
' points, minimizing hides the window to the tray icon, the drag fields move the borderless
' window, and menu labels swap the visible panel. The settings handlers write to the registry or
' the INI file. TimerSpeed runs only while the window is shown: every path that minimizes it stops
' the timer, and every path that restores it restarts the timer.
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports DotRas
Imports System.Net.Sockets
Imports System.Management
Partial Public Class frmCenter
    Inherits System.Windows.Forms.Form

    Private Sub frmCenter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A major version below 6 means Windows XP or older, for example 5.1. The IKEv2 and SSTP
        ' tunnel types are not available there, so both radio buttons are unchecked as well as
        ' disabled, leaving another protocol as the choice.
        If Environment.OSVersion.Version.Major < 6 Then
            rbtnIKEv2.Enabled = False
            rbtnIKEv2.Checked = False
            rbtnSSTP.Enabled = False
            rbtnSSTP.Checked = False
        End If
        ' This turns off the WinForms check that throws when a control is touched from a thread
        ' other than the one that created it. TimerMsgBar is a System.Timers.Timer, whose Elapsed
        ' event runs on a thread-pool thread, so its handler reaches controls from that thread.
        CheckForIllegalCrossThreadCalls = False
        ' This runs that click handler directly, with Load's own sender and event arguments, as
        ' part of start-up, before the update notice and the timer wiring below.
        pbxus_Click(sender, e)
        If Needupdate = True Then
            pnlMsgBar.Visible = True
            lblMsg.Text = "New APP available."
        End If


        ' The Elapsed handler is attached here, not through Handles. Load runs once per form, so
        ' it is subscribed once. AutoReset makes the timer fire again after every interval, but it
        ' stays stopped until some other code sets Enabled to True.
        AddHandler TimerMsgBar.Elapsed, New System.Timers.ElapsedEventHandler(AddressOf TimerMsgBar_Tick)
        TimerMsgBar.AutoReset = True
        TimerMsgBar.Enabled = False

        ' GetINI falls back to the default given when the key is absent, so these values are "" on
        ' a first run rather than Nothing, and Mode is "0", which reads as L2TP.
        VPNAddr = GetINI("Account", "SrvAddr", "", setpath)
        VPNSrvName = GetINI("Account", "SrvName", "", setpath)

        VPNMode = GetINI("Account", "Mode", "0", setpath)
        UUIDs = GetINI("Account", "UUIDs", "", setpath)
    End Sub


    ''' <summary>
    ''' This is a second chance to hang up if FormClosing did not end the call. A lookup that
    ''' returns Nothing is skipped, and any exception from the lookup or from HangUp is discarded so
    ''' the close still completes.
    ''' </summary>
    Private Sub frmCenter_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim connection As RasConnection = RasConnection.GetActiveConnectionByHandle(connectionHandle)
            If connection IsNot Nothing Then
                connection.HangUp()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each shutdown step sits in its own Try, so a failed hang-up cannot skip SS5Stop. Errors are
    ''' swallowed because the form is closing anyway and nothing is left to report them to.
    ''' </summary>
    Private Sub frmCenter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' FormClosing runs before FormClosed. If the connection is already gone when FormClosed
            ' runs, that second lookup just finds nothing.
            Dim connection As RasConnection = RasConnection.GetActiveConnectionByHandle(connectionHandle)
            If connection IsNot Nothing Then
                connection.HangUp()
            End If
        Catch ex As Exception

        End Try
        ' The proxy helpers are stopped also when there was no dial-up connection to look up.
        Try
            SS5Stop()
        Catch ex As Exception

        End Try
        ' The tray icon goes here, on the forms' thread: left to the finalizer, it can hang the exit.
        NotifyIcon.Dispose()
    End Sub

    ''' <summary>
    ''' Minimizing removes both the window and its taskbar button, so only the tray icon remains.
    ''' The tray double-click and the Windows menu item are the ways back, and both set
    ''' ShowInTaskbar to True again.
    ''' </summary>
    Private Sub frmCenter_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Me.ShowInTaskbar = False
            Me.Hide()
        End If
    End Sub

#Region "VPN right drag"
    ''' <summary>
    ''' A left press records the screen positions of the cursor and the form; these are the base
    ''' points that MouseMove measures from. Any other button leaves blnMouseDown False, so it does
    ''' not drag.
    ''' </summary>
    Private Sub frmCenter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            blnMouseDown = True
            ptMouseCurrentPos = Control.MousePosition
            ptFormPos = Me.Location
        End If
    End Sub

    Private Sub frmCenter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            blnMouseDown = False
        End If
    End Sub
    ''' <summary>
    ''' Screen coordinates from Control.MousePosition are used because e.Location is relative to the
    ''' form, and it would shift as the form moves under the cursor.
    ''' </summary>
    Private Sub frmCenter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If blnMouseDown Then
            ptMouseNewPos = Control.MousePosition
            ' Example: the press was at screen point (500,300) with the form at (100,100), and the
            ' cursor is now at (520,310). The form moves to (520-500+100, 310-300+100) =
            ' (120,110).
            ptFormNewPos.X = ptMouseNewPos.X - ptMouseCurrentPos.X + ptFormPos.X
            ptFormNewPos.Y = ptMouseNewPos.Y - ptMouseCurrentPos.Y + ptFormPos.Y
            Me.Location = ptFormNewPos
            ' Both base points move to the new values, so each MouseMove applies only the change
            ' since the previous event, not since the press.
            ptFormPos = ptFormNewPos
            ptMouseCurrentPos = ptMouseNewPos
        End If
    End Sub
#End Region

#Region "Minimize Close header"
    'minimize close
    Private Sub btnMinimize_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimize.MouseHover
        btnMinimize.BackgroundImage = My.Resources.min
    End Sub

    Private Sub btnMinimize_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimize.MouseLeave
        btnMinimize.BackgroundImage = My.Resources.min_over
    End Sub

    ''' <summary>
    ''' Setting WindowState raises Resize, which hides the window to the tray; the speed timer is
    ''' stopped because nothing is on screen to update.
    ''' </summary>
    Private Sub btnMinimize_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMinimize.MouseClick
        Me.WindowState = FormWindowState.Minimized
        TimerSpeed.Enabled = False
    End Sub

    Private Sub btnClose_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseHover
        btnClose.BackgroundImage = My.Resources.close
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        btnClose.BackgroundImage = My.Resources.close_over
    End Sub
    'switch 
    Private Sub pbxHome_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxHome.MouseHover
        pbxHome.Image = My.Resources.icon_home_over
    End Sub
    Private Sub pbxEmail_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxEmail.MouseHover
        pbxEmail.Image = My.Resources.icon_mail_over
    End Sub

    Private Sub pbxEmail_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxEmail.MouseLeave
        pbxEmail.Image = My.Resources.icon_mail
    End Sub

    Private Sub pbxHome_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxHome.MouseLeave
        pbxHome.Image = My.Resources.icon_home
    End Sub
    Private Sub pbxHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxHome.Click
        ' Process.Start hands the address to the shell, which opens it with the user's default
        ' handler for that scheme. The mail link below works the same way.
        Process.Start("https://www.homepage.example")
    End Sub
    Private Sub pbxEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxEmail.Click
        Process.Start("mailto:support@helpdesk.example")
    End Sub
#End Region

    Private Sub btnSpeed_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub btnSpeed_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

#Region "Menu Click"
    ''' <summary>
    ''' Double-clicking the tray icon toggles the window. A minimized or hidden window is restored,
    ''' and a normal one is minimized, which triggers the hide in Resize.
    ''' </summary>
    Private Sub NotifyIcon_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon.MouseDoubleClick
        If Me.WindowState = FormWindowState.Minimized Or Not Me.Visible Then
            Me.ShowInTaskbar = True
            Me.Show()
            Me.WindowState = FormWindowState.Normal
            Me.Activate()
            ' The speed timer restarts only on the restore branch; the minimize branch stops it,
            ' matching btnMinimize_MouseClick.
            TimerSpeed.Enabled = True
        ElseIf Me.WindowState = FormWindowState.Normal Then
            Me.WindowState = FormWindowState.Minimized
            TimerSpeed.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike the tray double-click, this always restores, whatever the current state, and does not
    ''' call Activate, so the window may not come to the front.
    ''' </summary>
    Private Sub WindowsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WindowsToolStripMenuItem.Click
        Me.ShowInTaskbar = True
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        TimerSpeed.Enabled = True
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Exit from the tray menu goes through the close button's handler, so both ways of
        ' quitting share one path.
        btnClose_Click(sender, e)
    End Sub
#End Region


    Private Sub TimerMem_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMem.Tick
        Call FlushMemory()
    End Sub
    Private Sub lblStatusVPN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshDis()
    End Sub


#Region "label selected"
    Private Sub lblSet_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSet.MouseHover
        HoverLabel(lblSet)
    End Sub

    ''' <summary>
    ''' The label goes back to its idle colour only when its panel is hidden. The label of the panel
    ''' on screen keeps its highlight after the cursor leaves; every MouseLeave handler below
    ''' follows this rule.
    ''' </summary>
    Private Sub lblSet_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSet.MouseLeave
        If pnlSet.Visible = False Then
            lblSet.ForeColor = Color.FromArgb(157, 222, 255)
        End If
    End Sub

    Private Sub lblVPN_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVPN.MouseHover
        HoverLabel(lblVPN)
    End Sub

    Private Sub lblVPN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVPN.MouseLeave
        If pnlVPN.Visible = False Then
            lblVPN.ForeColor = Color.FromArgb(157, 222, 255)
        End If
    End Sub
    Private Sub lblOVPN_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOVPN.MouseHover
        HoverLabel(lblOVPN)
    End Sub

    Private Sub lblOVPN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOVPN.MouseLeave
        If pnlOVPN.Visible = False Then
            lblOVPN.ForeColor = Color.FromArgb(157, 222, 255)
        End If
    End Sub

    ''' <summary>
    ''' Each menu click pairs ChangePanel with ChangeMenuColor for its own panel. The MouseLeave
    ''' handlers read that panel's Visible flag to decide whether to keep the label highlighted, so
    ''' a new menu entry needs both calls and a matching leave handler.
    ''' </summary>
    Private Sub lblHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHome.Click
        ChangePanel(pnlHome)
        ChangeMenuColor(lblHome)
    End Sub
    Private Sub lblSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSet.Click
        ChangeMenuColor(lblSet)
        ChangePanel(pnlSet)

    End Sub
    Private Sub lblVPN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVPN.Click

        ChangeMenuColor(lblVPN)
        ChangePanel(pnlVPN)

    End Sub
    Private Sub lblOVPN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOVPN.Click
        ChangeMenuColor(lblOVPN)
        ChangePanel(pnlOVPN)

    End Sub
    Private Sub lblSSH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSSH.Click
        ChangeMenuColor(lblSSH)
        ChangePanel(pnlSSH)
    End Sub
    Private Sub lblSS5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSS5.Click
        ChangeMenuColor(lblSS5)
        ChangePanel(pnlSS5)
    End Sub
    Private Sub lblWebVPN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblWebVPN.Click
        ChangeMenuColor(lblWebVPN)
        ChangePanel(pnlWebVPN)
    End Sub
    Private Sub lblSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSupport.Click
        ChangeMenuColor(lblSupport)
        ChangePanel(pnlSupport)
    End Sub
    Private Sub lblIPSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIPSec.Click
        ChangeMenuColor(lblIPSec)
        ChangePanel(pnlIPSec)
    End Sub

    Private Sub lblIPSec_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIPSec.MouseHover
        HoverLabel(lblIPSec)
    End Sub

    Private Sub lblIPSec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblIPSec.MouseLeave
        If pnlIPSec.Visible = False Then
            lblIPSec.ForeColor = Color.FromArgb(157, 222, 255)
        End If
    End Sub
    Private Sub lblHome_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHome.MouseHover
        HoverLabel(lblHome)
    End Sub

    Private Sub lblHome_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblHome.MouseLeave
        If pnlHome.Visible = False Then
            lblHome.ForeColor = Color.FromArgb(157, 222, 255)
        End If
    End Sub

    Private Sub lblSS5_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSS5.MouseHover
        HoverLabel(lblSS5)
    End Sub

    Private Sub lblSS5_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSS5.MouseLeave
        If pnlSS5.Visible = False Then
            lblSS5.ForeColor = Color.FromArgb(157, 222, 255)
        End If
    End Sub
    Private Sub lblSSH_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSSH.MouseHover
        HoverLabel(lblSSH)
    End Sub

    Private Sub lblSSH_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSSH.MouseLeave
        If pnlSSH.Visible = False Then
            lblSSH.ForeColor = Color.FromArgb(157, 222, 255)
        End If
    End Sub
    Private Sub lblWebVPN_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblWebVPN.MouseHover
        HoverLabel(lblWebVPN)
    End Sub

    Private Sub lblWebVPN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWebVPN.MouseLeave
        If pnlWebVPN.Visible = False Then
            lblWebVPN.ForeColor = Color.FromArgb(157, 222, 255)
        End If
    End Sub
    Private Sub lblSupport_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSupport.MouseHover
        HoverLabel(lblSupport)
    End Sub

    Private Sub lblSupport_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSupport.MouseLeave
        If pnlSupport.Visible = False Then
            lblSupport.ForeColor = Color.FromArgb(157, 222, 255)
        End If
    End Sub

#End Region

#Region "Set page function"
    Private Sub lblSetAddDNS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSetAddDNS.Click
        pbxSetDnsOK.Visible = True
    End Sub
    Private Sub lblSetNetworkOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSetNetworkOff.Click
        ' The key is created under HKEY_LOCAL_MACHINE, which needs administrator rights. Without
        ' them CreateSubKey throws, the catch shows a message, and the check mark stays hidden.
        Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Try
            ' CreateSubKey opens the key if it already exists, so clicking again on a machine that
            ' already has it still succeeds and shows the mark.
            regkey = regkey.CreateSubKey("System\CurrentControlSet\Control\Network\NewNetworkWindowOff")
            regkey.Close()
            pbxSetNetworkOff.Visible = True
        Catch ex As Exception
            MessageBox.Show("请使用Administrator账户启动，才能关闭")
        End Try

    End Sub

    Private Sub lblSetAddUniqueIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSetAddUniqueIP.Click
        Try

            ' The address is stored exactly as typed. The catch branch runs only when a WriteINI
            ' call throws. UniqueIP is written before the EnableUniqueIP flag, so the flag becomes
            ' "1" only after the address has been saved.
            WriteINI("Account", "UniqueIP", tbxUniqueIP.Text, setpath)
            WriteINI("Account", "EnableUniqueIP", "1", setpath)
            pbxSetUniqueIPOK.Visible = True
            cbxWebVdedi.Enabled = True
            cbxXrayPremium.Enabled = True
        Catch ex As Exception
            MessageBox.Show("IP Error")
            ' If this WriteINI also throws, the exception leaves the handler uncaught, and the
            ' check mark and the check boxes keep their previous state.
            WriteINI("Account", "EnableUniqueIP", "0", setpath)
            pbxSetUniqueIPOK.Visible = False
            cbxWebVdedi.Enabled = False
            cbxXrayPremium.Enabled = False
        End Try

    End Sub
#End Region


#Region "help page"
    Private Sub linklblChromeWebsit_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.google.com/chrome")
    End Sub
    Private Sub linklblPortable_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://getchrome.portable.example/")
    End Sub
    Private Sub linklblSwitchyOnline_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("https://chrome.google.com/webstore/detail/proxy-switchyomega/padekgcemlokbadohgkifijomclgjgif")
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("https://bit.do/installcrxen")
    End Sub
    Private Sub linklblWebVPNPlugin_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://download.example/omega.crx")
    End Sub
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("https://bit.do/vtrservers")
    End Sub

    ''' <summary>
    ''' The mobile app links open through the shell in the same way as the header icons: the default
    ''' browser handles them, and nothing is downloaded by this program.
    ''' </summary>
    Private Sub pbxiOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxiOS.Click
        Process.Start("http://apps.mobile.example")
    End Sub

    Private Sub pbxAndroid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxAndroid.Click
        Process.Start("https://bit.do/v2android")
    End Sub
#End Region

End Class
