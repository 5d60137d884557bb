Option Compare Text
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Threading
Imports LitJson

Public Class frmLogin
    ''' <summary>
    ''' Raw body of the login reply. It is reset to Nothing at the start of each auth run and stays
    ''' Nothing when the download throws, which is how RunWorkerCompleted tells a network failure
    ''' from a server answer.
    ''' </summary>
    Dim AuthReqResult As String
    ''' <summary>
    ''' Screen-coordinate mouse and form positions: MouseDown records them and MouseMove advances
    ''' them, so the form follows the pointer while the left button is held.
    ''' </summary>
    Dim ptMouseCurrentPos As Point
    Dim ptMouseNewPos As Point
    Dim ptFormPos As Point
    Dim ptFormNewPos As Point
    ''' <summary>
    ''' Gates MouseMove. Only left-button MouseDown and MouseUp change it, so a right-button press
    ''' never starts a drag.
    ''' </summary>
    Dim blnMouseDown As Boolean = False

    ''' <summary>
    ''' Restores the login fields from saved settings before any auto-login, because btnLogin_Click
    ''' and the auth worker read cbxSavePass, tbxUser and tbxPass directly.
    ''' </summary>
    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Windows NT major version 5 covers 2000, XP and Server 2003; auto-login is switched off
        ' and unchecked there.
        If Environment.OSVersion.Version.Major = 5 Then
            cbxAutoLogin.Enabled = False
            cbxAutoLogin.Checked = False
        Else
            cbxAutoLogin.Enabled = True
        End If

        ' Appends to whatever text the label already holds, so the label keeps its prefix and
        ' gains the version.
        lblVersion.Text += Application.ProductVersion

        Try
            GetINI("Login", "api", "", setpath)
        Catch ex As Exception

        End Try

        ' The server-list worker writes servertmp.dat and list.json under StoreDir, so the folder
        ' has to exist first.
        If System.IO.Directory.Exists(StoreDir) = False Then System.IO.Directory.CreateDirectory(StoreDir)

        If My.Settings.SavePassword Then
            cbxSavePass.Checked = True
            Dim TmpPass As String = GetINI("Login", "Pass", "", setpath)
            Dim vByte As Byte() = Convert.FromBase64String(TmpPass)
            ' Encoding.Default matches the encoding used when btnLogin_Click saves the password,
            ' so the bytes round-trip to the same text.
            tbxPass.Text = Encoding.Default.GetString(Unprotect(vByte))
        Else
            cbxSavePass.Checked = False
        End If
        If My.Settings.AutoLogin Then
            cbxAutoLogin.Checked = True
        Else
            cbxAutoLogin.Checked = False
        End If

        ' CheckedChanged fires only when the value really changes, so the V2RayOnly flag and the
        ' password box visibility follow here only when the stored setting differs from the box's
        ' starting state.
        If My.Settings.V2RayOnly Then
            cbxV2RayOnly.Checked = True
        Else
            cbxV2RayOnly.Checked = False
        End If


        ' Assigning the text raises tbxUser_TextChanged, which writes the same value back to
        ' My.Settings.
        tbxUser.Text = My.Settings.UserName


        ' AuthStatus is shared state; this handler, btnLogin_Click, the auth completion and
        ' btnCancel all move it between Begin, Authing, Failed and Passed.
        AuthStatus = EnmuAuthStatus.Begin
        Dim csp As New sysProxy()
        csp.close()


        ' Calls the click handler directly, after every field above is filled, so an automatic
        ' login sends the restored user and password.
        If My.Settings.AutoLogin Then
            btnLogin_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Saved on every keystroke; the cache-login branch of the auth completion reads
    ''' My.Settings.UserName rather than the text box.
    ''' </summary>
    Private Sub tbxUser_TextChanged(sender As Object, e As EventArgs) Handles tbxUser.TextChanged
        My.Settings.UserName = tbxUser.Text
    End Sub

    Private Sub cbxSavePass_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSavePass.CheckedChanged
        My.Settings.SavePassword = cbxSavePass.Checked
    End Sub

    Private Sub cbxSecure_CheckedChanged(sender As Object, e As EventArgs)
        My.Settings.AutoLogin = cbxAutoLogin.Checked
    End Sub

    ''' <summary>
    ''' Swaps to the progress panel, saves or clears the stored password, then starts the auth
    ''' worker, which leads to RunWorkerCompleted.
    ''' </summary>
    Public Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        pnlLoginBefore.Visible = False
        pnlLoginAfter.Visible = True
        lblLoginMsg.Visible = False

        LoadingProgress.Start()
        lblLoginStatus.Text = "Authing..."

        AuthStatus = EnmuAuthStatus.Authing

        ' The password is written before the request is sent, so it is stored whether or not the
        ' server accepts it. Unchecking the box blanks it instead.
        If cbxSavePass.Checked Then
            Dim bPass As Byte() = Encoding.Default.GetBytes(tbxPass.Text)
            ' Encrypted for this Windows user, not only encoded.
            WriteINI("Login", "Pass", Convert.ToBase64String(ProtectedData.Protect(bPass, Nothing, DataProtectionScope.CurrentUser)), setpath)
        Else
            WriteINI("Login", "Pass", "", setpath)
        End If

        ' RunWorkerAsync throws InvalidOperationException on a busy worker, so a click during a
        ' run only asks the current run to cancel and starts nothing.
        If BackgroundWorkerAuth.IsBusy Then
            BackgroundWorkerAuth.CancelAsync()
            Exit Sub
        Else
            BackgroundWorkerAuth.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and reads the text boxes directly. With V2RayOnly set, only the user
    ''' name is sent; otherwise the password is also sent.
    ''' </summary>
    Private Sub BackgroundWorkerAuth_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerAuth.DoWork

        CheckForIllegalCrossThreadCalls = False
        '验证用户登陆状态
        AuthReqResult = Nothing

        Dim passBytes As Byte() = Encoding.Default.GetBytes(tbxPass.Text)
        ' Base64 can contain '+', '/' and '=', which is why the value is URL-escaped below; for
        ' example the password "a" becomes "YQ==" and is sent as "YQ%3D%3D".
        Dim passBase64 As String = Convert.ToBase64String(passBytes)


        Dim mywc As New Net.WebClient

        ' APIProtocol is shared; the server-list and route workers build their URLs from it, so
        ' they rely on this auth step having run first.
        APIProtocol = "http://"

        Dim AuthReq As String
        If V2RayOnly Then
            AuthReq = APIProtocol & APIURL & "/login.php?user=" & Uri.EscapeDataString(tbxUser.Text) & "&v2=v2"
        Else
            AuthReq = APIProtocol & APIURL & "/login.php?user=" & Uri.EscapeDataString(tbxUser.Text) & "&pass=" & Uri.EscapeDataString(passBase64)
        End If

        ' Any exception leaves AuthReqResult at Nothing, which routes the completion handler to
        ' its no-reply branch.
        Try
            AuthReqResult = mywc.DownloadString(AuthReq)

        Catch
            BackgroundWorkerAuth.CancelAsync()
            lblLoginStatus.Text = "Network Error..."
            AuthStatus = EnmuAuthStatus.Failed


        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread once auth ends. A parsed "OK" reply passes, any other reply or a parse
    ''' failure returns to the login panel, and no reply at all offers the cached login.
    ''' </summary>
    Private Sub BackgroundWorkerAuth_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerAuth.RunWorkerCompleted

        CheckForIllegalCrossThreadCalls = False
        Dim OldServersSn As String = ""
        Dim Result As String = ""
        Dim jVer As String = ""
        Try
            ' Holds the updatesn and client type joined together, as written by the server-list
            ' completion; it is compared below to decide whether the list must be fetched again.
            OldServersSn = GetINI("Account", "Servers", "", setpath)
        Catch ex As Exception

        End Try


        If AuthReqResult IsNot Nothing Then
            Try
                '处理罗辑返回
                Dim jsonObj As JsonData = JsonMapper.ToObject(AuthReqResult)

                ' Any exception while parsing or reading a key lands in the Catch, but values
                ' already read, Result included, keep what was assigned before the failure.
                Result = CStr(jsonObj("result"))
                jUpdateSN = CStr(jsonObj("updatesn"))
                jVer = CStr(jsonObj("version"))
                jGroup = CStr(jsonObj("group"))
                jDate = CStr(jsonObj("date"))
                jtype = CStr(jsonObj("clienttype"))
                ClientType = jtype
                SshPass = CStr(jsonObj("ssh"))
                FreeSSPass = CStr(jsonObj("ss5"))
                UUIDs = CStr(jsonObj("uuid"))


            Catch ex As Exception
                AuthStatus = EnmuAuthStatus.Failed
            End Try

            ' Option Compare Text makes these string comparisons case-insensitive, so "ok" also
            ' counts as success.
            If Result = "OK" Then
                ' An empty uuid is replaced with "none" before it is cached.
                If UUIDs = "" Then UUIDs = "none"
                AuthStatus = EnmuAuthStatus.Passed
                VPNUserName = tbxUser.Text
                VPNPassword = tbxPass.Text
                ' These cached values are written only on success; the no-reply branch reads them
                ' back for an offline login.
                WriteINI("Account", "type", jtype, setpath)
                WriteINI("Cache", "role", jtype, setpath)
                WriteINI("Cache", "expire", jDate, setpath)
                WriteINI("Cache", "group", jGroup, setpath)
                WriteINI("Account", "UUIDs", UUIDs, setpath)
            ElseIf Result = "Error" Then
                lblLoginMsg.Text = "Auth Failed. Please verify"

            End If
            ' Any status other than Passed returns to the login panel. lblLoginMsg shows its
            ' current text, which is set here only for an "Error" result.
            If Not AuthStatus = EnmuAuthStatus.Passed Then
                AuthStatus = EnmuAuthStatus.Begin
                pnlLoginAfter.Visible = False
                pnlLoginBefore.Visible = True
                LoadingProgress.Stop()

                lblLoginMsg.Visible = True
            Else
                UpdateLabelText("Auth Successful!", lblLoginStatus)
                ' This is a case-insensitive text comparison; any difference, older or newer,
                ' raises Needupdate.
                If jVer <> Application.ProductVersion Then Needupdate = True

                ' For example, updatesn "17" and type "vip" give "17vip"; if the INI already holds
                ' "17vip", the list is current and login goes straight to frmCenter.
                If OldServersSn <> jUpdateSN & jtype Then

                    ' Starts a chain: each completion handler starts the next worker, server list
                    ' then route table, and the last one opens frmCenter.
                    BackgroundWorkerServerList.RunWorkerAsync()

                    UpdateLabelText("Updating Servers...", lblLoginStatus)
                Else
                    frmCenter.Show()
                    Me.Close()
                End If
            End If
        Else
            lblLoginMsg.Text = "Network Failed"
            ' Offered only when a role was cached by an earlier successful login and password
            ' saving is on, since the saved password is needed below.
            If GetINI("Cache", "role", "", setpath) <> "" And My.Settings.SavePassword Then
                If MessageBox.Show("Update Failed, Use Cache Login?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    jGroup = GetINI("Cache", "group", "", setpath)
                    jDate = GetINI("Cache", "expire", "", setpath)
                    jtype = GetINI("Cache", "role", "", setpath)
                    UUIDs = GetINI("Account", "UUIDs", "", setpath)
                    ClientType = jtype
                    VPNUserName = My.Settings.UserName
                    ' Decoded the same way as in frmLogin_Load.
                    VPNPassword = Encoding.Default.GetString(Unprotect(Convert.FromBase64String(GetINI("Login", "Pass", "", setpath))))
                    frmCenter.Show()
                    Me.Close()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Downloads to a temporary file so that list.json is replaced only in the completion handler.
    ''' The lang parameter is cn only when MachineLng is exactly "zh-CN".
    ''' </summary>
    Sub BackgroundWorkerServerList_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerServerList.DoWork


        Dim UpdateList As String
        If MachineLng = "zh-CN" Then
            UpdateList = APIProtocol & APIURL & "/server.php?g=" & ClientType & "&lang=cn&v=" & Application.ProductVersion
        Else
            UpdateList = APIProtocol & APIURL & "/server.php?g=" & ClientType & "&lang=en&v=" & Application.ProductVersion
        End If

        Dim mywc As New Net.WebClient()
        Try
            mywc.DownloadFile(UpdateList, StoreDir & "servertmp.dat")

        Catch
            ' On download failure, one fallback node is appended as a JSON line to the temporary
            ' file, so the completion handler still finds a file to install.
            Dim AUTONODE As New csSrvNode()
            AUTONODE.address = "node.example"
            AUTONODE.group = "NORM"
            AUTONODE.name = "随机美服"
            AUTONODE.note = "PPTP,L2TP/IPSec"
            AUTONODE.port = ""
            Dim jJson As String = JsonMapper.ToJson(AUTONODE)
            Dim fi As StreamWriter = File.AppendText(StoreDir & "servertmp.dat")
            fi.WriteLine(jJson)
            fi.Flush()
            fi.Close()
            fi.Dispose()
            ' Not the server's list: it is not marked current, so the next login fetches the list again.
            jUpdateSN = ""
        End Try
    End Sub

    ''' <summary>
    ''' Installs the new list and records its updatesn-plus-type key. After a fallback, jUpdateSN is
    ''' "", so the key is the type alone and the next login's comparison differs unless updatesn is
    ''' also empty.
    ''' </summary>
    Sub BackgroundWorkerServerList_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerServerList.RunWorkerCompleted
        CheckForIllegalCrossThreadCalls = False
        If System.IO.File.Exists(StoreDir & "servertmp.dat") Then
            ' File.Delete does not throw when the file is absent, so the first install with no
            ' list.json still works; Move would fail if the target existed.
            System.IO.File.Delete(StoreDir & "list.json")
            System.IO.File.Move(StoreDir & "servertmp.dat", StoreDir & "list.json")
            System.IO.File.Delete(StoreDir & "servertmp.dat")
            WriteINI("Account", "Servers", jUpdateSN & ClientType, setpath)
            UpdateLabelText("Servers Updated", lblLoginStatus)
        Else
            UpdateLabelText("Servers Update Failed...", lblLoginStatus)
            frmCenter.Show()
            Me.Close()
            Exit Sub
        End If
        ' Set directly because this handler runs on the UI thread.
        lblLoginStatus.Text = "Updating Route Tables..."

        BackgroundWorkerAddRouteList.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Deletes the old zone file first, so the File.Exists check in the completion handler reflects
    ''' only this download. A failed delete, such as a missing data folder, is ignored.
    ''' </summary>
    Sub BackgroundWorkerAddRouteList_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerAddRouteList.DoWork
        Dim GetRoute As String

        GetRoute = APIProtocol & APIURL & "/update/cn.zone"

        Dim mywc As New Net.WebClient

        Try
            System.IO.File.Delete(Application.StartupPath & "\data\cn.zone")
        Catch

        End Try

        Try
            mywc.DownloadFile(GetRoute, Application.StartupPath & "\data\cn.zone")

        Catch
            ' UpdateLabelText marshals to the UI thread because this runs on the worker.
            UpdateLabelText("Route Table Failed", lblLoginStatus)
        End Try
    End Sub
    ''' <summary>
    ''' GenerateRoute runs on a background thread so the UI is not blocked and the process can exit
    ''' without waiting for it. The label reports success once the thread starts, and frmCenter
    ''' opens whatever the outcome.
    ''' </summary>
    Private Sub BackgroundWorkerAddRouteList_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerAddRouteList.RunWorkerCompleted
        If System.IO.File.Exists(Application.StartupPath & "\data\cn.zone") Then

            Try
                Dim GenerateTask As System.Threading.Thread  '声明线程
                GenerateTask = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf GenerateRoute)) '实例化
                GenerateTask.IsBackground = True       '后台线程 
                GenerateTask.Start()                  '启用线程
                UpdateLabelText("Route Tables Updated", lblLoginStatus)
            Catch ex As Exception

                UpdateLabelText("Route Update Failed", lblLoginStatus)

            End Try
        Else
            UpdateLabelText("Route Update Failed", lblLoginStatus)
        End If

        frmCenter.Show()
        Me.Close()

    End Sub

    Private Sub frmLogin_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            blnMouseDown = True
            ptMouseCurrentPos = MousePosition
            ptFormPos = Me.Location

        End If

    End Sub

    Private Sub frmLogin_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            blnMouseDown = False

        End If

    End Sub

    Private Sub frmLogin_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If blnMouseDown = True Then

            ptMouseNewPos = MousePosition

            ' New position = form start + mouse delta: pressed at (500,300) with the form at
            ' (100,100), moving to (520,310) puts the form at (120,110).
            ptFormNewPos.X = ptMouseNewPos.X - ptMouseCurrentPos.X + ptFormPos.X
            ptFormNewPos.Y = ptMouseNewPos.Y - ptMouseCurrentPos.Y + ptFormPos.Y

            Me.Location = ptFormNewPos

            ' Moving the baseline makes each MouseMove apply only the movement since the last
            ' event.
            ptFormPos = ptFormNewPos
            ptMouseCurrentPos = ptMouseNewPos

        End If
    End Sub

    ''' <summary>
    ''' The hover and leave images swap between the two resources for the minimize button.
    ''' </summary>
    Private Sub btnMinimize_MouseHover(sender As Object, e As EventArgs) Handles btnMinimize.MouseHover
        btnMinimize.BackgroundImage = My.Resources.min
    End Sub

    Private Sub btnMinimize_MouseLeave(sender As Object, e As EventArgs) Handles btnMinimize.MouseLeave
        btnMinimize.BackgroundImage = My.Resources.min_over
    End Sub

    Private Sub btnMinimize_MouseClick(sender As Object, e As MouseEventArgs) Handles btnMinimize.MouseClick
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Also runs when Me.Close hands off to frmCenter, not only when the user quits.
    ''' </summary>
    Private Sub frmLogin_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        FlushMemory()
    End Sub

    Private Sub btnClose_MouseHover(sender As Object, e As EventArgs) Handles btnClose.MouseHover
        btnClose.BackgroundImage = My.Resources.close
    End Sub

    Private Sub btnClose_MouseLeave(sender As Object, e As EventArgs) Handles btnClose.MouseLeave
        btnClose.BackgroundImage = My.Resources.close_over
    End Sub

    ''' <summary>
    ''' Hides the password box because the V2RayOnly auth request omits the password; the global
    ''' flag is what the auth worker reads.
    ''' </summary>
    Private Sub cbxV2RayOnly_CheckedChanged(sender As Object, e As EventArgs) Handles cbxV2RayOnly.CheckedChanged
        If cbxV2RayOnly.Checked Then
            V2RayOnly = True
            tbxPass.Visible = False
        Else
            V2RayOnly = False
            tbxPass.Visible = True
        End If
        My.Settings.V2RayOnly = cbxV2RayOnly.Checked
    End Sub

    Private Sub cbxAutoLogin_CheckedChanged(sender As Object, e As EventArgs) Handles cbxAutoLogin.CheckedChanged
        My.Settings.AutoLogin = cbxAutoLogin.Checked
    End Sub

    Private Sub tbxPass_TextChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Ends the whole application, whereas Me.Close elsewhere only closes this form after opening
    ''' frmCenter.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' CancelAsync only raises a request; each worker's RunWorkerCompleted handler still runs when
    ''' that worker ends.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        If BackgroundWorkerAuth.IsBusy Then
            BackgroundWorkerAuth.CancelAsync()
        End If
        If BackgroundWorkerServerList.IsBusy Then
            BackgroundWorkerServerList.CancelAsync()
        End If

        If BackgroundWorkerAddRouteList.IsBusy Then
            BackgroundWorkerAddRouteList.CancelAsync()
        End If
        AuthStatus = EnmuAuthStatus.Begin
        LoadingProgress.Stop()

        pnlLoginAfter.Visible = False
        pnlLoginBefore.Visible = True
    End Sub

    ''' <summary>The saved password's bytes; one saved before it was encrypted reads as it stands.</summary>
    Private Function Unprotect(ByVal saved As Byte()) As Byte()
        ' CurrentUser scope means only the same Windows account can decrypt; only
        ' CryptographicException is caught, so other errors propagate.
        Try
            Return ProtectedData.Unprotect(saved, Nothing, DataProtectionScope.CurrentUser)
        Catch ex As CryptographicException
            Return saved
        End Try
    End Function

    ''' <summary>
    ''' Me.Invoke runs the setter on the UI thread and blocks the caller until it finishes; called
    ''' from the UI thread, it runs directly.
    ''' </summary>
    Private Sub UpdateLabelText(text As String, control As Control)
        Dim method As MethodInvoker = Sub()
                                          control.Text = text

                                      End Sub
        Me.Invoke(method)
    End Sub

End Class
