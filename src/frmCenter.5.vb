Option Compare Text
#Region "Imports"
Imports System.Net
Imports System.Threading
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.IO
Imports System.Security.Cryptography
Imports System.Net.NetworkInformation
Imports DotRas
Imports LitJson
#End Region

Partial Public Class frmCenter
    Inherits Form

#Region "DotRas"
    ''' <summary>
    ''' Starts the geo lookup on its background worker, then marks the VPN online. RunWorkerAsync
    ''' throws while the worker is still busy from an earlier connect; the empty Catch keeps that
    ''' from skipping VPNOnline.
    ''' </summary>
    Private Sub RasConnectionWatcher_Connected(sender As Object, e As RasConnectionEventArgs) Handles RasConnectionWatcher.Connected
        Try
            BackgroundWorkerGetGeo.RunWorkerAsync()
        Catch ex As Exception

        End Try
        VPNOnline()
    End Sub

    ''' <summary>
    ''' Shows the red icon and an offline balloon on every drop. It then redials if redial is on and
    ''' the status still reads Online when the drop is reported. Otherwise it goes fully offline
    ''' through VPNOffline.
    ''' </summary>
    Private Sub RasConnectionWatcher_Disconnected(sender As Object, e As RasConnectionEventArgs) Handles RasConnectionWatcher.Disconnected 'Disconnect goes offline
        ' Turns off the cross-thread check so this handler can set form controls from whatever
        ' thread the watcher raises the event on.
        Control.CheckForIllegalCrossThreadCalls = False
        NotifyIcon.Icon = MyIconR
        lblMsg.Text = StatusBar & "OFFLINE"
        NotifyIcon.BalloonTipIcon = ToolTipIcon.Error
        NotifyIcon.BalloonTipText = "VPN Offline"
        NotifyIcon.ShowBalloonTip(1)
        ' Once VPNOffline or a failed dial has moved VPNStatus away from Online, a drop falls
        ' through to the Else branch instead of redialing.
        If VPNRedial = True And VPNStatus = EnmuVPNStatus.Online Then
            ' A new dial thread starts only if one existed before. When VPNThread is Nothing, only
            ' the reconnecting message is shown.
            If VPNThread IsNot Nothing Then
                ' Ends the previous VPNConnect thread before a fresh one runs VPNConnect. That
                ' call hangs up and rebuilds the phonebook entry before dialing again.
                VPNThread.Abort()
                VPNThread = New Threading.Thread(AddressOf VPNConnect)
                ' Background, so a pending dial thread does not keep the process running after the
                ' form closes.
                VPNThread.IsBackground = True
                VPNThread.Start()
            End If
            pnlMsgBar.Visible = True
            NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
            NotifyIcon.BalloonTipText = "Reconnecting..."
            NotifyIcon.ShowBalloonTip(1)
        Else
            VPNOffline()
        End If
    End Sub

    ''' <summary>
    ''' Any dialer error goes straight to VPNOffline, without the display fields that DialCompleted
    ''' resets.
    ''' </summary>
    Private Sub RasDialer_Error(sender As Object, e As ErrorEventArgs) Handles RasDialer.Error 'If Connection break or failed will raise this
        VPNOffline()
    End Sub

    ''' <summary>
    ''' Shows each RAS state as the dial progresses: StatusBar followed by the enum name of e.State.
    ''' </summary>
    Private Sub RasDialer_StateChanged(sender As Object, e As StateChangedEventArgs) Handles RasDialer.StateChanged 'Arise when Start to connect
        Control.CheckForIllegalCrossThreadCalls = False
        lblMsg.Text = StatusBar & e.State.ToString()
    End Sub

    ''' <summary>
    ''' Reports how the DialAsync call from VPNConnect ended. Cancelled, timed out and error are
    ''' exclusive branches for the message. Separately, any result where Connected is False resets
    ''' the display fields and the status to Offline. RefreshDis runs in every case.
    ''' </summary>
    Private Sub RasDialer_DialCompleted(sender As Object, e As DialCompletedEventArgs) Handles RasDialer.DialCompleted 'DialResult arise after dial 
        If e.Cancelled Then
            ' Ends the thread that ran VPNConnect for this dial.
            VPNThread.Abort()
            lblMsg.Text = StatusBar & "Cancelled"
        ElseIf e.TimedOut Then
            lblMsg.Text = StatusBar & "Timeout"
        ElseIf e.[Error] IsNot Nothing Then
            ' Replaces the library's exception type name with "Error" so the balloon shows a
            ' shorter message.
            NotifyIcon.BalloonTipText = e.[Error].Message.ToString().Replace("DotRas.RasDialException", "Error")
            NotifyIcon.ShowBalloonTip(2)
            lblMsg.Text = StatusBar & "Failed"
            ' Appends one timestamped line per failed dial to data\error.txt under the startup
            ' folder. The True argument appends, and the file is created if missing.
            Dim sw As New StreamWriter(Application.StartupPath & "\data\error.txt", True)
            sw.WriteLine(DateAndTime.Now.ToString() & ":" & e.[Error].Message.ToString())
            sw.Close()
        End If
        ' Runs after the message branches, so a cancelled, timed-out or failed dial all end with
        ' the offline state set here.
        If Not e.Connected Then
            BtnConnectDisplay = "Connect"
            VPNStatusDisplay = "OFFLINE"
            VPNStatus = EnmuVPNStatus.Offline
            NotifyIcon.Icon = MyIconR
            VPNOffline()
        End If
        RefreshDis()
    End Sub

