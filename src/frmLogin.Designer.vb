<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.tbxUser = New System.Windows.Forms.TextBox()
        Me.tbxPass = New System.Windows.Forms.TextBox()
        Me.cbxSavePass = New System.Windows.Forms.CheckBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.BackgroundWorkerAuth = New System.ComponentModel.BackgroundWorker()
        Me.cbxAutoLogin = New System.Windows.Forms.CheckBox()
        Me.btnMinimize = New System.Windows.Forms.Button()
        Me.pnlLoginBefore = New System.Windows.Forms.Panel()
        Me.cbxV2RayOnly = New System.Windows.Forms.CheckBox()
        Me.lblLoginMsg = New System.Windows.Forms.Label()
        Me.btnLogin = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlLoginAfter = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblLoginStatus = New System.Windows.Forms.Label()
        Me.LoadingProgress = New CSharpWin.LoadingProgress()
        Me.BackgroundWorkerServerList = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorkerAddRouteList = New System.ComponentModel.BackgroundWorker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlLoginBefore.SuspendLayout()
        Me.pnlLoginAfter.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbxUser
        '
        Me.tbxUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tbxUser, "tbxUser")
        Me.tbxUser.Name = "tbxUser"
        '
        'tbxPass
        '
        Me.tbxPass.BackColor = System.Drawing.Color.White
        Me.tbxPass.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tbxPass, "tbxPass")
        Me.tbxPass.Name = "tbxPass"
        '
        'cbxSavePass
        '
        resources.ApplyResources(Me.cbxSavePass, "cbxSavePass")
        Me.cbxSavePass.BackColor = System.Drawing.Color.Transparent
        Me.cbxSavePass.ForeColor = System.Drawing.Color.White
        Me.cbxSavePass.Name = "cbxSavePass"
        Me.cbxSavePass.UseVisualStyleBackColor = False
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.BackColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(63, Byte), Integer))
        Me.lblVersion.ForeColor = System.Drawing.Color.White
        Me.lblVersion.Name = "lblVersion"
        '
        'BackgroundWorkerAuth
        '
        Me.BackgroundWorkerAuth.WorkerSupportsCancellation = True
        '
        'cbxAutoLogin
        '
        resources.ApplyResources(Me.cbxAutoLogin, "cbxAutoLogin")
        Me.cbxAutoLogin.BackColor = System.Drawing.Color.Transparent
        Me.cbxAutoLogin.ForeColor = System.Drawing.Color.White
        Me.cbxAutoLogin.Name = "cbxAutoLogin"
        Me.cbxAutoLogin.UseVisualStyleBackColor = False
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
        'pnlLoginBefore
        '
        Me.pnlLoginBefore.BackColor = System.Drawing.Color.Transparent
        Me.pnlLoginBefore.BackgroundImage = My.Resources.Resources.Login_bg
        resources.ApplyResources(Me.pnlLoginBefore, "pnlLoginBefore")
        Me.pnlLoginBefore.Controls.Add(Me.cbxV2RayOnly)
        Me.pnlLoginBefore.Controls.Add(Me.lblLoginMsg)
        Me.pnlLoginBefore.Controls.Add(Me.btnLogin)
        Me.pnlLoginBefore.Controls.Add(Me.cbxAutoLogin)
        Me.pnlLoginBefore.Controls.Add(Me.cbxSavePass)
        Me.pnlLoginBefore.Controls.Add(Me.tbxPass)
        Me.pnlLoginBefore.Controls.Add(Me.tbxUser)
        Me.pnlLoginBefore.Name = "pnlLoginBefore"
        '
        'cbxV2RayOnly
        '
        resources.ApplyResources(Me.cbxV2RayOnly, "cbxV2RayOnly")
        Me.cbxV2RayOnly.BackColor = System.Drawing.Color.Transparent
        Me.cbxV2RayOnly.ForeColor = System.Drawing.Color.White
        Me.cbxV2RayOnly.Name = "cbxV2RayOnly"
        Me.cbxV2RayOnly.UseVisualStyleBackColor = False
        '
        'lblLoginMsg
        '
        resources.ApplyResources(Me.lblLoginMsg, "lblLoginMsg")
        Me.lblLoginMsg.ForeColor = System.Drawing.Color.White
        Me.lblLoginMsg.Name = "lblLoginMsg"
        '
        'btnLogin
        '
        Me.btnLogin.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(109, Byte), Integer))
        resources.ApplyResources(Me.btnLogin, "btnLogin")
        Me.btnLogin.FlatAppearance.BorderSize = 0
        Me.btnLogin.ForeColor = System.Drawing.Color.White
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.UseVisualStyleBackColor = False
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
        'pnlLoginAfter
        '
        Me.pnlLoginAfter.BackColor = System.Drawing.Color.Transparent
        Me.pnlLoginAfter.Controls.Add(Me.btnCancel)
        Me.pnlLoginAfter.Controls.Add(Me.lblLoginStatus)
        Me.pnlLoginAfter.Controls.Add(Me.LoadingProgress)
        resources.ApplyResources(Me.pnlLoginAfter, "pnlLoginAfter")
        Me.pnlLoginAfter.Name = "pnlLoginAfter"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(109, Byte), Integer))
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblLoginStatus
        '
        Me.lblLoginStatus.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.lblLoginStatus, "lblLoginStatus")
        Me.lblLoginStatus.Name = "lblLoginStatus"
        Me.lblLoginStatus.UseWaitCursor = True
        '
        'LoadingProgress
        '
        resources.ApplyResources(Me.LoadingProgress, "LoadingProgress")
        Me.LoadingProgress.Name = "LoadingProgress"
        Me.LoadingProgress.Style = CSharpWin.LoadingProgressStyle.Performance
        '
        'BackgroundWorkerServerList
        '
        Me.BackgroundWorkerServerList.WorkerSupportsCancellation = True
        '
        'BackgroundWorkerAddRouteList
        '
        Me.BackgroundWorkerAddRouteList.WorkerSupportsCancellation = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(63, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'frmLogin
        '
        Me.AcceptButton = Me.btnLogin
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.BackgroundImage = My.Resources.Resources.frmLogin_bg
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnMinimize)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.pnlLoginBefore)
        Me.Controls.Add(Me.pnlLoginAfter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "frmLogin"
        Me.pnlLoginBefore.ResumeLayout(False)
        Me.pnlLoginBefore.PerformLayout()
        Me.pnlLoginAfter.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tbxUser As System.Windows.Forms.TextBox
    Friend WithEvents tbxPass As System.Windows.Forms.TextBox
    Friend WithEvents cbxSavePass As System.Windows.Forms.CheckBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorkerAuth As System.ComponentModel.BackgroundWorker
    Friend WithEvents cbxAutoLogin As System.Windows.Forms.CheckBox
    Friend WithEvents btnMinimize As System.Windows.Forms.Button
    Friend WithEvents pnlLoginBefore As System.Windows.Forms.Panel
    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlLoginAfter As System.Windows.Forms.Panel
    Friend WithEvents lblLoginStatus As System.Windows.Forms.Label
    Friend WithEvents LoadingProgress As CSharpWin.LoadingProgress
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblLoginMsg As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorkerServerList As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorkerAddRouteList As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxV2RayOnly As System.Windows.Forms.CheckBox
End Class
