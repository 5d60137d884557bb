Partial Class frmCenter
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCenter))
        Me.btnMinimize = New System.Windows.Forms.Button()
        Me.lblVPN = New System.Windows.Forms.Label()
        Me.lblOVPN = New System.Windows.Forms.Label()
        Me.lblSSH = New System.Windows.Forms.Label()
        Me.lblWebVPN = New System.Windows.Forms.Label()
        Me.lblSet = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.btnSpeed = New System.Windows.Forms.Button()
        Me.lblSS5 = New System.Windows.Forms.Label()
        Me.lsvVPN = New System.Windows.Forms.ListView()
        Me.clmSrvName = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvNote = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSpeed = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvP = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvGroup = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvGeo = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvAddr = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblHome = New System.Windows.Forms.Label()
        Me.RasDialer = New DotRas.RasDialer(Me.components)
        Me.RasPhoneBook = New DotRas.RasPhoneBook(Me.components)
        Me.RasConnectionWatcher = New DotRas.RasConnectionWatcher(Me.components)
        Me.lblHomeNetworkDwnValue = New System.Windows.Forms.Label()
        Me.lblHomeNetworkUpValue = New System.Windows.Forms.Label()
        Me.lblHomeNetworkCountryValue = New System.Windows.Forms.Label()
        Me.lblHomeNetworkIPValue = New System.Windows.Forms.Label()
        Me.lblHomeNetworkDwn = New System.Windows.Forms.Label()
        Me.lblHomeNetworkUp = New System.Windows.Forms.Label()
        Me.lblHomeNetworkCountry = New System.Windows.Forms.Label()
        Me.lblHomeNetworkIP = New System.Windows.Forms.Label()
        Me.lblHomeAccountExpireValue = New System.Windows.Forms.Label()
        Me.lblHomeAccountTypeValue = New System.Windows.Forms.Label()
        Me.lblHomeAccountNameValue = New System.Windows.Forms.Label()
        Me.lblHomeAccountExpire = New System.Windows.Forms.Label()
        Me.lblHomeAccountType = New System.Windows.Forms.Label()
        Me.lblHomeAccountName = New System.Windows.Forms.Label()
        Me.pnlHome = New System.Windows.Forms.Panel()
        Me.RefreshLoadingProgress = New CSharpWin.LoadingProgress()
        Me.News = New System.Windows.Forms.WebBrowser()
        Me.pbxFlag = New System.Windows.Forms.PictureBox()
        Me.pnlVPN = New System.Windows.Forms.Panel()
        Me.cbxUniqueIP = New System.Windows.Forms.CheckBox()
        Me.cbxRedial = New System.Windows.Forms.CheckBox()
        Me.rbtnSSTP = New System.Windows.Forms.RadioButton()
        Me.rbtnL2TP = New System.Windows.Forms.RadioButton()
        Me.rbtnPPTP = New System.Windows.Forms.RadioButton()
        Me.pnlOVPN = New System.Windows.Forms.Panel()
        Me.cbxXrayPremium = New System.Windows.Forms.CheckBox()
        Me.rbtnVLESS = New System.Windows.Forms.RadioButton()
        Me.rbtnV2Ray = New System.Windows.Forms.RadioButton()
        Me.rbtnTrojan = New System.Windows.Forms.RadioButton()
        Me.cbxTunXray = New System.Windows.Forms.CheckBox()
        Me.cbxAllowLAN = New System.Windows.Forms.CheckBox()
        Me.lsvOVPN = New System.Windows.Forms.ListView()
        Me.clmOSrvName = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmOSrvNote = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmOSrvSpeed = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmOSrvPort = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmOSrvGroup = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmOSrvGeo = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmOSrvAddr = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlSet = New System.Windows.Forms.Panel()
        Me.btnSetInstallShrew = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbxSSHLocalPort = New System.Windows.Forms.TextBox()
        Me.lblSSHLocalPort = New System.Windows.Forms.Label()
        Me.cbxDNSList = New System.Windows.Forms.ComboBox()
        Me.cbxHide = New System.Windows.Forms.CheckBox()
        Me.pbxSetNetworkOff = New System.Windows.Forms.PictureBox()
        Me.lblSetNetworkOff = New System.Windows.Forms.Label()
        Me.pbxSetDnsOK = New System.Windows.Forms.PictureBox()
        Me.pbxSetUniqueIPOK = New System.Windows.Forms.PictureBox()
        Me.btnSetUpdateCNRoute = New System.Windows.Forms.Button()
        Me.lblSetAddDNS = New System.Windows.Forms.Label()
        Me.lblSetAddUniqueIP = New System.Windows.Forms.Label()
        Me.lblSetDNS = New System.Windows.Forms.Label()
        Me.btnSetUpdateList = New System.Windows.Forms.Button()
        Me.btnSetCustomRoute = New System.Windows.Forms.Button()
        Me.cbxSetCustomRoute = New System.Windows.Forms.CheckBox()
        Me.cbxSetAutoRoute = New System.Windows.Forms.CheckBox()
        Me.tbxUniqueIP = New System.Windows.Forms.TextBox()
        Me.cbxSetUniqueIP = New System.Windows.Forms.CheckBox()
        Me.cbxSetStartup = New System.Windows.Forms.CheckBox()
        Me.lblSupport = New System.Windows.Forms.Label()
        Me.pnlSS5 = New System.Windows.Forms.Panel()
        Me.cbxTunSS = New System.Windows.Forms.CheckBox()
        Me.tbxSSPass = New System.Windows.Forms.TextBox()
        Me.lblSSPass = New System.Windows.Forms.Label()
        Me.tbxSSPort = New System.Windows.Forms.TextBox()
        Me.lblSSPort = New System.Windows.Forms.Label()
        Me.lsvShadowSocks = New System.Windows.Forms.ListView()
        Me.clmSrvNameSS = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvNoteSS = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvSpeedSS = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvPortSS = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvGroupSS = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvGeoSS = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvAddrSS = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlSSH = New System.Windows.Forms.Panel()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.pbxMsgBar = New System.Windows.Forms.PictureBox()
        Me.pbxHome = New System.Windows.Forms.PictureBox()
        Me.pbxEmail = New System.Windows.Forms.PictureBox()
        Me.TimerSocks = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorkerGetGeo = New System.ComponentModel.BackgroundWorker()
        Me.TimerSpeed = New System.Windows.Forms.Timer(Me.components)
        Me.pnlWebVPN = New System.Windows.Forms.Panel()
        Me.cbxWebVdedi = New System.Windows.Forms.CheckBox()
        Me.rbtnWebV = New System.Windows.Forms.RadioButton()
        Me.cbxTunWebV = New System.Windows.Forms.CheckBox()
        Me.lsvWebVPN = New System.Windows.Forms.ListView()
        Me.clmWebVSrv = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmWebVNote = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmWebVPing = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmWebVPort = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmWebVGrp = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmWebVGeo = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmWebVAdd = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pbxChromeImg = New System.Windows.Forms.PictureBox()
        Me.pnlSupport = New System.Windows.Forms.Panel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSupportTwitterValue = New System.Windows.Forms.LinkLabel()
        Me.lblSupportTwitter = New System.Windows.Forms.Label()
        Me.linklblSupportEmailValue = New System.Windows.Forms.LinkLabel()
        Me.linklblSupportTicketValue = New System.Windows.Forms.LinkLabel()
        Me.linklblSupportHomeValue = New System.Windows.Forms.LinkLabel()
        Me.lblSupportTicket = New System.Windows.Forms.Label()
        Me.lblSupportEmail = New System.Windows.Forms.Label()
        Me.lblSupportHome = New System.Windows.Forms.Label()
        Me.lblSupportH1 = New System.Windows.Forms.Label()
        Me.pbxiOS = New System.Windows.Forms.PictureBox()
        Me.pbxOSX = New System.Windows.Forms.PictureBox()
        Me.pbxAndroid = New System.Windows.Forms.PictureBox()
        Me.pnlMsgBar = New System.Windows.Forms.Panel()
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStripCenter = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.WindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemViewVPNLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerMem = New System.Windows.Forms.Timer(Me.components)
        Me.lblLeftStatus = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.BackgroundWorkerInit = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorkerServerList = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorkerGetRoutes = New System.ComponentModel.BackgroundWorker()
        Me.lblIPSec = New System.Windows.Forms.Label()
        Me.pnlIPSec = New System.Windows.Forms.Panel()
        Me.rbtnIKEv1 = New System.Windows.Forms.RadioButton()
        Me.rbtnIKEv2 = New System.Windows.Forms.RadioButton()
        Me.cbxDedIP = New System.Windows.Forms.CheckBox()
        Me.lsvIPSec = New System.Windows.Forms.ListView()
        Me.clmSrvNameIP = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvNoteIP = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSpeedIP = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvPortP = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvGroupIP = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvGeoIP = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmSrvAddrIP = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pbxus = New System.Windows.Forms.PictureBox()
        Me.pbxcn = New System.Windows.Forms.PictureBox()
        Me.pbxtw = New System.Windows.Forms.PictureBox()
        Me.ToolTipDedi = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.RasConnectionWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHome.SuspendLayout()
        CType(Me.pbxFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlVPN.SuspendLayout()
        Me.pnlOVPN.SuspendLayout()
        Me.pnlSet.SuspendLayout()
        CType(Me.pbxSetNetworkOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSetDnsOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxSetUniqueIPOK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSS5.SuspendLayout()
        Me.pnlSSH.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxMsgBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxHome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlWebVPN.SuspendLayout()
        CType(Me.pbxChromeImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSupport.SuspendLayout()
        CType(Me.pbxiOS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxOSX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxAndroid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMsgBar.SuspendLayout()
        Me.ContextMenuStripCenter.SuspendLayout()
        Me.pnlIPSec.SuspendLayout()
        CType(Me.pbxus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxcn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxtw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnMinimize
        '
        Me.btnMinimize.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.btnMinimize.BackgroundImage = My.Resources.Resources.min_over
        resources.ApplyResources(Me.btnMinimize, "btnMinimize")
        Me.btnMinimize.FlatAppearance.BorderSize = 0
        Me.btnMinimize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.UseVisualStyleBackColor = False
        '
        'lblVPN
        '
        resources.ApplyResources(Me.lblVPN, "lblVPN")
        Me.lblVPN.BackColor = System.Drawing.Color.Transparent
        Me.lblVPN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblVPN.Name = "lblVPN"
        '
        'lblOVPN
        '
        resources.ApplyResources(Me.lblOVPN, "lblOVPN")
        Me.lblOVPN.BackColor = System.Drawing.Color.Transparent
        Me.lblOVPN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblOVPN.Name = "lblOVPN"
        '
        'lblSSH
        '
        resources.ApplyResources(Me.lblSSH, "lblSSH")
        Me.lblSSH.BackColor = System.Drawing.Color.Transparent
        Me.lblSSH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSSH.Name = "lblSSH"
        '
        'lblWebVPN
        '
        resources.ApplyResources(Me.lblWebVPN, "lblWebVPN")
        Me.lblWebVPN.BackColor = System.Drawing.Color.Transparent
        Me.lblWebVPN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblWebVPN.Name = "lblWebVPN"
        '
        'lblSet
        '
        resources.ApplyResources(Me.lblSet, "lblSet")
        Me.lblSet.BackColor = System.Drawing.Color.Transparent
        Me.lblSet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSet.Name = "lblSet"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.btnClose.BackgroundImage = My.Resources.Resources.close_over
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnConnect
        '
        Me.btnConnect.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(109, Byte), Integer))
        resources.ApplyResources(Me.btnConnect, "btnConnect")
        Me.btnConnect.FlatAppearance.BorderSize = 0
        Me.btnConnect.ForeColor = System.Drawing.Color.White
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.UseVisualStyleBackColor = False
        '
        'lblMsg
        '
        resources.ApplyResources(Me.lblMsg, "lblMsg")
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.lblMsg.ForeColor = System.Drawing.Color.Silver
        Me.lblMsg.Name = "lblMsg"
        '
        'btnSpeed
        '
        Me.btnSpeed.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(109, Byte), Integer))
        resources.ApplyResources(Me.btnSpeed, "btnSpeed")
        Me.btnSpeed.FlatAppearance.BorderSize = 0
        Me.btnSpeed.ForeColor = System.Drawing.Color.White
        Me.btnSpeed.Name = "btnSpeed"
        Me.btnSpeed.UseVisualStyleBackColor = False
        '
        'lblSS5
        '
        resources.ApplyResources(Me.lblSS5, "lblSS5")
        Me.lblSS5.BackColor = System.Drawing.Color.Transparent
        Me.lblSS5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSS5.Name = "lblSS5"
        '
        'lsvVPN
        '
        Me.lsvVPN.BackColor = System.Drawing.Color.White
        Me.lsvVPN.BackgroundImage = My.Resources.Resources.room
        Me.lsvVPN.BackgroundImageTiled = True
        Me.lsvVPN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsvVPN.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmSrvName, Me.clmSrvNote, Me.clmSpeed, Me.clmSrvP, Me.clmSrvGroup, Me.clmSrvGeo, Me.clmSrvAddr})
        resources.ApplyResources(Me.lsvVPN, "lsvVPN")
        Me.lsvVPN.ForeColor = System.Drawing.Color.White
        Me.lsvVPN.FullRowSelect = True
        Me.lsvVPN.GridLines = True
        Me.lsvVPN.HideSelection = False
        Me.lsvVPN.MultiSelect = False
        Me.lsvVPN.Name = "lsvVPN"
        Me.lsvVPN.UseCompatibleStateImageBehavior = False
        Me.lsvVPN.View = System.Windows.Forms.View.Details
        '
        'clmSrvName
        '
        resources.ApplyResources(Me.clmSrvName, "clmSrvName")
        '
        'clmSrvNote
        '
        resources.ApplyResources(Me.clmSrvNote, "clmSrvNote")
        '
        'clmSpeed
        '
        resources.ApplyResources(Me.clmSpeed, "clmSpeed")
        '
        'clmSrvP
        '
        resources.ApplyResources(Me.clmSrvP, "clmSrvP")
        '
        'clmSrvGroup
        '
        resources.ApplyResources(Me.clmSrvGroup, "clmSrvGroup")
        '
        'clmSrvGeo
        '
        resources.ApplyResources(Me.clmSrvGeo, "clmSrvGeo")
        '
        'clmSrvAddr
        '
        resources.ApplyResources(Me.clmSrvAddr, "clmSrvAddr")
        '
        'lblHome
        '
        resources.ApplyResources(Me.lblHome, "lblHome")
        Me.lblHome.BackColor = System.Drawing.Color.Transparent
        Me.lblHome.ForeColor = System.Drawing.Color.White
        Me.lblHome.Name = "lblHome"
        '
        'RasDialer
        '
        Me.RasDialer.AllowUseStoredCredentials = True
        Me.RasDialer.AutoUpdateCredentials = DotRas.RasUpdateCredential.User
        Me.RasDialer.Credentials = Nothing
        Me.RasDialer.EapOptions = New DotRas.RasEapOptions(False, False, False)
        Me.RasDialer.Options = New DotRas.RasDialOptions(False, False, False, False, False, False, False, False, False, False, False)
        '
        'RasConnectionWatcher
        '
        Me.RasConnectionWatcher.EnableRaisingEvents = True
        Me.RasConnectionWatcher.Handle = Nothing
        '
        'lblHomeNetworkDwnValue
        '
        resources.ApplyResources(Me.lblHomeNetworkDwnValue, "lblHomeNetworkDwnValue")
        Me.lblHomeNetworkDwnValue.BackColor = System.Drawing.Color.Transparent
        Me.lblHomeNetworkDwnValue.Name = "lblHomeNetworkDwnValue"
        '
        'lblHomeNetworkUpValue
        '
        resources.ApplyResources(Me.lblHomeNetworkUpValue, "lblHomeNetworkUpValue")
        Me.lblHomeNetworkUpValue.BackColor = System.Drawing.Color.Transparent
        Me.lblHomeNetworkUpValue.Name = "lblHomeNetworkUpValue"
        '
        'lblHomeNetworkCountryValue
        '
        resources.ApplyResources(Me.lblHomeNetworkCountryValue, "lblHomeNetworkCountryValue")
        Me.lblHomeNetworkCountryValue.Name = "lblHomeNetworkCountryValue"
        '
        'lblHomeNetworkIPValue
        '
        resources.ApplyResources(Me.lblHomeNetworkIPValue, "lblHomeNetworkIPValue")
        Me.lblHomeNetworkIPValue.Name = "lblHomeNetworkIPValue"
        '
        'lblHomeNetworkDwn
        '
        resources.ApplyResources(Me.lblHomeNetworkDwn, "lblHomeNetworkDwn")
        Me.lblHomeNetworkDwn.BackColor = System.Drawing.Color.Transparent
        Me.lblHomeNetworkDwn.ForeColor = System.Drawing.Color.Lime
        Me.lblHomeNetworkDwn.Name = "lblHomeNetworkDwn"
        '
        'lblHomeNetworkUp
        '
        resources.ApplyResources(Me.lblHomeNetworkUp, "lblHomeNetworkUp")
        Me.lblHomeNetworkUp.BackColor = System.Drawing.Color.Transparent
        Me.lblHomeNetworkUp.ForeColor = System.Drawing.Color.Red
        Me.lblHomeNetworkUp.Name = "lblHomeNetworkUp"
        '
        'lblHomeNetworkCountry
        '
        resources.ApplyResources(Me.lblHomeNetworkCountry, "lblHomeNetworkCountry")
        Me.lblHomeNetworkCountry.Name = "lblHomeNetworkCountry"
        '
        'lblHomeNetworkIP
        '
        resources.ApplyResources(Me.lblHomeNetworkIP, "lblHomeNetworkIP")
        Me.lblHomeNetworkIP.Name = "lblHomeNetworkIP"
        '
        'lblHomeAccountExpireValue
        '
        resources.ApplyResources(Me.lblHomeAccountExpireValue, "lblHomeAccountExpireValue")
        Me.lblHomeAccountExpireValue.Name = "lblHomeAccountExpireValue"
        '
        'lblHomeAccountTypeValue
        '
        resources.ApplyResources(Me.lblHomeAccountTypeValue, "lblHomeAccountTypeValue")
        Me.lblHomeAccountTypeValue.Name = "lblHomeAccountTypeValue"
        '
        'lblHomeAccountNameValue
        '
        resources.ApplyResources(Me.lblHomeAccountNameValue, "lblHomeAccountNameValue")
        Me.lblHomeAccountNameValue.Name = "lblHomeAccountNameValue"
        '
        'lblHomeAccountExpire
        '
        resources.ApplyResources(Me.lblHomeAccountExpire, "lblHomeAccountExpire")
        Me.lblHomeAccountExpire.Name = "lblHomeAccountExpire"
        '
        'lblHomeAccountType
        '
        resources.ApplyResources(Me.lblHomeAccountType, "lblHomeAccountType")
        Me.lblHomeAccountType.Name = "lblHomeAccountType"
        '
        'lblHomeAccountName
        '
        resources.ApplyResources(Me.lblHomeAccountName, "lblHomeAccountName")
        Me.lblHomeAccountName.Name = "lblHomeAccountName"
        '
        'pnlHome
        '
        Me.pnlHome.BackColor = System.Drawing.Color.Transparent
        Me.pnlHome.Controls.Add(Me.RefreshLoadingProgress)
        Me.pnlHome.Controls.Add(Me.News)
        Me.pnlHome.Controls.Add(Me.pbxFlag)
        Me.pnlHome.Controls.Add(Me.lblHomeAccountExpireValue)
        Me.pnlHome.Controls.Add(Me.lblHomeNetworkCountryValue)
        Me.pnlHome.Controls.Add(Me.lblHomeAccountTypeValue)
        Me.pnlHome.Controls.Add(Me.lblHomeNetworkIPValue)
        Me.pnlHome.Controls.Add(Me.lblHomeAccountNameValue)
        Me.pnlHome.Controls.Add(Me.lblHomeNetworkCountry)
        Me.pnlHome.Controls.Add(Me.lblHomeNetworkIP)
        Me.pnlHome.Controls.Add(Me.lblHomeAccountExpire)
        Me.pnlHome.Controls.Add(Me.lblHomeAccountType)
        Me.pnlHome.Controls.Add(Me.lblHomeAccountName)
        resources.ApplyResources(Me.pnlHome, "pnlHome")
        Me.pnlHome.Name = "pnlHome"
        '
        'RefreshLoadingProgress
        '
        Me.RefreshLoadingProgress.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.RefreshLoadingProgress, "RefreshLoadingProgress")
        Me.RefreshLoadingProgress.Name = "RefreshLoadingProgress"
        Me.RefreshLoadingProgress.Style = CType(1, CSharpWin.LoadingProgressStyle)
        '
        'News
        '
        Me.News.IsWebBrowserContextMenuEnabled = False
        resources.ApplyResources(Me.News, "News")
        Me.News.Name = "News"
        Me.News.ScrollBarsEnabled = False
        Me.News.Url = New System.Uri("http://client.example", System.UriKind.Absolute)
        Me.News.WebBrowserShortcutsEnabled = False
        '
        'pbxFlag
        '
        resources.ApplyResources(Me.pbxFlag, "pbxFlag")
        Me.pbxFlag.Name = "pbxFlag"
        Me.pbxFlag.TabStop = False
        '
        'pnlVPN
        '
        Me.pnlVPN.BackColor = System.Drawing.Color.Transparent
        Me.pnlVPN.Controls.Add(Me.cbxUniqueIP)
        Me.pnlVPN.Controls.Add(Me.cbxRedial)
        Me.pnlVPN.Controls.Add(Me.rbtnSSTP)
        Me.pnlVPN.Controls.Add(Me.rbtnL2TP)
        Me.pnlVPN.Controls.Add(Me.rbtnPPTP)
        Me.pnlVPN.Controls.Add(Me.lsvVPN)
        resources.ApplyResources(Me.pnlVPN, "pnlVPN")
        Me.pnlVPN.Name = "pnlVPN"
        '
        'cbxUniqueIP
        '
        resources.ApplyResources(Me.cbxUniqueIP, "cbxUniqueIP")
        Me.cbxUniqueIP.ForeColor = System.Drawing.Color.White
        Me.cbxUniqueIP.Name = "cbxUniqueIP"
        Me.cbxUniqueIP.UseVisualStyleBackColor = True
        '
        'cbxRedial
        '
        resources.ApplyResources(Me.cbxRedial, "cbxRedial")
        Me.cbxRedial.ForeColor = System.Drawing.Color.White
        Me.cbxRedial.Name = "cbxRedial"
        Me.cbxRedial.UseVisualStyleBackColor = True
        '
        'rbtnSSTP
        '
        resources.ApplyResources(Me.rbtnSSTP, "rbtnSSTP")
        Me.rbtnSSTP.Checked = True
        Me.rbtnSSTP.ForeColor = System.Drawing.Color.White
        Me.rbtnSSTP.Name = "rbtnSSTP"
        Me.rbtnSSTP.TabStop = True
        Me.rbtnSSTP.UseVisualStyleBackColor = True
        '
        'rbtnL2TP
        '
        resources.ApplyResources(Me.rbtnL2TP, "rbtnL2TP")
        Me.rbtnL2TP.ForeColor = System.Drawing.Color.White
        Me.rbtnL2TP.Name = "rbtnL2TP"
        Me.rbtnL2TP.TabStop = True
        Me.rbtnL2TP.UseVisualStyleBackColor = True
        '
        'rbtnPPTP
        '
        resources.ApplyResources(Me.rbtnPPTP, "rbtnPPTP")
        Me.rbtnPPTP.ForeColor = System.Drawing.Color.White
        Me.rbtnPPTP.Name = "rbtnPPTP"
        Me.rbtnPPTP.TabStop = True
        Me.rbtnPPTP.UseVisualStyleBackColor = True
        '
        'pnlOVPN
        '
        Me.pnlOVPN.BackColor = System.Drawing.Color.Transparent
        Me.pnlOVPN.Controls.Add(Me.cbxXrayPremium)
        Me.pnlOVPN.Controls.Add(Me.rbtnVLESS)
        Me.pnlOVPN.Controls.Add(Me.rbtnV2Ray)
        Me.pnlOVPN.Controls.Add(Me.rbtnTrojan)
        Me.pnlOVPN.Controls.Add(Me.cbxTunXray)
        Me.pnlOVPN.Controls.Add(Me.cbxAllowLAN)
        Me.pnlOVPN.Controls.Add(Me.lsvOVPN)
        resources.ApplyResources(Me.pnlOVPN, "pnlOVPN")
        Me.pnlOVPN.Name = "pnlOVPN"
        '
        'cbxXrayPremium
        '
        resources.ApplyResources(Me.cbxXrayPremium, "cbxXrayPremium")
        Me.cbxXrayPremium.Name = "cbxXrayPremium"
        Me.cbxXrayPremium.UseVisualStyleBackColor = True
        '
        'rbtnVLESS
        '
        resources.ApplyResources(Me.rbtnVLESS, "rbtnVLESS")
        Me.rbtnVLESS.Name = "rbtnVLESS"
        Me.rbtnVLESS.UseVisualStyleBackColor = True
        '
        'rbtnV2Ray
        '
        resources.ApplyResources(Me.rbtnV2Ray, "rbtnV2Ray")
        Me.rbtnV2Ray.Name = "rbtnV2Ray"
        Me.rbtnV2Ray.UseVisualStyleBackColor = True
        '
        'rbtnTrojan
        '
        resources.ApplyResources(Me.rbtnTrojan, "rbtnTrojan")
        Me.rbtnTrojan.Checked = True
        Me.rbtnTrojan.Name = "rbtnTrojan"
        Me.rbtnTrojan.TabStop = True
        Me.rbtnTrojan.UseVisualStyleBackColor = True
        '
        'cbxTunXray
        '
        resources.ApplyResources(Me.cbxTunXray, "cbxTunXray")
        Me.cbxTunXray.Name = "cbxTunXray"
        Me.cbxTunXray.UseVisualStyleBackColor = True
        '
        'cbxAllowLAN
        '
        resources.ApplyResources(Me.cbxAllowLAN, "cbxAllowLAN")
        Me.cbxAllowLAN.Name = "cbxAllowLAN"
        Me.cbxAllowLAN.UseVisualStyleBackColor = True
        '
        'lsvOVPN
        '
        Me.lsvOVPN.BackColor = System.Drawing.Color.White
        Me.lsvOVPN.BackgroundImage = My.Resources.Resources.room
        Me.lsvOVPN.BackgroundImageTiled = True
        Me.lsvOVPN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsvOVPN.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmOSrvName, Me.clmOSrvNote, Me.clmOSrvSpeed, Me.clmOSrvPort, Me.clmOSrvGroup, Me.clmOSrvGeo, Me.clmOSrvAddr})
        resources.ApplyResources(Me.lsvOVPN, "lsvOVPN")
        Me.lsvOVPN.ForeColor = System.Drawing.Color.White
        Me.lsvOVPN.FullRowSelect = True
        Me.lsvOVPN.GridLines = True
        Me.lsvOVPN.HideSelection = False
        Me.lsvOVPN.MultiSelect = False
        Me.lsvOVPN.Name = "lsvOVPN"
        Me.lsvOVPN.UseCompatibleStateImageBehavior = False
        Me.lsvOVPN.View = System.Windows.Forms.View.Details
        '
        'clmOSrvName
        '
        resources.ApplyResources(Me.clmOSrvName, "clmOSrvName")
        '
        'clmOSrvNote
        '
        resources.ApplyResources(Me.clmOSrvNote, "clmOSrvNote")
        '
        'clmOSrvSpeed
        '
        resources.ApplyResources(Me.clmOSrvSpeed, "clmOSrvSpeed")
        '
        'clmOSrvPort
        '
        resources.ApplyResources(Me.clmOSrvPort, "clmOSrvPort")
        '
        'clmOSrvGroup
        '
        resources.ApplyResources(Me.clmOSrvGroup, "clmOSrvGroup")
        '
        'clmOSrvGeo
        '
        resources.ApplyResources(Me.clmOSrvGeo, "clmOSrvGeo")
        '
        'clmOSrvAddr
        '
        resources.ApplyResources(Me.clmOSrvAddr, "clmOSrvAddr")
        '
        'pnlSet
        '
        Me.pnlSet.BackColor = System.Drawing.Color.Transparent
        Me.pnlSet.Controls.Add(Me.btnSetInstallShrew)
        Me.pnlSet.Controls.Add(Me.TextBox3)
        Me.pnlSet.Controls.Add(Me.Label3)
        Me.pnlSet.Controls.Add(Me.tbxSSHLocalPort)
        Me.pnlSet.Controls.Add(Me.lblSSHLocalPort)
        Me.pnlSet.Controls.Add(Me.cbxDNSList)
        Me.pnlSet.Controls.Add(Me.cbxHide)
        Me.pnlSet.Controls.Add(Me.pbxSetNetworkOff)
        Me.pnlSet.Controls.Add(Me.lblSetNetworkOff)
        Me.pnlSet.Controls.Add(Me.pbxSetDnsOK)
        Me.pnlSet.Controls.Add(Me.pbxSetUniqueIPOK)
        Me.pnlSet.Controls.Add(Me.btnSetUpdateCNRoute)
        Me.pnlSet.Controls.Add(Me.lblSetAddDNS)
        Me.pnlSet.Controls.Add(Me.lblSetAddUniqueIP)
        Me.pnlSet.Controls.Add(Me.lblSetDNS)
        Me.pnlSet.Controls.Add(Me.btnSetUpdateList)
        Me.pnlSet.Controls.Add(Me.btnSetCustomRoute)
        Me.pnlSet.Controls.Add(Me.cbxSetCustomRoute)
        Me.pnlSet.Controls.Add(Me.cbxSetAutoRoute)
        Me.pnlSet.Controls.Add(Me.tbxUniqueIP)
        Me.pnlSet.Controls.Add(Me.cbxSetUniqueIP)
        Me.pnlSet.Controls.Add(Me.cbxSetStartup)
        resources.ApplyResources(Me.pnlSet, "pnlSet")
        Me.pnlSet.Name = "pnlSet"
        '
        'btnSetInstallShrew
        '
        Me.btnSetInstallShrew.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(109, Byte), Integer))
        resources.ApplyResources(Me.btnSetInstallShrew, "btnSetInstallShrew")
        Me.btnSetInstallShrew.Name = "btnSetInstallShrew"
        Me.btnSetInstallShrew.UseVisualStyleBackColor = False
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'tbxSSHLocalPort
        '
        Me.tbxSSHLocalPort.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tbxSSHLocalPort, "tbxSSHLocalPort")
        Me.tbxSSHLocalPort.Name = "tbxSSHLocalPort"
        '
        'lblSSHLocalPort
        '
        resources.ApplyResources(Me.lblSSHLocalPort, "lblSSHLocalPort")
        Me.lblSSHLocalPort.Name = "lblSSHLocalPort"
        '
        'cbxDNSList
        '
        Me.cbxDNSList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxDNSList.FormattingEnabled = True
        Me.cbxDNSList.Items.AddRange(New Object() {resources.GetString("cbxDNSList.Items"), resources.GetString("cbxDNSList.Items1"), resources.GetString("cbxDNSList.Items2"), resources.GetString("cbxDNSList.Items3"), resources.GetString("cbxDNSList.Items4"), resources.GetString("cbxDNSList.Items5"), resources.GetString("cbxDNSList.Items6"), resources.GetString("cbxDNSList.Items7")})
        resources.ApplyResources(Me.cbxDNSList, "cbxDNSList")
        Me.cbxDNSList.Name = "cbxDNSList"
        '
        'cbxHide
        '
        resources.ApplyResources(Me.cbxHide, "cbxHide")
        Me.cbxHide.Name = "cbxHide"
        Me.cbxHide.UseVisualStyleBackColor = True
        '
        'pbxSetNetworkOff
        '
        Me.pbxSetNetworkOff.Image = My.Resources.Resources.tick
        resources.ApplyResources(Me.pbxSetNetworkOff, "pbxSetNetworkOff")
        Me.pbxSetNetworkOff.Name = "pbxSetNetworkOff"
        Me.pbxSetNetworkOff.TabStop = False
        '
        'lblSetNetworkOff
        '
        resources.ApplyResources(Me.lblSetNetworkOff, "lblSetNetworkOff")
        Me.lblSetNetworkOff.Name = "lblSetNetworkOff"
        '
        'pbxSetDnsOK
        '
        Me.pbxSetDnsOK.Image = My.Resources.Resources.tick
        resources.ApplyResources(Me.pbxSetDnsOK, "pbxSetDnsOK")
        Me.pbxSetDnsOK.Name = "pbxSetDnsOK"
        Me.pbxSetDnsOK.TabStop = False
        '
        'pbxSetUniqueIPOK
        '
        Me.pbxSetUniqueIPOK.Image = My.Resources.Resources.tick
        resources.ApplyResources(Me.pbxSetUniqueIPOK, "pbxSetUniqueIPOK")
        Me.pbxSetUniqueIPOK.Name = "pbxSetUniqueIPOK"
        Me.pbxSetUniqueIPOK.TabStop = False
        '
        'btnSetUpdateCNRoute
        '
        Me.btnSetUpdateCNRoute.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(109, Byte), Integer))
        resources.ApplyResources(Me.btnSetUpdateCNRoute, "btnSetUpdateCNRoute")
        Me.btnSetUpdateCNRoute.Name = "btnSetUpdateCNRoute"
        Me.btnSetUpdateCNRoute.UseVisualStyleBackColor = False
        '
        'lblSetAddDNS
        '
        resources.ApplyResources(Me.lblSetAddDNS, "lblSetAddDNS")
        Me.lblSetAddDNS.Name = "lblSetAddDNS"
        '
        'lblSetAddUniqueIP
        '
        resources.ApplyResources(Me.lblSetAddUniqueIP, "lblSetAddUniqueIP")
        Me.lblSetAddUniqueIP.Name = "lblSetAddUniqueIP"
        '
        'lblSetDNS
        '
        resources.ApplyResources(Me.lblSetDNS, "lblSetDNS")
        Me.lblSetDNS.Name = "lblSetDNS"
        '
        'btnSetUpdateList
        '
        Me.btnSetUpdateList.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(109, Byte), Integer))
        resources.ApplyResources(Me.btnSetUpdateList, "btnSetUpdateList")
        Me.btnSetUpdateList.Name = "btnSetUpdateList"
        Me.btnSetUpdateList.UseVisualStyleBackColor = False
        '
        'btnSetCustomRoute
        '
        Me.btnSetCustomRoute.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(109, Byte), Integer))
        resources.ApplyResources(Me.btnSetCustomRoute, "btnSetCustomRoute")
        Me.btnSetCustomRoute.Name = "btnSetCustomRoute"
        Me.btnSetCustomRoute.UseVisualStyleBackColor = False
        '
        'cbxSetCustomRoute
        '
        resources.ApplyResources(Me.cbxSetCustomRoute, "cbxSetCustomRoute")
        Me.cbxSetCustomRoute.Name = "cbxSetCustomRoute"
        Me.cbxSetCustomRoute.UseVisualStyleBackColor = True
        '
        'cbxSetAutoRoute
        '
        resources.ApplyResources(Me.cbxSetAutoRoute, "cbxSetAutoRoute")
        Me.cbxSetAutoRoute.Name = "cbxSetAutoRoute"
        Me.cbxSetAutoRoute.UseVisualStyleBackColor = True
        '
        'tbxUniqueIP
        '
        Me.tbxUniqueIP.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tbxUniqueIP, "tbxUniqueIP")
        Me.tbxUniqueIP.Name = "tbxUniqueIP"
        '
        'cbxSetUniqueIP
        '
        resources.ApplyResources(Me.cbxSetUniqueIP, "cbxSetUniqueIP")
        Me.cbxSetUniqueIP.Name = "cbxSetUniqueIP"
        Me.cbxSetUniqueIP.UseVisualStyleBackColor = True
        '
        'cbxSetStartup
        '
        resources.ApplyResources(Me.cbxSetStartup, "cbxSetStartup")
        Me.cbxSetStartup.Name = "cbxSetStartup"
        Me.cbxSetStartup.UseVisualStyleBackColor = True
        '
        'lblSupport
        '
        resources.ApplyResources(Me.lblSupport, "lblSupport")
        Me.lblSupport.BackColor = System.Drawing.Color.Transparent
        Me.lblSupport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSupport.Name = "lblSupport"
        '
        'pnlSS5
        '
        Me.pnlSS5.BackColor = System.Drawing.Color.Transparent
        Me.pnlSS5.Controls.Add(Me.cbxTunSS)
        Me.pnlSS5.Controls.Add(Me.tbxSSPass)
        Me.pnlSS5.Controls.Add(Me.lblSSPass)
        Me.pnlSS5.Controls.Add(Me.tbxSSPort)
        Me.pnlSS5.Controls.Add(Me.lblSSPort)
        Me.pnlSS5.Controls.Add(Me.lsvShadowSocks)
        resources.ApplyResources(Me.pnlSS5, "pnlSS5")
        Me.pnlSS5.Name = "pnlSS5"
        '
        'cbxTunSS
        '
        resources.ApplyResources(Me.cbxTunSS, "cbxTunSS")
        Me.cbxTunSS.Name = "cbxTunSS"
        Me.cbxTunSS.UseVisualStyleBackColor = True
        '
        'tbxSSPass
        '
        Me.tbxSSPass.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tbxSSPass, "tbxSSPass")
        Me.tbxSSPass.Name = "tbxSSPass"
        '
        'lblSSPass
        '
        resources.ApplyResources(Me.lblSSPass, "lblSSPass")
        Me.lblSSPass.Name = "lblSSPass"
        '
        'tbxSSPort
        '
        Me.tbxSSPort.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tbxSSPort, "tbxSSPort")
        Me.tbxSSPort.Name = "tbxSSPort"
        '
        'lblSSPort
        '
        resources.ApplyResources(Me.lblSSPort, "lblSSPort")
        Me.lblSSPort.Name = "lblSSPort"
        '
        'lsvShadowSocks
        '
        Me.lsvShadowSocks.BackColor = System.Drawing.Color.White
        Me.lsvShadowSocks.BackgroundImage = My.Resources.Resources.room
        Me.lsvShadowSocks.BackgroundImageTiled = True
        Me.lsvShadowSocks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsvShadowSocks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmSrvNameSS, Me.clmSrvNoteSS, Me.clmSrvSpeedSS, Me.clmSrvPortSS, Me.clmSrvGroupSS, Me.clmSrvGeoSS, Me.clmSrvAddrSS})
        resources.ApplyResources(Me.lsvShadowSocks, "lsvShadowSocks")
        Me.lsvShadowSocks.ForeColor = System.Drawing.Color.White
        Me.lsvShadowSocks.FullRowSelect = True
        Me.lsvShadowSocks.GridLines = True
        Me.lsvShadowSocks.HideSelection = False
        Me.lsvShadowSocks.MultiSelect = False
        Me.lsvShadowSocks.Name = "lsvShadowSocks"
        Me.lsvShadowSocks.UseCompatibleStateImageBehavior = False
        Me.lsvShadowSocks.View = System.Windows.Forms.View.Details
        '
        'clmSrvNameSS
        '
        resources.ApplyResources(Me.clmSrvNameSS, "clmSrvNameSS")
        '
        'clmSrvNoteSS
        '
        resources.ApplyResources(Me.clmSrvNoteSS, "clmSrvNoteSS")
        '
        'clmSrvSpeedSS
        '
        resources.ApplyResources(Me.clmSrvSpeedSS, "clmSrvSpeedSS")
        '
        'clmSrvPortSS
        '
        resources.ApplyResources(Me.clmSrvPortSS, "clmSrvPortSS")
        '
        'clmSrvGroupSS
        '
        resources.ApplyResources(Me.clmSrvGroupSS, "clmSrvGroupSS")
        '
        'clmSrvGeoSS
        '
        resources.ApplyResources(Me.clmSrvGeoSS, "clmSrvGeoSS")
        '
        'clmSrvAddrSS
        '
        resources.ApplyResources(Me.clmSrvAddrSS, "clmSrvAddrSS")
        '
        'pnlSSH
        '
        Me.pnlSSH.BackColor = System.Drawing.Color.Transparent
        Me.pnlSSH.Controls.Add(Me.PictureBox7)
        Me.pnlSSH.Controls.Add(Me.PictureBox6)
        Me.pnlSSH.Controls.Add(Me.PictureBox1)
        Me.pnlSSH.Controls.Add(Me.PictureBox5)
        Me.pnlSSH.Controls.Add(Me.PictureBox4)
        Me.pnlSSH.Controls.Add(Me.PictureBox3)
        Me.pnlSSH.Controls.Add(Me.PictureBox2)
        Me.pnlSSH.Controls.Add(Me.PictureBox8)
        resources.ApplyResources(Me.pnlSSH, "pnlSSH")
        Me.pnlSSH.Name = "pnlSSH"
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = My.Resources.Resources.cisco
        resources.ApplyResources(Me.PictureBox7, "PictureBox7")
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = My.Resources.Resources.wireguard
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.chrome
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.xray
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.v2ray
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.trojan
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.Enjoy
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = My.Resources.Resources.order
        resources.ApplyResources(Me.PictureBox8, "PictureBox8")
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.TabStop = False
        '
        'pbxMsgBar
        '
        Me.pbxMsgBar.BackColor = System.Drawing.Color.Transparent
        Me.pbxMsgBar.Image = My.Resources.Resources.frmCenter_bar
        resources.ApplyResources(Me.pbxMsgBar, "pbxMsgBar")
        Me.pbxMsgBar.Name = "pbxMsgBar"
        Me.pbxMsgBar.TabStop = False
        '
        'pbxHome
        '
        Me.pbxHome.BackColor = System.Drawing.Color.Transparent
        Me.pbxHome.Image = My.Resources.Resources.icon_home
        resources.ApplyResources(Me.pbxHome, "pbxHome")
        Me.pbxHome.Name = "pbxHome"
        Me.pbxHome.TabStop = False
        '
        'pbxEmail
        '
        Me.pbxEmail.BackColor = System.Drawing.Color.Transparent
        Me.pbxEmail.Image = My.Resources.Resources.icon_mail
        resources.ApplyResources(Me.pbxEmail, "pbxEmail")
        Me.pbxEmail.Name = "pbxEmail"
        Me.pbxEmail.TabStop = False
        '
        'TimerSocks
        '
        Me.TimerSocks.Interval = 2000
        '
        'BackgroundWorkerGetGeo
        '
        Me.BackgroundWorkerGetGeo.WorkerSupportsCancellation = True
        '
        'TimerSpeed
        '
        Me.TimerSpeed.Enabled = True
        Me.TimerSpeed.Interval = 1000
        '
        'pnlWebVPN
        '
        Me.pnlWebVPN.BackColor = System.Drawing.Color.Transparent
        Me.pnlWebVPN.Controls.Add(Me.cbxWebVdedi)
        Me.pnlWebVPN.Controls.Add(Me.rbtnWebV)
        Me.pnlWebVPN.Controls.Add(Me.cbxTunWebV)
        Me.pnlWebVPN.Controls.Add(Me.lsvWebVPN)
        Me.pnlWebVPN.Controls.Add(Me.pbxChromeImg)
        resources.ApplyResources(Me.pnlWebVPN, "pnlWebVPN")
        Me.pnlWebVPN.Name = "pnlWebVPN"
        '
        'cbxWebVdedi
        '
        resources.ApplyResources(Me.cbxWebVdedi, "cbxWebVdedi")
        Me.cbxWebVdedi.Name = "cbxWebVdedi"
        Me.cbxWebVdedi.UseVisualStyleBackColor = True
        '
        'rbtnWebV
        '
        resources.ApplyResources(Me.rbtnWebV, "rbtnWebV")
        Me.rbtnWebV.Checked = True
        Me.rbtnWebV.Name = "rbtnWebV"
        Me.rbtnWebV.TabStop = True
        Me.rbtnWebV.UseVisualStyleBackColor = True
        '
        'cbxTunWebV
        '
        resources.ApplyResources(Me.cbxTunWebV, "cbxTunWebV")
        Me.cbxTunWebV.Name = "cbxTunWebV"
        Me.cbxTunWebV.UseVisualStyleBackColor = True
        '
        'lsvWebVPN
        '
        Me.lsvWebVPN.BackColor = System.Drawing.Color.White
        Me.lsvWebVPN.BackgroundImage = My.Resources.Resources.room
        Me.lsvWebVPN.BackgroundImageTiled = True
        Me.lsvWebVPN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsvWebVPN.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmWebVSrv, Me.clmWebVNote, Me.clmWebVPing, Me.clmWebVPort, Me.clmWebVGrp, Me.clmWebVGeo, Me.clmWebVAdd})
        resources.ApplyResources(Me.lsvWebVPN, "lsvWebVPN")
        Me.lsvWebVPN.ForeColor = System.Drawing.Color.White
        Me.lsvWebVPN.FullRowSelect = True
        Me.lsvWebVPN.GridLines = True
        Me.lsvWebVPN.HideSelection = False
        Me.lsvWebVPN.MultiSelect = False
        Me.lsvWebVPN.Name = "lsvWebVPN"
        Me.lsvWebVPN.UseCompatibleStateImageBehavior = False
        Me.lsvWebVPN.View = System.Windows.Forms.View.Details
        '
        'clmWebVSrv
        '
        resources.ApplyResources(Me.clmWebVSrv, "clmWebVSrv")
        '
        'clmWebVNote
        '
        resources.ApplyResources(Me.clmWebVNote, "clmWebVNote")
        '
        'clmWebVPing
        '
        resources.ApplyResources(Me.clmWebVPing, "clmWebVPing")
        '
        'clmWebVPort
        '
        resources.ApplyResources(Me.clmWebVPort, "clmWebVPort")
        '
        'clmWebVGrp
        '
        resources.ApplyResources(Me.clmWebVGrp, "clmWebVGrp")
        '
        'clmWebVGeo
        '
        resources.ApplyResources(Me.clmWebVGeo, "clmWebVGeo")
        '
        'clmWebVAdd
        '
        resources.ApplyResources(Me.clmWebVAdd, "clmWebVAdd")
        '
        'pbxChromeImg
        '
        resources.ApplyResources(Me.pbxChromeImg, "pbxChromeImg")
        Me.pbxChromeImg.Name = "pbxChromeImg"
        Me.pbxChromeImg.TabStop = False
        '
        'pnlSupport
        '
        Me.pnlSupport.BackColor = System.Drawing.Color.Transparent
        Me.pnlSupport.Controls.Add(Me.LinkLabel1)
        Me.pnlSupport.Controls.Add(Me.Label2)
        Me.pnlSupport.Controls.Add(Me.lblSupportTwitterValue)
        Me.pnlSupport.Controls.Add(Me.lblSupportTwitter)
        Me.pnlSupport.Controls.Add(Me.linklblSupportEmailValue)
        Me.pnlSupport.Controls.Add(Me.linklblSupportTicketValue)
        Me.pnlSupport.Controls.Add(Me.linklblSupportHomeValue)
        Me.pnlSupport.Controls.Add(Me.lblSupportTicket)
        Me.pnlSupport.Controls.Add(Me.lblSupportEmail)
        Me.pnlSupport.Controls.Add(Me.lblSupportHome)
        Me.pnlSupport.Controls.Add(Me.lblSupportH1)
        Me.pnlSupport.Controls.Add(Me.pbxiOS)
        Me.pnlSupport.Controls.Add(Me.pbxOSX)
        Me.pnlSupport.Controls.Add(Me.pbxAndroid)
        resources.ApplyResources(Me.pnlSupport, "pnlSupport")
        Me.pnlSupport.Name = "pnlSupport"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.White
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.LinkLabel1.LinkColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabStop = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lblSupportTwitterValue
        '
        Me.lblSupportTwitterValue.ActiveLinkColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lblSupportTwitterValue, "lblSupportTwitterValue")
        Me.lblSupportTwitterValue.LinkColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSupportTwitterValue.Name = "lblSupportTwitterValue"
        Me.lblSupportTwitterValue.TabStop = True
        '
        'lblSupportTwitter
        '
        resources.ApplyResources(Me.lblSupportTwitter, "lblSupportTwitter")
        Me.lblSupportTwitter.Name = "lblSupportTwitter"
        '
        'linklblSupportEmailValue
        '
        Me.linklblSupportEmailValue.ActiveLinkColor = System.Drawing.Color.White
        resources.ApplyResources(Me.linklblSupportEmailValue, "linklblSupportEmailValue")
        Me.linklblSupportEmailValue.LinkColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.linklblSupportEmailValue.Name = "linklblSupportEmailValue"
        Me.linklblSupportEmailValue.TabStop = True
        '
        'linklblSupportTicketValue
        '
        Me.linklblSupportTicketValue.ActiveLinkColor = System.Drawing.Color.White
        resources.ApplyResources(Me.linklblSupportTicketValue, "linklblSupportTicketValue")
        Me.linklblSupportTicketValue.LinkColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.linklblSupportTicketValue.Name = "linklblSupportTicketValue"
        Me.linklblSupportTicketValue.TabStop = True
        '
        'linklblSupportHomeValue
        '
        Me.linklblSupportHomeValue.ActiveLinkColor = System.Drawing.Color.White
        resources.ApplyResources(Me.linklblSupportHomeValue, "linklblSupportHomeValue")
        Me.linklblSupportHomeValue.LinkColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.linklblSupportHomeValue.Name = "linklblSupportHomeValue"
        Me.linklblSupportHomeValue.TabStop = True
        '
        'lblSupportTicket
        '
        resources.ApplyResources(Me.lblSupportTicket, "lblSupportTicket")
        Me.lblSupportTicket.Name = "lblSupportTicket"
        '
        'lblSupportEmail
        '
        resources.ApplyResources(Me.lblSupportEmail, "lblSupportEmail")
        Me.lblSupportEmail.Name = "lblSupportEmail"
        '
        'lblSupportHome
        '
        resources.ApplyResources(Me.lblSupportHome, "lblSupportHome")
        Me.lblSupportHome.Name = "lblSupportHome"
        '
        'lblSupportH1
        '
        resources.ApplyResources(Me.lblSupportH1, "lblSupportH1")
        Me.lblSupportH1.Name = "lblSupportH1"
        '
        'pbxiOS
        '
        Me.pbxiOS.BackgroundImage = My.Resources.Resources.ios
        resources.ApplyResources(Me.pbxiOS, "pbxiOS")
        Me.pbxiOS.Name = "pbxiOS"
        Me.pbxiOS.TabStop = False
        '
        'pbxOSX
        '
        Me.pbxOSX.BackgroundImage = My.Resources.Resources.osx
        resources.ApplyResources(Me.pbxOSX, "pbxOSX")
        Me.pbxOSX.Name = "pbxOSX"
        Me.pbxOSX.TabStop = False
        '
        'pbxAndroid
        '
        Me.pbxAndroid.BackgroundImage = My.Resources.Resources.android
        resources.ApplyResources(Me.pbxAndroid, "pbxAndroid")
        Me.pbxAndroid.Name = "pbxAndroid"
        Me.pbxAndroid.TabStop = False
        '
        'pnlMsgBar
        '
        Me.pnlMsgBar.BackColor = System.Drawing.Color.Transparent
        Me.pnlMsgBar.Controls.Add(Me.lblMsg)
        Me.pnlMsgBar.Controls.Add(Me.pbxMsgBar)
        resources.ApplyResources(Me.pnlMsgBar, "pnlMsgBar")
        Me.pnlMsgBar.Name = "pnlMsgBar"
        '
        'NotifyIcon
        '
        Me.NotifyIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        resources.ApplyResources(Me.NotifyIcon, "NotifyIcon")
        Me.NotifyIcon.ContextMenuStrip = Me.ContextMenuStripCenter
        '
        'ContextMenuStripCenter
        '
        Me.ContextMenuStripCenter.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripCenter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WindowsToolStripMenuItem, Me.ToolStripMenuItemViewVPNLog, Me.ExitToolStripMenuItem})
        Me.ContextMenuStripCenter.Name = "ContextMenuStrip"
        Me.ContextMenuStripCenter.ShowImageMargin = False
        resources.ApplyResources(Me.ContextMenuStripCenter, "ContextMenuStripCenter")
        '
        'WindowsToolStripMenuItem
        '
        Me.WindowsToolStripMenuItem.Name = "WindowsToolStripMenuItem"
        resources.ApplyResources(Me.WindowsToolStripMenuItem, "WindowsToolStripMenuItem")
        '
        'ToolStripMenuItemViewVPNLog
        '
        Me.ToolStripMenuItemViewVPNLog.Name = "ToolStripMenuItemViewVPNLog"
        resources.ApplyResources(Me.ToolStripMenuItemViewVPNLog, "ToolStripMenuItemViewVPNLog")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'TimerMem
        '
        Me.TimerMem.Enabled = True
        Me.TimerMem.Interval = 30000
        '
        'lblLeftStatus
        '
        resources.ApplyResources(Me.lblLeftStatus, "lblLeftStatus")
        Me.lblLeftStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblLeftStatus.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.lblLeftStatus.Name = "lblLeftStatus"
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblVersion.Name = "lblVersion"
        '
        'BackgroundWorkerInit
        '
        Me.BackgroundWorkerInit.WorkerSupportsCancellation = True
        '
        'BackgroundWorkerServerList
        '
        Me.BackgroundWorkerServerList.WorkerSupportsCancellation = True
        '
        'BackgroundWorkerGetRoutes
        '
        Me.BackgroundWorkerGetRoutes.WorkerSupportsCancellation = True
        '
        'lblIPSec
        '
        resources.ApplyResources(Me.lblIPSec, "lblIPSec")
        Me.lblIPSec.BackColor = System.Drawing.Color.Transparent
        Me.lblIPSec.ForeColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblIPSec.Name = "lblIPSec"
        '
        'pnlIPSec
        '
        Me.pnlIPSec.BackColor = System.Drawing.Color.Transparent
        Me.pnlIPSec.Controls.Add(Me.rbtnIKEv1)
        Me.pnlIPSec.Controls.Add(Me.rbtnIKEv2)
        Me.pnlIPSec.Controls.Add(Me.cbxDedIP)
        Me.pnlIPSec.Controls.Add(Me.lsvIPSec)
        resources.ApplyResources(Me.pnlIPSec, "pnlIPSec")
        Me.pnlIPSec.Name = "pnlIPSec"
        '
        'rbtnIKEv1
        '
        resources.ApplyResources(Me.rbtnIKEv1, "rbtnIKEv1")
        Me.rbtnIKEv1.ForeColor = System.Drawing.Color.White
        Me.rbtnIKEv1.Name = "rbtnIKEv1"
        Me.rbtnIKEv1.TabStop = True
        Me.rbtnIKEv1.UseVisualStyleBackColor = True
        '
        'rbtnIKEv2
        '
        resources.ApplyResources(Me.rbtnIKEv2, "rbtnIKEv2")
        Me.rbtnIKEv2.ForeColor = System.Drawing.Color.White
        Me.rbtnIKEv2.Name = "rbtnIKEv2"
        Me.rbtnIKEv2.TabStop = True
        Me.rbtnIKEv2.UseVisualStyleBackColor = True
        '
        'cbxDedIP
        '
        resources.ApplyResources(Me.cbxDedIP, "cbxDedIP")
        Me.cbxDedIP.ForeColor = System.Drawing.Color.White
        Me.cbxDedIP.Name = "cbxDedIP"
        Me.cbxDedIP.UseVisualStyleBackColor = True
        '
        'lsvIPSec
        '
        Me.lsvIPSec.BackColor = System.Drawing.Color.White
        Me.lsvIPSec.BackgroundImage = My.Resources.Resources.room
        Me.lsvIPSec.BackgroundImageTiled = True
        Me.lsvIPSec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsvIPSec.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmSrvNameIP, Me.clmSrvNoteIP, Me.clmSpeedIP, Me.clmSrvPortP, Me.clmSrvGroupIP, Me.clmSrvGeoIP, Me.clmSrvAddrIP})
        resources.ApplyResources(Me.lsvIPSec, "lsvIPSec")
        Me.lsvIPSec.ForeColor = System.Drawing.Color.White
        Me.lsvIPSec.FullRowSelect = True
        Me.lsvIPSec.GridLines = True
        Me.lsvIPSec.HideSelection = False
        Me.lsvIPSec.MultiSelect = False
        Me.lsvIPSec.Name = "lsvIPSec"
        Me.lsvIPSec.UseCompatibleStateImageBehavior = False
        Me.lsvIPSec.View = System.Windows.Forms.View.Details
        '
        'clmSrvNameIP
        '
        resources.ApplyResources(Me.clmSrvNameIP, "clmSrvNameIP")
        '
        'clmSrvNoteIP
        '
        resources.ApplyResources(Me.clmSrvNoteIP, "clmSrvNoteIP")
        '
        'clmSpeedIP
        '
        resources.ApplyResources(Me.clmSpeedIP, "clmSpeedIP")
        '
        'clmSrvPortP
        '
        resources.ApplyResources(Me.clmSrvPortP, "clmSrvPortP")
        '
        'clmSrvGroupIP
        '
        resources.ApplyResources(Me.clmSrvGroupIP, "clmSrvGroupIP")
        '
        'clmSrvGeoIP
        '
        resources.ApplyResources(Me.clmSrvGeoIP, "clmSrvGeoIP")
        '
        'clmSrvAddrIP
        '
        resources.ApplyResources(Me.clmSrvAddrIP, "clmSrvAddrIP")
        '
        'pbxus
        '
        Me.pbxus.BackColor = System.Drawing.Color.Transparent
        Me.pbxus.Image = My.Resources.Resources.us
        resources.ApplyResources(Me.pbxus, "pbxus")
        Me.pbxus.Name = "pbxus"
        Me.pbxus.TabStop = False
        '
        'pbxcn
        '
        Me.pbxcn.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pbxcn, "pbxcn")
        Me.pbxcn.Image = My.Resources.Resources.cn
        Me.pbxcn.Name = "pbxcn"
        Me.pbxcn.TabStop = False
        '
        'pbxtw
        '
        Me.pbxtw.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pbxtw, "pbxtw")
        Me.pbxtw.Image = My.Resources.Resources.tw
        Me.pbxtw.Name = "pbxtw"
        Me.pbxtw.TabStop = False
        '
        'frmCenter
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = My.Resources.Resources.frmCenter_bg
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMsgBar)
        Me.Controls.Add(Me.pbxtw)
        Me.Controls.Add(Me.pbxcn)
        Me.Controls.Add(Me.pbxus)
        Me.Controls.Add(Me.pnlIPSec)
        Me.Controls.Add(Me.pnlVPN)
        Me.Controls.Add(Me.lblIPSec)
        Me.Controls.Add(Me.pnlWebVPN)
        Me.Controls.Add(Me.pnlSet)
        Me.Controls.Add(Me.lblSSH)
        Me.Controls.Add(Me.pnlSSH)
        Me.Controls.Add(Me.pnlSS5)
        Me.Controls.Add(Me.pnlOVPN)
        Me.Controls.Add(Me.pnlSupport)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblLeftStatus)
        Me.Controls.Add(Me.lblHomeNetworkDwnValue)
        Me.Controls.Add(Me.pbxEmail)
        Me.Controls.Add(Me.pnlHome)
        Me.Controls.Add(Me.pbxHome)
        Me.Controls.Add(Me.lblSupport)
        Me.Controls.Add(Me.lblHomeNetworkUpValue)
        Me.Controls.Add(Me.lblHome)
        Me.Controls.Add(Me.btnSpeed)
        Me.Controls.Add(Me.lblHomeNetworkDwn)
        Me.Controls.Add(Me.lblHomeNetworkUp)
        Me.Controls.Add(Me.lblSS5)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblSet)
        Me.Controls.Add(Me.lblWebVPN)
        Me.Controls.Add(Me.lblOVPN)
        Me.Controls.Add(Me.lblVPN)
        Me.Controls.Add(Me.btnMinimize)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCenter"
        Me.TransparencyKey = System.Drawing.Color.LightPink
        CType(Me.RasConnectionWatcher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHome.ResumeLayout(False)
        Me.pnlHome.PerformLayout()
        CType(Me.pbxFlag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlVPN.ResumeLayout(False)
        Me.pnlVPN.PerformLayout()
        Me.pnlOVPN.ResumeLayout(False)
        Me.pnlOVPN.PerformLayout()
        Me.pnlSet.ResumeLayout(False)
        Me.pnlSet.PerformLayout()
        CType(Me.pbxSetNetworkOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSetDnsOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxSetUniqueIPOK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSS5.ResumeLayout(False)
        Me.pnlSS5.PerformLayout()
        Me.pnlSSH.ResumeLayout(False)
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxMsgBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxHome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlWebVPN.ResumeLayout(False)
        Me.pnlWebVPN.PerformLayout()
        CType(Me.pbxChromeImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSupport.ResumeLayout(False)
        Me.pnlSupport.PerformLayout()
        CType(Me.pbxiOS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxOSX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxAndroid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMsgBar.ResumeLayout(False)
        Me.pnlMsgBar.PerformLayout()
        Me.ContextMenuStripCenter.ResumeLayout(False)
        Me.pnlIPSec.ResumeLayout(False)
        Me.pnlIPSec.PerformLayout()
        CType(Me.pbxus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxcn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxtw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
