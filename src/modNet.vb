Option Compare Text
Imports System.Net.NetworkInformation
Imports DotRas
Imports System.Threading
Imports System.Text
Imports System.Management

Module modNet
    ''' <summary>
    ''' Members are stored by number. L2TP is 0, so an unassigned VPNMode reads as L2TP, which
    ''' agrees with the initial VPNModeDisplay.
    ''' </summary>
    Enum EnmuVPNModeChoice
        PPTP = 1
        L2TP = 0
        SSTP = 2
        IKEv2 = 3
        IKEv1 = 4
        SSH = 5
        SS5 = 6
        V2Ray = 7
        Trojan = 8
        WebVPN = 9
        VLESS = 10
    End Enum

    ''' <summary>
    ''' Offline is 0, so an unassigned VPNStatus starts Offline, matching VPNStatusDisplay.
    ''' </summary>
    Enum EnmuVPNStatus
        Connecting = 1
        Online = 2
        Offline = 0
    End Enum

    Public VPNUserName As String
    Public VPNPassword As String
    Public VPNAddr As String
    Public VPNMode As EnmuVPNModeChoice
    Public VPNSrvName As String
    Public VPNStatus As EnmuVPNStatus
    Public Ss5Encode As String
    ''' <summary>
    ''' Private handle to the process PolipoRun starts. PrivoxyStop kills it and sets it back to
    ''' Nothing, and PolipoRun reads it to decide whether stray copies must be killed first.
    ''' </summary>
    Dim PolipoProcess As Process
    ''' <summary>
    ''' Set only by SSHCMD and IKEv1Connect and cleared by their stop routines. SS5CMD reads it to
    ''' decide whether leftover conn helpers may be killed.
    ''' </summary>
    Public VPNProcess As Process
    Public connectionHandle As RasHandle
    Public FreeSSPass As String
    Public Tun As String
    Public EntryName As String = "VTR"
    ''' <summary>
    ''' This phonebook path and EntryName together name the dial-up entry that MyConn looks up.
    ''' </summary>
    Public Pbkpath As String = Application.StartupPath & "\vpn.pbk"
    Public AuthStatus As EnmuAuthStatus = EnmuAuthStatus.Begin
    ''' <summary>
    ''' The integer literal is stored as the text "465". SS5CMD replaces it with the port part of
    ''' VPNAddr when a host:port address is in use.
    ''' </summary>
    Public VPNPort As String = 465
    Public VPNRedial As Boolean = False
    Public VPNStatusDisplay As String = "Offline"
    Public VPNModeDisplay As String = "L2TP"
    Public BtnConnectDisplay As String = "Connect"
    ''' <summary>
    ''' SOCKS port that the SSH tunnel listens on and CheckLocalPort probes. PolipoRun writes 1080
    ''' into its config on its own, so a different value here must be matched there.
    ''' </summary>
    Public LocalPort As String = "1080"
    ''' <summary>
    ''' Evaluated once, when the module is first used. It holds whatever connection was active at
    ''' that moment and does not follow later dials.
    ''' </summary>
    Public MyConn As RasConnection = RasConnection.GetActiveConnectionByName(EntryName, Pbkpath)
    Public UseFreeSrv As Boolean = False
    ''' <summary>
    ''' Runs on the thread SS5Start creates. It chooses the proxy tag for the current VPNMode,
    ''' adjusts the address fields and hands off to RunClash. For modes other than the five proxy
    ''' types it only does the cleanup below.
    ''' </summary>
    Public Sub SS5CMD()
        ' Helpers left by an earlier run are killed by name so the new conn.exe does not meet an
        ' old one. DoEvents and the short sleep give each kill time to settle.
        If VPNProcess Is Nothing Then
            For Each vpndelprocess As Process In Process.GetProcessesByName("conn")
                Try
                    vpndelprocess.Kill()
                    vpndelprocess.WaitForExit()
                Catch ex As Exception

                End Try
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(2)
            Next
        End If
        If VPNMode = EnmuVPNModeChoice.SS5 Then
            ClashProxy = "ss"
            ' SS5 uses Ss5Pass rather than the account password, so VPNPassword is overwritten
            ' before the template is filled.
            VPNPassword = Ss5Pass
            RunClash()
        ElseIf VPNMode = EnmuVPNModeChoice.V2Ray Then
            ClashProxy = "vmess"
            ' Option Compare Text makes this string test case-insensitive, so "True" and "true"
            ' both match, as with the DediWebV test below.
            If XrayPremium = "True" Then
                Dim ArrInfo = VPNAddr.Split(":")
                VPNAddr = ArrInfo(0)
                VPNPort = ArrInfo(1)
            End If
            RunClash()
        ElseIf VPNMode = EnmuVPNModeChoice.Trojan Then
            ClashProxy = "trojan"
            If XrayPremium = "True" Then
                Dim ArrInfo = VPNAddr.Split(":")
                VPNAddr = ArrInfo(0)
                VPNPort = ArrInfo(1)
            End If
            RunClash()
        ElseIf VPNMode = EnmuVPNModeChoice.VLESS Then
            ClashProxy = "vless"
            If XrayPremium = "True" Then
                Dim ArrInfo = VPNAddr.Split(":")
                VPNAddr = ArrInfo(0)
                VPNPort = ArrInfo(1)
            End If
            RunClash()
        ElseIf VPNMode = EnmuVPNModeChoice.WebVPN Then
            ClashProxy = "webvpn"
            If DediWebV = "true" Then
                Dim ArrInfo = VPNAddr.Split(":")
                VPNAddr = ArrInfo(0)
                VPNPort = ArrInfo(1)
            End If
            RunClash()
        End If
    End Sub

    ''' <summary>
    ''' Builds the helper's config from a resource template and starts conn.exe without waiting. The
    ''' Process object is not kept, so SS5CMD and SS5Stop find the helper again by name.
    ''' </summary>
    Public Sub RunClash()
        Dim ClashConfig As String
        ' UseAutoRoute selects the template variant. Both variants feed the same placeholder
        ' replacements below.
        If UseAutoRoute Then
            ClashConfig = My.Resources.clash
        Else
            ClashConfig = My.Resources.clashALL
        End If
        ' Each placeholder is replaced everywhere it appears. A placeholder absent from the
        ' template simply has no effect.
        ClashConfig = ClashConfig.Replace("_VPNAddr_", VPNAddr)
        ClashConfig = ClashConfig.Replace("_VPNPort_", VPNPort)
        ClashConfig = ClashConfig.Replace("_PROXY_", ClashProxy)
        ClashConfig = ClashConfig.Replace("_VPNUserName_", VPNUserName)
        ClashConfig = ClashConfig.Replace("_VPNPassword_", VPNPassword)
        ClashConfig = ClashConfig.Replace("_UUIDs_", UUIDs)
        ' Under Option Compare Text any casing of "tun" turns the TUN switch on, and every other
        ' value writes false.
        If ClashMode = "tun" Then
            ClashConfig = ClashConfig.Replace("_TUN_", "true")
        Else
            ClashConfig = ClashConfig.Replace("_TUN_", "false")
        End If
        ' config.yaml in bin is overwritten on every start, so it reflects the fields as they are
        ' at this moment.
        ByteArrayToFile(Application.StartupPath & "\bin\\" & "config.yaml", Encoding.UTF8.GetBytes(ClashConfig))
        Dim ClashProcess As New Process()
        ClashProcess.StartInfo.FileName = Application.StartupPath & "\bin\conn.exe"
        Dim path1 As String = System.IO.Path.Combine(Application.StartupPath & "\bin\", "config.yaml")
        Dim path2 As String = System.IO.Path.Combine(Application.StartupPath, "data")
        ' Both paths are quoted so a startup folder containing spaces still parses. -f names the
        ' config file and -d the data folder.
        ClashProcess.StartInfo.Arguments = " -f " & """" & path1 & """" & " -d " & """" & path2 & """"
        ClashProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        ClashProcess.StartInfo.WorkingDirectory = System.IO.Path.Combine(Application.StartupPath, "bin")
        ClashProcess.StartInfo.UseShellExecute = False
        ClashProcess.StartInfo.CreateNoWindow = True
        ClashProcess.Start()
    End Sub

    Public Sub SS5Start()
        frmCenter.VPNConnecting()
        ' When conn.exe is missing, the sub returns before any thread or timer starts.
        If Not System.IO.File.Exists(Application.StartupPath & "\bin\conn.exe") Then
            MessageBox.Show("VPN file corrupted, please download it and try again", "Err")
            Exit Sub
        End If
        Dim newThread As New System.Threading.Thread(AddressOf SS5CMD)
        newThread.Start()
        ' The timer starts right after the thread is launched, so its first ticks may come before
        ' the helper is listening.
        frmCenter.TimerSocks.Enabled = True
        frmCenter.TimerSocks.Start()
        ' In app mode the system proxy is pointed at the 8123 port that PolipoRun binds. SS5Stop
        ' undoes it under the same ClashMode test.
        If ClashMode = "app" Then
            Dim ClashSSProxy As New sysProxy
            ClashSSProxy.SetProxy("127.0.0.1" + ":" + "8123")
        End If
    End Sub

    ''' <summary>
    ''' The helpers are matched by process name without ".exe", so instances started by earlier runs
    ''' are stopped as well. One that has exited meanwhile or cannot be stopped is passed over.
    ''' </summary>
    Public Sub SS5Stop()
        ' Every process on the machine is checked, so any program with one of these five names is
        ' stopped, whoever started it.
        For Each proc As Process In Process.GetProcesses
            Try
                If proc.ProcessName.ToLower = "naive" Then
                    proc.Kill()
                ElseIf proc.ProcessName.ToLower = "privoxy" Then
                    proc.Kill()
                ElseIf proc.ProcessName.ToLower = "clash" Then
                    proc.Kill()
                ElseIf proc.ProcessName.ToLower = "conn" Then
                    proc.Kill()
                ElseIf proc.ProcessName.ToLower = "ssh" Then
                    proc.Kill()
                End If
            Catch ex As Exception

            End Try
        Next
        frmCenter.TimerSocks.Stop()
        frmCenter.TimerSocks.Enabled = False
        If ClashMode = "app" Then
            Dim ClashSSProxy As New sysProxy
            ClashSSProxy.close()
        End If

    End Sub

    Public Sub SSHCMD()
        VPNProcess = New Process()
        VPNProcess.StartInfo.FileName = Application.StartupPath & "\bin\ssh.exe "
        VPNProcess.StartInfo.Arguments = "-N -D 127.0.0.1:" & LocalPort & " -pw " & SshPass & " elnerex@" & VPNAddr & " -P " & VPNPort
        VPNProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        VPNProcess.StartInfo.UseShellExecute = False
        VPNProcess.StartInfo.RedirectStandardInput = True
        VPNProcess.StartInfo.RedirectStandardOutput = True
        VPNProcess.StartInfo.RedirectStandardError = True
        VPNProcess.StartInfo.CreateNoWindow = True
        Try
            VPNProcess.Start()
        Catch ex As Exception
            ' Not started: there is no input to answer, and the port check takes the mode offline.
            Exit Sub
        End Try
        ' The two "y" lines go to the redirected standard input, so a confirmation prompt from the
        ' helper does not stall the tunnel.
        VPNProcess.StandardInput.WriteLine("y")
        VPNProcess.StandardInput.WriteLine("y")
    End Sub
    Public Sub SSHStart()
        frmCenter.VPNConnecting()
        Dim newThread As New System.Threading.Thread(AddressOf SSHCMD)
        ' A background thread, so a stalled start does not keep the application alive on exit.
        newThread.IsBackground = True
        newThread.Start()

        frmCenter.TimerSocks.Enabled = True
        frmCenter.TimerSocks.Start()
    End Sub
    ''' <summary>
    ''' Besides killing the tunnel, this calls PrivoxyStop and ResetProxy, removing the HTTP front
    ''' and system proxy that run on top of the SSH tunnel.
    ''' </summary>
    Public Sub SSHStop()
        If VPNProcess IsNot Nothing Then
            Try
                VPNProcess.Kill()
                VPNProcess.WaitForExit()
            Catch ex As Exception

            End Try
            VPNProcess = Nothing
        End If
        frmCenter.TimerSocks.Stop()
        frmCenter.TimerSocks.Enabled = False
        PrivoxyStop()
        ResetProxy()
    End Sub
    ''' <summary>
    ''' PolipoRun extracts and starts the helper off the UI thread. The resulting Process lands in
    ''' PolipoProcess for PrivoxyStop to use.
    ''' </summary>
    Public Sub PrivoxyStart()
        Dim newThread As New System.Threading.Thread(AddressOf PolipoRun)
        newThread.IsBackground = True
        newThread.Start()
    End Sub
    Public Sub PrivoxyStop()
        If PolipoProcess IsNot Nothing Then
            Try
                PolipoProcess.Kill()
                PolipoProcess.WaitForExit()
            Catch ex As Exception

            End Try
            PolipoProcess = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The executable and its config are written to the user's temp folder and rewritten on every
    ''' run.
    ''' </summary>
    Public Sub PolipoRun()
        Dim tempPath As String = System.IO.Path.GetTempPath()
        Try
            ' A failed extraction, for example while an older copy still holds the file open, is
            ' ignored and the file already there is started.
            UncompressFile(tempPath & "\ss_polipo.exe", My.Resources.polipo_exe)
        Catch ex As Exception
        End Try

        '停止已有进程
        If PolipoProcess IsNot Nothing Then
            ' PrivoxyStop resets PolipoProcess to Nothing, so this sweep by name runs only when
            ' PolipoRun is called again without a stop in between.
            For Each vpndelprocess As Process In Process.GetProcessesByName("ss_polipo")
                Try
                    vpndelprocess.Kill()
                    vpndelprocess.WaitForExit()
                Catch ex As Exception

                End Try
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(2)
            Next
        End If

        Dim configpolipo As String = My.Resources.polipo_config
        ' Polipo forwards to SOCKS on 1080 and listens on 8123 of this machine only, the port that
        ' EnableProxy and SS5Start hand to the system proxy.
        configpolipo = configpolipo.Replace("__SOCKS_PORT__", "1080")
        configpolipo = configpolipo.Replace("__POLIPO_BIND_PORT__", "8123")
        configpolipo = configpolipo.Replace("__POLIPO_BIND_IP__", "127.0.0.1")
        ByteArrayToFile(tempPath & "\polipo.conf", Encoding.UTF8.GetBytes(configpolipo))
        PolipoProcess = New Process()
        PolipoProcess.StartInfo.FileName = tempPath & "\ss_polipo.exe"
        PolipoProcess.StartInfo.Arguments = " -c " & """" & tempPath & "\polipo.conf" & """"
        PolipoProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        PolipoProcess.StartInfo.UseShellExecute = True
        PolipoProcess.StartInfo.CreateNoWindow = True
        PolipoProcess.Start()
    End Sub
    ''' <summary>
    ''' Maintains TCPCount as a countdown. A successful connect resets it to 16 and each failed one
    ''' lowers it by one, so from 16 it takes 16 failures in a row to reach 0. For example, three
    ''' failures after a success leave 13.
    ''' </summary>
    Sub CheckLocalPort()
        Try
            '尝试连接本地端口主机
            Dim tcpTest As New System.Net.Sockets.TcpClient("127.0.0.1", CInt(LocalPort))
            TCPCount = 16 '表示服务开启
            tcpTest.Close()
        Catch
            TCPCount = TCPCount - 1
        End Try
    End Sub
    ''' <summary>
    ''' Writes the site profile under the local application data folder, then runs the client. The
    ''' client's path comes from swapping the daemon command in frmCenter.ShrewPath for the client
    ''' executable name, matched case-insensitively.
    ''' </summary>
    Sub IKEv1Connect()
        Dim SHrewIKEv1 As String = My.Resources.ikev1
        SHrewIKEv1 = SHrewIKEv1.Replace("__IKEV1_HOST__", VPNAddr)
        ByteArrayToFile(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Shrew Soft VPN\sites\elnerex", Encoding.UTF8.GetBytes(SHrewIKEv1))
        Try
            VPNProcess = New Process()
            VPNProcess.StartInfo.FileName = Replace(frmCenter.ShrewPath, "ipsecd.exe -service", "ipsecc.exe", , , CompareMethod.Text)
            VPNProcess.StartInfo.Arguments = " -r elnerex -a -u " & VPNUserName & " -p " & VPNPassword
            VPNProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            VPNProcess.StartInfo.UseShellExecute = True
            VPNProcess.StartInfo.CreateNoWindow = True
            VPNProcess.Start()
            ' The timer starts only when Process.Start succeeds. Any failure, including a missing
            ' client, is swallowed and leaves the timer off.
            frmCenter.TimerSocks.Enabled = True
            frmCenter.TimerSocks.Start()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same teardown as SSHStop, but it leaves PolipoProcess and the system proxy alone.
    ''' </summary>
    Public Sub IKEv1Stop()
        If VPNProcess IsNot Nothing Then
            Try
                VPNProcess.Kill()
                VPNProcess.WaitForExit()
            Catch ex As Exception

            End Try
            VPNProcess = Nothing
        End If
        frmCenter.TimerSocks.Stop()
        frmCenter.TimerSocks.Enabled = False
    End Sub
    ''' <summary>
    ''' Major version 6 selects the 32-bit or 64-bit sysproxy build through is64Sys and passes host
    ''' and port separately. Any other major uses sysproxy.exe in global mode with host:port and a
    ''' bypass list for localhost, 127.*, 10.*, 172.16.* to 172.31.* and 192.168.*.
    ''' </summary>
    Public Sub EnableProxy()
        Dim osver As Integer
        osver = Environment.OSVersion.Version.Major
        Dim proxyrun As New Process()
        If osver = 6 Then '开启代理
            If is64Sys() Then
                proxyrun.StartInfo.FileName = Application.StartupPath & "\bin\sysproxy_amd64.exe "
            Else
                proxyrun.StartInfo.FileName = Application.StartupPath & "\bin\sysproxy_386.exe "
            End If

            proxyrun.StartInfo.Arguments = " on 127.0.0.1 8123"
        Else
            proxyrun.StartInfo.FileName = Application.StartupPath & "\bin\sysproxy.exe "
            proxyrun.StartInfo.Arguments = " global 127.0.0.1:8123 localhost;127.*;10.*;172.16.*;172.17.*;172.18.*;172.19.*;172.20.*;172.21.*;172.22.*;172.23.*;172.24.*;172.25.*;172.26.*;172.27.*;172.28.*;172.29.*;172.30.*;172.31.*;192.168.*"
        End If
        proxyrun.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        proxyrun.StartInfo.UseShellExecute = True
        proxyrun.StartInfo.CreateNoWindow = True
        proxyrun.Start()
    End Sub
    ''' <summary>
    ''' Uses the same OS-version test as EnableProxy, so the tool that switched the proxy on is the
    ''' one that switches it off.
    ''' </summary>
    Public Sub ResetProxy()
        Dim osver As Integer
        osver = Environment.OSVersion.Version.Major
        Dim proxyrun As New Process()
        If osver = 6 Then
            If is64Sys() Then
                proxyrun.StartInfo.FileName = Application.StartupPath & "\bin\sysproxy_amd64.exe "
            Else
                proxyrun.StartInfo.FileName = Application.StartupPath & "\bin\sysproxy_386.exe "
            End If

            proxyrun.StartInfo.Arguments = " off 127.0.0.1 8123"
        Else
            proxyrun.StartInfo.FileName = Application.StartupPath & "\bin\sysproxy.exe "
            proxyrun.StartInfo.Arguments = " pac """""
        End If
        proxyrun.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        proxyrun.StartInfo.UseShellExecute = True
        proxyrun.StartInfo.CreateNoWindow = True
        proxyrun.Start()
    End Sub
    ''' <summary>
    ''' Turns each "network/prefix" line of data\cn.zone into route add and delete lines, writes
    ''' them to addroutecn.txt and delroutecn.txt, then deletes cn.zone. The reader is opened
    ''' outside the Try, so cn.zone must exist before each call.
    ''' </summary>
    Sub GenerateRoute()
        '读取CN路由
        Dim sr As New System.IO.StreamReader(Application.StartupPath & "\data\cn.zone")
        Dim str, arrStr() As String
        Dim addroutecn, delroutecn As String
        addroutecn = ""
        delroutecn = ""
        Try
            str = sr.ReadLine
            ' Reading stops at end of file, where ReadLine returns Nothing and compares equal to
            ' "", and also at the first blank line.
            Do While str <> ""
                arrStr = str.Split("/")
                addroutecn = addroutecn & "add " & arrStr(0) & " mask " & GetNetMask(arrStr(1)) & " default METRIC default IF default" & vbLf
                delroutecn = delroutecn & "delete " & arrStr(0) & " mask " & GetNetMask(arrStr(1)) & " default METRIC default IF default" & vbLf
                str = sr.ReadLine
            Loop
        Catch ex As Exception

        End Try
        sr.Close()
        Try
            ByteArrayToFile(Application.StartupPath & "\data\delroutecn.txt", Encoding.UTF8.GetBytes(delroutecn))
            ByteArrayToFile(Application.StartupPath & "\data\addroutecn.txt", Encoding.UTF8.GetBytes(addroutecn))
        Catch ex As Exception
        End Try
        ' Deleting the zone file means the route files are built once per fresh cn.zone.
        System.IO.File.Delete(Application.StartupPath & "\data\" & "cn.zone")
    End Sub
    ''' <summary>
    ''' Loads addroutecn.txt, which GenerateRoute produces. The relative .\bin and .\data paths
    ''' resolve against the working directory, which is set to the startup folder.
    ''' </summary>
    Sub AddAutoRoute()
        Dim RouteProcess As New Process()
        RouteProcess.StartInfo.FileName = "rundll32.exe"
        If is64Sys() Then
            RouteProcess.StartInfo.Arguments = " .\bin\x64\cmroute.dll,SetRoutes /STATIC_FILE_NAME .\data\addroutecn.txt /DONT_REQUIRE_URL /IPHLPAPI_ACCESS_DENIED_OK"
        Else
            RouteProcess.StartInfo.Arguments = " .\bin\x32\cmroute.dll,SetRoutes /STATIC_FILE_NAME .\data\addroutecn.txt /DONT_REQUIRE_URL /IPHLPAPI_ACCESS_DENIED_OK"
        End If
        RouteProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        RouteProcess.StartInfo.WorkingDirectory = Application.StartupPath
        RouteProcess.StartInfo.UseShellExecute = True
        RouteProcess.StartInfo.CreateNoWindow = True
        RouteProcess.Start()
    End Sub
    ''' <summary>
    ''' Same call with delroutecn.txt, removing the routes AddAutoRoute added.
    ''' </summary>
    Sub DelAutoRoute()
        Dim RouteProcess As New Process()
        RouteProcess.StartInfo.FileName = "rundll32.exe"
        If is64Sys() Then
            RouteProcess.StartInfo.Arguments = " .\bin\x64\cmroute.dll,SetRoutes /STATIC_FILE_NAME .\data\delroutecn.txt /DONT_REQUIRE_URL /IPHLPAPI_ACCESS_DENIED_OK"
        Else
            RouteProcess.StartInfo.Arguments = " .\bin\x32\cmroute.dll,SetRoutes /STATIC_FILE_NAME .\data\delroutecn.txt /DONT_REQUIRE_URL /IPHLPAPI_ACCESS_DENIED_OK"
        End If
        RouteProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        RouteProcess.StartInfo.WorkingDirectory = Application.StartupPath
        RouteProcess.StartInfo.UseShellExecute = True
        RouteProcess.StartInfo.CreateNoWindow = True
        RouteProcess.Start()
    End Sub

    ''' <summary>
    ''' Reads data\myrouteup.txt, which must already exist there when this runs.
    ''' </summary>
    Sub AddMyRoute()
        Dim RouteProcess As New Process()
        RouteProcess.StartInfo.FileName = "rundll32.exe"
        If is64Sys() Then
            RouteProcess.StartInfo.Arguments = " .\bin\x64\cmroute.dll,SetRoutes /STATIC_FILE_NAME .\data\myrouteup.txt /DONT_REQUIRE_URL /IPHLPAPI_ACCESS_DENIED_OK"
        Else
            RouteProcess.StartInfo.Arguments = " .\bin\x32\cmroute.dll,SetRoutes /STATIC_FILE_NAME .\data\myrouteup.txt /DONT_REQUIRE_URL /IPHLPAPI_ACCESS_DENIED_OK"
        End If
        RouteProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        RouteProcess.StartInfo.WorkingDirectory = Application.StartupPath
        RouteProcess.StartInfo.UseShellExecute = True
        RouteProcess.StartInfo.CreateNoWindow = True
        RouteProcess.Start()
    End Sub
    ''' <summary>
    ''' Counterpart of AddMyRoute, reading data\myroutedwn.txt.
    ''' </summary>
    Sub DelMyRoute()
        Dim RouteProcess As New Process()
        RouteProcess.StartInfo.FileName = "rundll32.exe"
        If is64Sys() Then
            RouteProcess.StartInfo.Arguments = " .\bin\x64\cmroute.dll,SetRoutes /STATIC_FILE_NAME .\data\myroutedwn.txt /DONT_REQUIRE_URL /IPHLPAPI_ACCESS_DENIED_OK"
        Else
            RouteProcess.StartInfo.Arguments = " .\bin\x32\cmroute.dll,SetRoutes /STATIC_FILE_NAME .\data\myroutedwn.txt /DONT_REQUIRE_URL /IPHLPAPI_ACCESS_DENIED_OK"
        End If
        RouteProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        RouteProcess.StartInfo.WorkingDirectory = Application.StartupPath
        RouteProcess.StartInfo.UseShellExecute = True
        RouteProcess.StartInfo.CreateNoWindow = True
        RouteProcess.Start()
    End Sub

    ''' <summary>
    ''' Picks the largest unit the value exceeds, testing TB first. Exactly 1024 stays "1024 Bytes",
    ''' 1536 gives "1.50 KB" and 5,000,000 gives "4.77 MB". Zero and negative values fall in the
    ''' first case.
    ''' </summary>
    Public Function BytesConverter(ByVal bytes As Long) As String
        Dim KB As Long = 1024 '1Kb = 1024 bytes
        Dim MB As Long = KB * KB '1Mb = 1024 Kb
        Dim GB As Long = KB * KB * KB '1Gb = 1024 Mb
        Dim TB As Long = KB * KB * KB * KB '1Tb = 1024 Gb
        Dim result As String = "0 Bytes"

        Select Case bytes
            Case Is <= KB 'less than 1024 bytes are in Bytes
                result = bytes & " Bytes"
            Case Is > TB
                result = (bytes / KB / KB / KB / KB).ToString("0.00") & " TB"
            Case Is > GB
                result = (bytes / KB / KB / KB).ToString("0.00") & " GB"
            Case Is > MB
                result = (bytes / KB / KB).ToString("0.00") & " MB"
            Case Is > KB 'more then 1024 bytes are in KB
                result = (bytes / KB).ToString("0.00") & " KB"
        End Select

        Return result
    End Function
    ''' <summary>
    ''' Maps a CIDR prefix length to a dotted mask. Prefixes 2 to 30 are listed and any other value
    ''' takes the Case Else mask. GenerateRoute passes the text after "/", which is converted to
    ''' Short on the call.
    ''' </summary>
    Public Function GetNetMask(ByVal Num As Short) As String
        Dim nmask As String
        Select Case Num
            Case 30
                nmask = "255.255.255.252"
            Case 29
                nmask = "255.255.255.248"
            Case 28
                nmask = "255.255.255.240"
            Case 27
                nmask = "255.255.255.224"
            Case 26
                nmask = "255.255.255.192"
            Case 25
                nmask = "255.255.255.128"
            Case 24
                nmask = "255.255.255.0"
            Case 23
                nmask = "255.255.254.0"
            Case 22
                nmask = "255.255.252.0"
            Case 21
                nmask = "255.255.248.0"
            Case 20
                nmask = "255.255.240.0"
            Case 19
                nmask = "255.255.224.0"
            Case 18
                nmask = "255.255.192.0"
            Case 17
                nmask = "255.255.128.0"
            Case 16
                nmask = "255.255.0.0"
            Case 15
                nmask = "255.254.0.0"
            Case 14
                nmask = "255.252.0.0"
            Case 13
                nmask = "255.248.0.0"
            Case 12
                nmask = "255.240.0.0"
            Case 11
                nmask = "255.224.0.0"
            Case 10
                nmask = "255.192.0.0"
            Case 9
                nmask = "255.128.0.0"
            Case 8
                nmask = "255.0.0.0"
            Case 7
                nmask = "254.0.0.0"
            Case 6
                nmask = "252.0.0.0"
            Case 5
                nmask = "248.0.0.0"
            Case 4
                nmask = "240.0.0.0"
            Case 3
                nmask = "224.0.0.0"
            Case 2
                nmask = "192.0.0.0"
            Case Else
                nmask = "128.0.0.0"
        End Select
        Return nmask
    End Function
End Module
