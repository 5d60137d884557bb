<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRoute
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRoute))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblRouteTitile = New System.Windows.Forms.Label()
        Me.lblNetMask = New System.Windows.Forms.Label()
        Me.lblHost = New System.Windows.Forms.Label()
        Me.lblSplash = New System.Windows.Forms.Label()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.tbxNetmask = New System.Windows.Forms.TextBox()
        Me.tbxSubnet = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lbxMyRoute = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblRouteTitile
        '
        resources.ApplyResources(Me.lblRouteTitile, "lblRouteTitile")
        Me.lblRouteTitile.BackColor = System.Drawing.Color.Transparent
        Me.lblRouteTitile.ForeColor = System.Drawing.Color.White
        Me.lblRouteTitile.Name = "lblRouteTitile"
        '
        'lblNetMask
        '
        resources.ApplyResources(Me.lblNetMask, "lblNetMask")
        Me.lblNetMask.BackColor = System.Drawing.Color.Transparent
        Me.lblNetMask.Name = "lblNetMask"
        '
        'lblHost
        '
        resources.ApplyResources(Me.lblHost, "lblHost")
        Me.lblHost.BackColor = System.Drawing.Color.Transparent
        Me.lblHost.Name = "lblHost"
        '
        'lblSplash
        '
        resources.ApplyResources(Me.lblSplash, "lblSplash")
        Me.lblSplash.BackColor = System.Drawing.Color.Transparent
        Me.lblSplash.Name = "lblSplash"
        '
        'btnRemove
        '
        Me.btnRemove.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.ForeColor = System.Drawing.Color.White
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'tbxNetmask
        '
        Me.tbxNetmask.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.tbxNetmask, "tbxNetmask")
        Me.tbxNetmask.Name = "tbxNetmask"
        '
        'tbxSubnet
        '
        Me.tbxSubnet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.tbxSubnet, "tbxSubnet")
        Me.tbxSubnet.Name = "tbxSubnet"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'lbxMyRoute
        '
        Me.lbxMyRoute.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbxMyRoute.FormattingEnabled = True
        resources.ApplyResources(Me.lbxMyRoute, "lbxMyRoute")
        Me.lbxMyRoute.Name = "lbxMyRoute"
        '
        'frmRoute
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.room
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblRouteTitile)
        Me.Controls.Add(Me.lblNetMask)
        Me.Controls.Add(Me.lblHost)
        Me.Controls.Add(Me.lblSplash)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.tbxNetmask)
        Me.Controls.Add(Me.tbxSubnet)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lbxMyRoute)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmRoute"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblRouteTitile As System.Windows.Forms.Label
    Friend WithEvents lblNetMask As System.Windows.Forms.Label
    Friend WithEvents lblHost As System.Windows.Forms.Label
    Friend WithEvents lblSplash As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents tbxNetmask As System.Windows.Forms.TextBox
    Friend WithEvents tbxSubnet As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lbxMyRoute As System.Windows.Forms.ListBox
End Class
