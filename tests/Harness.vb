Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program as the tests run it. Under Mono its folder (Application.StartupPath) is the test
''' host's, so the harness puts there what ships beside it (data\img, bin\). It puts the Windows
''' host stand-ins in place, starts the stand-in server, answers message boxes, and runs all the
''' program's forms on one thread of their own, where WinForms also starts.
''' </summary>
Public Module Harness
    Private ReadOnly TestsBin As String = Path.GetDirectoryName(GetType(Harness).Assembly.Location)
    Public ReadOnly Repo As String = Path.GetFullPath(Path.Combine(TestsBin, "..", "..", "..", ".."))
    Public ReadOnly HostBin As String = Path.Combine(Repo, "stubs", "Host", "bin", "Debug", "net48")
    Public ReadOnly Port As Integer = FreePort()
    ''' <summary>Caption and text of each message box shown, as "caption|text".</summary>
    Public ReadOnly Boxes As New List(Of String)
    ''' <summary>The answers given to the next message boxes; No when none is left.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Private Server As Process
    Private UI As Thread
    Private Unprepared As ExceptionDispatchInfo
    Private ReadOnly Work As New BlockingCollection(Of Action)

    Public Function AppDir() As String
        Return Application.StartupPath
    End Function

    Public Function DataDir() As String
        Return Path.Combine(AppDir(), "data")
    End Function

    Private Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    Private Sub Prepare()
        ' The pointer rests in the screen's corner, away from the windows (a tooltip under it
        ' would come and go for ever).
        Cursor.Position = New Drawing.Point(0, 0)
        Directory.CreateDirectory(Path.Combine(DataDir(), "img"))
        Directory.CreateDirectory(Path.Combine(AppDir(), "bin"))
        For Each proc As Process In Process.GetProcessesByName("conn").Concat(Process.GetProcessesByName("ipsecc"))
            proc.Kill()
            proc.WaitForExit()
        Next
        For Each file As String In Directory.GetFiles(Path.Combine(TestsBin, "bin"))
            IO.File.Copy(file, Path.Combine(AppDir(), "bin", Path.GetFileName(file)), True)
        Next
        Process.Start("mono", """" & Path.Combine(HostBin, "winhost.exe") & """").WaitForExit()
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & Port)
        Environment.SetEnvironmentVariable("PATH", Path.Combine(HostBin, "path") & ":" & Environment.GetEnvironmentVariable("PATH"))
        StartServer()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() StopServer()
    End Sub

    Public Sub StartServer()
        Server = Process.Start("mono", """" & Path.Combine(Repo, "stubs", "Server", "bin", "Debug", "net48", "Server.exe") & """ " & Port)
        WaitFor(Function()
                    Try
                        Using client As New TcpClient("127.0.0.1", Port)
                        End Using
                        Return True
                    Catch ex As SocketException
                        Return False
                    End Try
                End Function, "the stand-in server")
    End Sub

    Public Sub StopServer()
        If Server IsNot Nothing AndAlso Not Server.HasExited Then Server.Kill()
        Server?.WaitForExit()
    End Sub

    Private Sub RunForms()
        Try
            Prepare()
        Catch ex As Exception
            Unprepared = ExceptionDispatchInfo.Capture(ex)
        End Try
        Dim boxTimer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler boxTimer.Tick, AddressOf AnswerBoxes
        boxTimer.Start()
        While True
            Dim job As Action = Nothing
            If Work.TryTake(job, 10) Then job() Else Application.DoEvents()
        End While
    End Sub

    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible).ToList()
            Boxes.Add(box.Text & "|" & CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)))
            box.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.No)
        Next
    End Sub

    ''' <summary>Runs body on the forms' thread and waits for it; its failure is the test's.</summary>
    Public Sub OnUI(ByVal body As Action)
        SyncLock Work
            If UI Is Nothing Then
                UI = New Thread(AddressOf RunForms) With {.IsBackground = True}
                UI.SetApartmentState(ApartmentState.STA)
                UI.Start()
            End If
        End SyncLock
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim()
        Work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ExceptionDispatchInfo.Capture(ex)
                     End Try
                     done.Set()
                 End Sub)
        done.Wait()
        Unprepared?.Throw()
        failure?.Throw()
    End Sub

    ''' <summary>Lets the forms run until condition holds; fails after the given seconds.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal what As String, Optional ByVal seconds As Integer = 15)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        While Not condition()
            If clock.Elapsed.TotalSeconds > seconds Then Assert.True(False, "timed out waiting for " & what)
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Lets the forms run for the given milliseconds.</summary>
    Public Sub Pump(ByVal milliseconds As Integer)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        While clock.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Raises an event of a control or component the way a user's action does.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    Public Sub Click(ByVal target As Control)
        Raise(target, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Runs act on the first form of type T that is shown from now on (a dialog's script).</summary>
    Public Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        Dim poll As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler poll.Tick, Sub()
                                  Dim shown As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                  If shown Is Nothing Then Return
                                  poll.Dispose()
                                  act(shown)
                              End Sub
        poll.Start()
    End Sub

    ''' <summary>The first column of each row of a list: the server names.</summary>
    Public Function Names(ByVal list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>A private field of the program's, such as an icon a form holds.</summary>
    Public Function Field(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner)
    End Function

    ''' <summary>The calls the stand-ins on PATH (sc, Net, rundll32) recorded; cleared by Fresh.</summary>
    Public Function Calls() As String()
        Dim log As String = Path.Combine(HostBin, "path", "calls.log")
        Return If(File.Exists(log), File.ReadAllLines(log), {})
    End Function

    ''' <summary>The dial-up connections active on the machine (the DotRas stand-in's files).</summary>
    Public Function Connections() As String()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "DotRas")
        Return If(Directory.Exists(folder), Directory.GetFiles(folder, "*.conn"), {})
    End Function

    Public Function Center() As frmCenter
        Return Global.ZENVITO.My.MyProject.Forms.frmCenter
    End Function

    Public Function Login() As frmLogin
        Return Global.ZENVITO.My.MyProject.Forms.frmLogin
    End Function

    Public Function Ini(ByVal section As String, ByVal key As String) As String
        Return GetINI(section, key, "", setpath)
    End Function

    ''' <summary>
    ''' Closes the program's forms, ends its connections and helpers, and clears its data folder,
    ''' settings and state, so that each test starts the program afresh.
    ''' </summary>
    Public Sub Fresh()
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        For Each proc As Process In Process.GetProcessesByName("conn").Concat(Process.GetProcessesByName("ipsecc"))
            proc.Kill()
        Next
        For Each file As String In Connections().Concat({Path.Combine(HostBin, "path", "calls.log"), Path.Combine(AppDir(), "bin", "calls.log"), Path.Combine(AppDir(), "bin", "config.yaml")})
            IO.File.Delete(file)
        Next
        For Each file As String In Directory.GetFiles(DataDir())
            IO.File.Delete(file)
        Next
        ' Mono's Reset reloads what an earlier run saved, so the defaults are set one by one.
        With Global.ZENVITO.My.MySettings.Default
            .UserName = ""
            .SavePassword = False
            .AutoLogin = False
            .V2RayOnly = False
            .OnStartup = False
            .Save()
        End With
        V2RayOnly = False
        VPNStatus = EnmuVPNStatus.Offline
        VPNStatusDisplay = "Offline"
        BtnConnectDisplay = "Connect"
        VPNMode = EnmuVPNModeChoice.L2TP
        VPNAddr = ""
        VPNSrvName = ""
        VPNProcess = Nothing
        VPNRedial = False
        UseAutoRoute = False
        MyRoute = "0"
        ClashMode = "tun"
        XrayPremium = Nothing
        DediWebV = Nothing
        connectionHandle = Nothing
        TCPCount = 15
        Boxes.Clear()
        Answers.Clear()
    End Sub

    ''' <summary>Starts the program as its own start does: the main form it creates, shown.</summary>
    Public Sub StartProgram()
        Dim app As Global.ZENVITO.My.MyApplication = Global.ZENVITO.My.MyProject.Application
        Dim hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        GetType(Global.ZENVITO.My.MyApplication).GetMethod("OnCreateMainForm", hidden).Invoke(app, Nothing)
        CType(GetType(Global.ZENVITO.My.MyApplication).GetProperty("MainForm", hidden).GetValue(app), Form).Show()
    End Sub
End Module