#End Region

#Region "Form Function"
    'Change menu font color when click

    Sub ChangeMenuColor(ByRef MenuName As Label)
        ' Resets all nine menu labels to the light-blue idle color, then whitens the passed label.
        ' HoverLabel tests for this exact color, so changing it here means changing it there too.
        lblHome.ForeColor = Color.FromArgb(157, 222, 255)
        lblIPSec.ForeColor = Color.FromArgb(157, 222, 255)
        lblWebVPN.ForeColor = Color.FromArgb(157, 222, 255)
        lblVPN.ForeColor = Color.FromArgb(157, 222, 255)
        lblSSH.ForeColor = Color.FromArgb(157, 222, 255)
        lblSS5.ForeColor = Color.FromArgb(157, 222, 255)
        lblSet.ForeColor = Color.FromArgb(157, 222, 255)
        lblOVPN.ForeColor = Color.FromArgb(157, 222, 255)
        lblSupport.ForeColor = Color.FromArgb(157, 222, 255)
        MenuName.ForeColor = Color.White
    End Sub

    'Change panel when choose the menu
    Sub ChangePanel(ByRef PanelName As Panel)
        ' Hides all nine content panels, then shows the chosen one at a fixed location and size,
        ' so only one panel is ever visible.
        pnlVPN.Visible = False
        pnlIPSec.Visible = False
        pnlOVPN.Visible = False
        pnlHome.Visible = False
        pnlSS5.Visible = False
        pnlSSH.Visible = False
        pnlWebVPN.Visible = False
        pnlSupport.Visible = False
        pnlSet.Visible = False
        PanelName.Location = New Point(12, 128)
        PanelName.Size = New Size(560, 276)
        PanelName.Visible = True

        ' The speed button appears only for the five server-list panels. The test runs after
        ' PanelName is shown, so it reflects the panel just chosen.
        If pnlSS5.Visible = True Or pnlIPSec.Visible = True Or pnlOVPN.Visible = True Or pnlVPN.Visible = True Or pnlWebVPN.Visible = True Then
            btnSpeed.Visible = True
        Else
            btnSpeed.Visible = False
        End If
        ' The mode changes only while not online, so browsing panels during a live connection
        ' leaves VPNMode and VPNAddr alone.
        If VPNStatus <> EnmuVPNStatus.Online Then
            ' The VPN panel keeps the current mode if it is L2TP, PPTP or SSTP; any other mode
            ' becomes L2TP. For example, arriving in Trojan mode gives L2TP with an empty address,
            ' while arriving in PPTP mode changes nothing. Clearing VPNAddr drops the server
            ' picked under the old mode.
            If pnlVPN.Visible = True And (VPNMode <> EnmuVPNModeChoice.L2TP And VPNMode <> EnmuVPNModeChoice.PPTP _
                           And VPNMode <> EnmuVPNModeChoice.SSTP) Then
                RefreshList(lsvVPN, "L2TP", "ALL")
                VPNMode = EnmuVPNModeChoice.L2TP
                VPNAddr = ""
                VPNModeDisplay = "L2TP"
            ElseIf pnlOVPN.Visible = True And (VPNMode <> EnmuVPNModeChoice.Trojan And VPNMode <> EnmuVPNModeChoice.VLESS _
                                And VPNMode <> EnmuVPNModeChoice.V2Ray And VPNMode <> EnmuVPNModeChoice.VLESS) Then
                ' The OVPN panel keeps Trojan, VLESS or V2Ray; any other mode switches to Trojan
                ' with a cleared address.
                VPNMode = EnmuVPNModeChoice.Trojan
                RefreshList(lsvOVPN, "Trojan", "ALL")
                VPNAddr = ""
                VPNModeDisplay = "Trojan"
            ElseIf pnlSS5.Visible = True And VPNMode <> EnmuVPNModeChoice.SS5 Then
                RefreshList(lsvShadowSocks, "ShadowSocks", "ALL")
                VPNMode = EnmuVPNModeChoice.SS5
                VPNAddr = ""
                VPNModeDisplay = "Shadowsocks"
                ' The Shadowsocks cipher is reset to rc4-md5 each time this panel is entered from
                ' another mode.
                Ss5Encode = "rc4-md5"
            ElseIf pnlIPSec.Visible = True And (VPNMode <> EnmuVPNModeChoice.IKEv2 And VPNMode <> EnmuVPNModeChoice.IKEv1) Then
                RefreshList(lsvIPSec, "IKE", "ALL")
                VPNMode = EnmuVPNModeChoice.IKEv2
                ' Checks the IKEv2 radio button so the IPSec panel shows the mode just chosen.
                rbtnIKEv2.Checked = True
                VPNAddr = ""
                VPNModeDisplay = "IKEv2"

            ElseIf pnlWebVPN.Visible = True And VPNMode <> EnmuVPNModeChoice.WebVPN Then
                RefreshList(lsvWebVPN, "WebVPN", "ALL")
                VPNMode = EnmuVPNModeChoice.WebVPN
                VPNAddr = ""
                VPNModeDisplay = "WebVPN"
            End If

        End If
        ' Runs for every panel change, whether or not the mode changed.
        RefreshDis()
    End Sub
    
    ''' <summary>
    ''' Only a label still in the idle color is whitened, so hovering over the selected, already
    ''' white label changes nothing.
    ''' </summary>
    Sub HoverLabel(ByRef LabelName As Label)
        If LabelName.ForeColor = Color.FromArgb(157, 222, 255) Then
            LabelName.ForeColor = Color.White
        End If
    End Sub

    Private Sub tbxUniqueIP_TextChanged(sender As Object, e As EventArgs) Handles tbxUniqueIP.TextChanged
        ' Any edit to the unique IP hides the OK mark, so it no longer shows against text that
        ' differs from what was confirmed.
        pbxSetUniqueIPOK.Visible = False
    End Sub
    Private Sub tbxSSPort_TextChanged(sender As Object, e As EventArgs) Handles tbxSSPort.TextChanged
        ' Each keystroke writes the port to the Shadow section of the INI at setpath. The saved
        ' value follows the box exactly, including partial or empty text.
        WriteINI("Shadow", "Port", tbxSSPort.Text, setpath)
    End Sub
    Private Sub tbxSSPass_TextChanged(sender As Object, e As EventArgs) Handles tbxSSPass.TextChanged
        WriteINI("Shadow", "Pass", tbxSSPass.Text, setpath)
    End Sub

