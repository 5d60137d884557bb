Partial Class frmCenter
    Inherits System.Windows.Forms.Form

#Region "major"
    Friend WithEvents pbxEmail As System.Windows.Forms.PictureBox
    Friend WithEvents TimerSocks As System.Windows.Forms.Timer
    Friend WithEvents cbxUniqueIP As System.Windows.Forms.CheckBox
    Public WithEvents lblHomeNetworkIPValue As System.Windows.Forms.Label
    Friend WithEvents TimerSpeed As System.Windows.Forms.Timer
    Public WithEvents BackgroundWorkerGetGeo As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnConnect As System.Windows.Forms.Button
#End Region

#Region "pnlSet"
    Friend WithEvents pnlSet As System.Windows.Forms.Panel
    Friend WithEvents lblSetDNS As System.Windows.Forms.Label
    Friend WithEvents btnSetUpdateList As System.Windows.Forms.Button
    Friend WithEvents btnSetCustomRoute As System.Windows.Forms.Button
    Friend WithEvents cbxSetCustomRoute As System.Windows.Forms.CheckBox
    Friend WithEvents cbxSetAutoRoute As System.Windows.Forms.CheckBox
    Friend WithEvents tbxUniqueIP As System.Windows.Forms.TextBox
    Friend WithEvents cbxSetUniqueIP As System.Windows.Forms.CheckBox
    Friend WithEvents cbxSetStartup As System.Windows.Forms.CheckBox
    Friend WithEvents lblSetAddUniqueIP As System.Windows.Forms.Label
#End Region

#Region "pnlWebVPN"
    Friend WithEvents pnlWebVPN As System.Windows.Forms.Panel
    Friend WithEvents pbxChromeImg As System.Windows.Forms.PictureBox
#End Region

#Region "pnlSupport"
    Friend WithEvents pnlSupport As System.Windows.Forms.Panel
    Friend WithEvents pbxAndroid As System.Windows.Forms.PictureBox
    Friend WithEvents pbxOSX As System.Windows.Forms.PictureBox
    Friend WithEvents pbxiOS As System.Windows.Forms.PictureBox
    Friend WithEvents lblSupportH1 As System.Windows.Forms.Label
    Friend WithEvents linklblSupportEmailValue As System.Windows.Forms.LinkLabel
    Friend WithEvents linklblSupportTicketValue As System.Windows.Forms.LinkLabel
    Friend WithEvents linklblSupportHomeValue As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSupportTicket As System.Windows.Forms.Label
    Friend WithEvents lblSupportEmail As System.Windows.Forms.Label
    Friend WithEvents lblSupportHome As System.Windows.Forms.Label
#End Region

#Region "pnlMsgBar"
    Friend WithEvents pnlMsgBar As System.Windows.Forms.Panel
    Friend WithEvents cbxDNSList As System.Windows.Forms.ComboBox
    Friend WithEvents lblSetAddDNS As System.Windows.Forms.Label
    Friend WithEvents btnSetUpdateCNRoute As System.Windows.Forms.Button
    Friend WithEvents pbxSetUniqueIPOK As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSetDnsOK As System.Windows.Forms.PictureBox
    Friend WithEvents pbxSetNetworkOff As System.Windows.Forms.PictureBox
    Friend WithEvents lblSetNetworkOff As System.Windows.Forms.Label
#End Region
    Friend WithEvents lblSupportTwitterValue As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSupportTwitter As System.Windows.Forms.Label
    Friend WithEvents clmSrvGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSrvGeo As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmOSrvGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmOSrvGeo As System.Windows.Forms.ColumnHeader
    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStripCenter As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents WindowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