#End Region

#Region "Ping Functions"

    ''' <summary>
    ''' UserState carries the row index supplied when the ping was sent, and the round-trip time in
    ''' milliseconds goes into column 2 of lsvVPN. A reply that did not succeed reports 0 ms, so it
    ''' also shows Err: a 48 ms reply shows "48", a timeout shows "Err". The empty Catch covers a
    ''' row that no longer exists because the list was rebuilt.
    ''' </summary>
    Private Sub p_PingCompleted(sender As Object, e As PingCompletedEventArgs)
        Try
            Dim row As Integer = CInt(e.UserState)
            If e.Error Is Nothing Then
                Dim speed As String = e.Reply.RoundtripTime.ToString()
                If speed = "0" Then
                    speed = "Err"
                End If
                lsvVPN.Items(row).SubItems(2).Text = speed
            Else
                lsvVPN.Items(row).SubItems(2).Text = "Err"
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as p_PingCompleted, writing to column 2 of lsvOVPN.
    ''' </summary>
    Private Sub Op_PingCompleted(sender As Object, e As PingCompletedEventArgs)
        Try
            Dim row As Integer = CInt(e.UserState)
            If e.Error Is Nothing Then
                Dim speed As String = e.Reply.RoundtripTime.ToString()
                If speed = "0" Then
                    speed = "Err"
                End If
                lsvOVPN.Items(row).SubItems(2).Text = speed
            Else
                lsvOVPN.Items(row).SubItems(2).Text = "Err"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as p_PingCompleted, writing to column 2 of lsvShadowSocks.
    ''' </summary>
    Private Sub Sp_PingCompleted(sender As Object, e As PingCompletedEventArgs)
        Try
            Dim row As Integer = CInt(e.UserState)
            If e.Error Is Nothing Then
                Dim speed As String = e.Reply.RoundtripTime.ToString()
                If speed = "0" Then
                    speed = "Err"
                End If
                lsvShadowSocks.Items(row).SubItems(2).Text = speed
            Else
                lsvShadowSocks.Items(row).SubItems(2).Text = "Err"
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as p_PingCompleted, writing to column 2 of lsvIPSec.
    ''' </summary>
    Private Sub Ip_PingCompleted(sender As Object, e As PingCompletedEventArgs)
        Try
            Dim row As Integer = CInt(e.UserState)
            If e.Error Is Nothing Then
                Dim speed As String = e.Reply.RoundtripTime.ToString()
                If speed = "0" Then
                    speed = "Err"
                End If
                lsvIPSec.Items(row).SubItems(2).Text = speed
            Else
                lsvIPSec.Items(row).SubItems(2).Text = "Err"
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as p_PingCompleted, writing to column 2 of lsvWebVPN.
    ''' </summary>
    Private Sub Wp_PingCompleted(sender As Object, e As PingCompletedEventArgs)
        Try
            Dim row As Integer = CInt(e.UserState)
            If e.Error Is Nothing Then
                Dim speed As String = e.Reply.RoundtripTime.ToString()
                If speed = "0" Then
                    speed = "Err"
                End If
                lsvWebVPN.Items(row).SubItems(2).Text = speed
            Else
                lsvWebVPN.Items(row).SubItems(2).Text = "Err"
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Timer"

    ''' <summary>
    ''' Disables itself first, so the message bar is hidden once per enabling. Other code shows the
    ''' bar and re-enables this timer.
    ''' </summary>
    Private Sub TimerMsgBar_Tick(sender As Object, e As Timers.ElapsedEventArgs)
        TimerMsgBar.Enabled = False
        pnlMsgBar.Visible = False
    End Sub

    ''' <summary>
    ''' Polls the connection state. In IKEv1 mode it reads the status text from the external IPSec
    ''' client's window; in every other mode it relies on TCPCount, which CheckLocalPort maintains.
    ''' </summary>
    Private Sub TimerSocks_Tick(sender As Object, e As EventArgs) Handles TimerSocks.Tick
        'Cross thread avoid cross thread exception
        Control.CheckForIllegalCrossThreadCalls = False
        ' A new thread object is made each tick but started only in the non-IKEv1 branch.
        Dim GetTCPThread As New Thread(AddressOf CheckLocalPort)
        Dim textBuffer As IntPtr
        Dim Result As String
        If VPNMode = EnmuVPNModeChoice.IKEv1 Then
            ' If the client process is gone, polling stops and the VPN goes offline.
            If Process.GetProcessesByName("ipsecc").Length <> 0 Then
                ' 200 UTF-16 characters.
                textBuffer = Marshal.AllocHGlobal(400)
                ' Finds the client's top-level window by its exact title, then reads the text of
                ' every Static child control.
                Dim SHANUEPTR As New SHANUEPTR()
                For Each w As ApiWindow In SHANUEPTR.GetTopLevelWindows()
                    If w.MainWindowTitle = "VPN Connect - elnerex" Then
                        For Each w1 As ApiWindow In SHANUEPTR.GetChildWindows(w.hWnd)
                            If w1.ClassName = "Static" Then
                                ' &HD is WM_GETTEXT. The 200 is the buffer size in characters,
                                ' which matches the 400-byte buffer of UTF-16 text.
                                SHANUEPTR.SendMessage(w1.hWnd, &HD, CType(200, IntPtr), textBuffer)
                                Result = Marshal.PtrToStringUni(textBuffer)
                                ' Each state acts only when VPNStatus differs, so repeated ticks
                                ' do not rerun the handlers. Polling runs every 5000 ms while
                                ' connected and every 1000 ms otherwise.
                                If Result = "Disconnected" Then
                                    If VPNStatus <> EnmuVPNStatus.Offline Then
                                        TimerSocks.Interval = 1000
                                        VPNOffline()
                                    End If

                                ElseIf Result = "Connected" Then
                                    If VPNStatus <> EnmuVPNStatus.Online Then
                                        VPNOnline()
                                        TimerSocks.Interval = 5000
                                    End If
                                ElseIf Result = "Connecting" Then
                                    If VPNStatus <> EnmuVPNStatus.Connecting Then
                                        VPNConnecting()
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
                ' Freed after all windows are scanned, once per tick that allocated it.
                Marshal.FreeHGlobal(textBuffer)
            Else
                ' Exit Sub returns straight away, before the buffer path, since nothing was
                ' allocated on this branch.
                TimerSocks.Interval = 1000
                TimerSocks.Stop()
                TimerSocks.Enabled = False
                VPNOffline()
                Exit Sub
            End If
        Else
            ' CheckLocalPort starts concurrently, so the TCPCount read right after reflects
            ' earlier checks, not this tick's.
            GetTCPThread.Start()
            ' A count of exactly 16 counts as connected. The switch to online happens once, and in
            ' SSH mode it also starts Privoxy. Polling then slows to 2000 ms.
            If TCPCount = 16 Then
                If VPNStatus <> EnmuVPNStatus.Online Then

                    VPNOnline()
                    If VPNMode = EnmuVPNModeChoice.SSH Then
                        PrivoxyStart()
                    End If
                End If
                TimerSocks.Interval = 2000
            End If
            ' Below 1, polling stops and the VPN goes offline. TCPCount is set back to 15, so the
            ' next run starts from that value.
            If TCPCount < 1 Then
                TimerSocks.Interval = 1000
                TimerSocks.Stop()
                TimerSocks.Enabled = False
                TCPCount = 15
                VPNOffline()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each tick starts GetSpeed on a new background thread.
    ''' </summary>
    Private Sub TimerSpeed_Tick(sender As Object, e As EventArgs) Handles TimerSpeed.Tick
        GetCurSpeed = New Threading.Thread(AddressOf GetSpeed)
        GetCurSpeed.IsBackground = True
        If GetCurSpeed.IsAlive Then
            GetCurSpeed.Abort()
        Else
            GetCurSpeed.Start()
        End If
    End Sub

#End Region

#Region "Background_WorkDoWork"

    ''' <summary>
    ''' Runs on the worker thread and leaves the response in GeoResult for the completed handler.
    ''' GeoResult is not cleared first, so a failed download leaves any value from an earlier run
    ''' for that handler to show.
    ''' </summary>
    Private Sub BackgroundWorkerGetGeo_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerGetGeo.DoWork
        Try
            GeoResult = (New WebClient).DownloadString("http://www.netcheck.example/api.php")
        Catch ex As Exception
            lblHomeNetworkCountryValue.Text = "Unkown"
            lblHomeNetworkIPValue.Text = "Unkown"
        End Try

    End Sub

#End Region

#Region "Background RunWorkerCompleted"

    Private Sub BackgroundWorkerGetGeo_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerGetGeo.RunWorkerCompleted

        Try
            If GeoResult IsNot Nothing Then

                Dim arrayStrings() As String = GeoResult.Split("/"c)
                lblHomeNetworkCountryValue.Text = arrayStrings(2).ToUpper
                lblHomeNetworkIPValue.Text = arrayStrings(0)
                Dim flagCode As String = arrayStrings(1)
                ' Both paths are normalized with GetFullPath. A flag code that resolves outside
                ' data\img, such as "..\x", fails StartsWith, so no download happens and the old
                ' image stays.
                Dim flagDir As String = Path.GetFullPath(Application.StartupPath & "\data\img\")
                Dim flagPath As String = Path.GetFullPath(Path.Combine(flagDir, flagCode & ".gif"))
                If flagPath.StartsWith(flagDir, StringComparison.OrdinalIgnoreCase) Then
                    ' A flag is downloaded only when missing, so each code is fetched once and
                    ' then read from disk.
                    If Not File.Exists(flagPath) Then
                        Dim flagClient As New WebClient()
                        Dim flagUrl As String = "http://www.netcheck.example/flag/" & flagCode & ".gif"
                        flagClient.DownloadFile(flagUrl, flagPath)
                    End If
                    ' Loads the image from bytes in memory, so the .gif file is not held open by
                    ' the Image and can later be replaced.
                    pbxFlag.Image = System.Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(flagPath)))
                End If
            Else
                lblHomeNetworkCountryValue.Text = "Unkown"
                lblHomeNetworkIPValue.Text = "Unkown"
            End If
        Catch ex As Exception
            lblHomeNetworkCountryValue.Text = "Unkown"
            lblHomeNetworkIPValue.Text = "Unkown"
        End Try
        ' Stops the loading animation on every path, including failures.
        RefreshLoadingProgress.Stop()
    End Sub

    ''' <summary>
    ''' Runs CenterInit off the UI thread.
    ''' </summary>
    Private Sub BackgroundWorkerInit_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerInit.DoWork
        CenterInit()
    End Sub

    ''' <summary>
    ''' Downloads the server list to servertmp.dat. The URL adds lang=cn for zh-CN and lang=en
    ''' otherwise, plus the client type and product version. If the download fails, it appends one
    ''' fallback node as a JSON line instead.
    ''' </summary>
    Sub BackgroundWorkerServerList_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerServerList.DoWork
        ' Stays disabled until the completed handler re-enables it, which stops overlapping
        ' updates.
        btnSetUpdateList.Enabled = False
        Dim listUrl As String
        If MachineLng = "zh-CN" Then
            listUrl = APIProtocol & APIURL & "/server.php?g=" & ClientType & "&lang=cn&v=" & Application.ProductVersion
        Else
            listUrl = APIProtocol & APIURL & "/server.php?g=" & ClientType & "&lang=en&v=" & Application.ProductVersion
        End If
        Dim Wd As New WebClient()
        Try
            Wd.DownloadFile(listUrl, StoreDir + "servertmp.dat")
        Catch ex As Exception
            Dim tmpServer As csSrvNode = New csSrvNode()
            tmpServer.address = "u.fallback.example"
            tmpServer.group = "NORM"
            tmpServer.name = "USA"
            tmpServer.note = "PPTP,L2TP/IPSec"
            tmpServer.port = ""
            Dim jsonTmp As String = JsonMapper.ToJson(tmpServer)
            ' AppendText creates the file if absent, so the completed handler always finds
            ' servertmp.dat and promotes it to list.json.
            Dim sW As StreamWriter = File.AppendText(StoreDir + "servertmp.dat")
            sW.WriteLine(jsonTmp)
            sW.Flush()
            sW.Close()
            sW.Dispose()
            ' Not the server's list: it is not marked current, so the next login fetches the list again.
            jUpdateSN = ""
            btnSetUpdateList.Enabled = True
        End Try


    End Sub

    ''' <summary>
    ''' Replaces list.json with the temp file by deleting the old one and then moving. File.Delete
    ''' does not throw for a missing file, and the delete after the move is a no-op. The INI Servers
    ''' value is jUpdateSN followed by ClientType; after the fallback only ClientType is stored.
    ''' </summary>
    Sub BackgroundWorkerServerList_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerServerList.RunWorkerCompleted
        Control.CheckForIllegalCrossThreadCalls = False
        If File.Exists(StoreDir + "servertmp.dat") Then
            Try
                File.Delete(StoreDir + "list.json")
                File.Move(StoreDir + "servertmp.dat", StoreDir + "list.json")
                File.Delete(StoreDir + "servertmp.dat")
                WriteINI("Account", "Servers", jUpdateSN & ClientType, setpath)
                pnlMsgBar.Visible = True
                lblMsg.Text = "Servers updated"
            Catch ex As Exception
                pnlMsgBar.Visible = True
                lblMsg.Text = "Update Failed"
            End Try
        Else
            pnlMsgBar.Visible = True
            lblMsg.Text = "Update Failed"
        End If
        btnSetUpdateList.Enabled = True
        ' Enabled so TimerMsgBar_Tick hides the message bar later.
        TimerMsgBar.Enabled = True
    End Sub

#End Region

#Region "Background DoWork"

    ''' <summary>
    ''' Deletes the old cn.zone first, so the file exists afterwards only if this download wrote it.
    ''' The completed handler treats the file's existence as success.
    ''' </summary>
    Private Sub BackgroundWorkerGetRoutes_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerGetRoutes.DoWork
        btnSetUpdateCNRoute.Enabled = False
        Dim listUrl As String
        listUrl = APIProtocol & APIURL & "/update/cn.zone"
        Dim Wd As New WebClient()
        Try
            File.Delete(Application.StartupPath & "\data\cn.zone")
        Catch ex As Exception

        End Try
        Try
            Wd.DownloadFile(listUrl, Application.StartupPath & "\data\cn.zone")
        Catch ex As Exception
            pnlMsgBar.Visible = True
            lblMsg.Text = "Route table update failed"
            TimerMsgBar.Enabled = True
            btnSetUpdateCNRoute.Enabled = True
        End Try
    End Sub

#End Region

#Region "Background RunWorkerCompleted"

    ''' <summary>
    ''' When cn.zone exists, GenerateRoute runs on a background thread. "Route table updated" shows
    ''' as soon as that thread starts, not when generation finishes.
    ''' </summary>
    Private Sub BackgroundWorkerGetRoutes_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerGetRoutes.RunWorkerCompleted
        If File.Exists(Application.StartupPath & "\data\cn.zone") Then
            Try
                Dim td As New Thread(AddressOf GenerateRoute)
                td.IsBackground = True
                td.Start()
                lblMsg.Text = "Route table updated"
            Catch ex As Exception
                lblMsg.Text = "Route table update failed"
                pnlMsgBar.Visible = True
            End Try
        Else
            lblMsg.Text = "Route table update failed"
        End If
        pnlMsgBar.Visible = True
        TimerMsgBar.Enabled = True
        btnSetUpdateCNRoute.Enabled = True
    End Sub

#End Region


    ''' <summary>
    ''' Runs on VPNThread. It saves the mode, hangs up any active connection with this entry name,
    ''' rebuilds the phonebook entry for the current mode, and dials asynchronously. The outcome
    ''' arrives through the StateChanged, Error and DialCompleted handlers.
    ''' </summary>
    Sub VPNConnect()
        ' Saved before dialing, so the chosen mode persists even if the dial fails.
        WriteINI("Account", "Mode", VPNMode, setpath)
        Try
            Dim activeConn As DotRas.RasConnection = DotRas.RasConnection.GetActiveConnectionByName(EntryName, Pbkpath)
            If activeConn IsNot Nothing Then
                activeConn.HangUp()
                Application.DoEvents()
            End If
        Catch ex As Exception

        End Try
        Try
            RasPhoneBook.Open(Pbkpath)
        Catch ex As Exception

        End Try
        ' The entry is removed and recreated on every dial, so the address and strategy always
        ' match the current VPNAddr and VPNMode.
        If RasPhoneBook.Entries.Contains(EntryName) Then
            Try
                RasPhoneBook.Entries.Remove(EntryName)
            Catch ex As Exception
            End Try
        End If
        ' IKEv2, SSTP and PPTP each get their own strategy and device. Every other mode falls to
        ' the L2TP branch.
        If VPNMode = EnmuVPNModeChoice.IKEv2 Then
            entry = DotRas.RasEntry.CreateVpnEntry(EntryName, VPNAddr, DotRas.RasVpnStrategy.IkeV2Only, DotRas.RasDevice.GetDeviceByName("(IKEv2)", DotRas.RasDeviceType.Vpn))
        ElseIf VPNMode = EnmuVPNModeChoice.SSTP Then
            entry = DotRas.RasEntry.CreateVpnEntry(EntryName, VPNAddr, DotRas.RasVpnStrategy.SstpOnly, DotRas.RasDevice.GetDeviceByName("(SSTP)", DotRas.RasDeviceType.Vpn))
        ElseIf VPNMode = EnmuVPNModeChoice.PPTP Then
            entry = DotRas.RasEntry.CreateVpnEntry(EntryName, VPNAddr, DotRas.RasVpnStrategy.PptpOnly, DotRas.RasDevice.GetDeviceByName("(PPTP)", DotRas.RasDeviceType.Vpn))
        Else
            entry = DotRas.RasEntry.CreateVpnEntry(EntryName, VPNAddr, DotRas.RasVpnStrategy.L2tpOnly, DotRas.RasDevice.GetDeviceByName("(L2TP)", DotRas.RasDeviceType.Vpn))
            ' Sets the IPsec Policy Agent service to start automatically and starts it, in hidden
            ' windows. Shell does not wait for either command to finish.
            Shell("sc config PolicyAgent start= AUTO", AppWinStyle.Hide)
            Shell("Net start PolicyAgent", AppWinStyle.Hide)
        End If
        Try
            'Add RasEntry
            RasPhoneBook.Entries.Add(entry)
            'Config Entry
            'Support direct get credential of connection, we didn't want to save to connection.
            entry.Options.UseLogOnCredentials = True
            ' Automatic reconnect is off, so redialing is left to
            ' RasConnectionWatcher_Disconnected and the VPNRedial flag.
            entry.Options.ModemLights = False
            entry.Options.ReconnectIfDropped = False
            ' A preshared key is set only when the mode is exactly L2TP. Other modes that reach
            ' the L2TP branch get no key.
            If VPNMode = EnmuVPNModeChoice.L2TP Then
                entry.Options.UsePreSharedKey = True
                entry.UpdateCredentials(RasPreSharedKey.Client, "YOUR_PRESHARED_KEY")
            End If
            'Save Phonebook entry
            entry.Update()
        Catch ex As Exception

        End Try
        'Filled connection string
        RasDialer.EntryName = EntryName
        ' Points the dialer at the same phonebook and entry that were just rebuilt.
        RasDialer.PhoneBookPath = Pbkpath
        RasDialer.AllowUseStoredCredentials = True

        ' DotRas stores the supplied credentials against the entry for the current user.
        RasDialer.AutoUpdateCredentials = RasUpdateCredential.User
        RasDialer.Credentials = New NetworkCredential(VPNUserName, VPNPassword)

        Try
            ' DialAsync returns the handle at once, and VPNDisconnect later uses it. If the call
            ' throws, connectionHandle keeps its previous value.
            connectionHandle = RasDialer.DialAsync()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hangs up only the connection behind the last handle from DialAsync; before any dial returns
    ''' a handle it does nothing. The status is not updated here but by the watcher's Disconnected
    ''' event.
    ''' </summary>
    Sub VPNDisconnect()
        If connectionHandle IsNot Nothing Then
            Dim activeConn As DotRas.RasConnection = DotRas.RasConnection.GetActiveConnectionByHandle(connectionHandle)
            If activeConn IsNot Nothing Then
                activeConn.HangUp()
                Application.DoEvents()
            End If
        End If
    End Sub

End Class
