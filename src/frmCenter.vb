' Declares the fields of a Windows Forms window class whose code is split across partial files. It
' holds DotRas phone-book and connection-watcher objects, radio buttons, check boxes, a list view
' with its column headers and picture boxes. It also holds plain state: mouse and form positions,
' a geo result string, a RAS entry, a public path and two thread references. Reference fields are
' Nothing until assigned.
Imports System.Net.Sockets
Imports System.ComponentModel
Imports System.Net.NetworkInformation
Imports Microsoft.Win32
Imports System.Management
Imports System.Security.Principal
Imports System.Threading
Imports LitJson
Imports DotRas
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCenter
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause on this field receive its events, and
    ''' reassigning the field moves those handlers to the new object.
    ''' </summary>
    Private WithEvents RasPhoneBook As DotRas.RasPhoneBook
    Private WithEvents RasConnectionWatcher As DotRas.RasConnectionWatcher
    Friend WithEvents rbtnWebV As RadioButton
    Friend WithEvents cbxTunWebV As CheckBox
    Friend WithEvents lsvWebVPN As ListView
    Friend WithEvents clmWebVSrv As ColumnHeader
    Friend WithEvents clmWebVNote As ColumnHeader
    Friend WithEvents clmWebVPing As ColumnHeader
    Friend WithEvents clmWebVPort As ColumnHeader
    Friend WithEvents clmWebVGrp As ColumnHeader
    Friend WithEvents clmWebVGeo As ColumnHeader
    Friend WithEvents clmWebVAdd As ColumnHeader
    Friend WithEvents clmSrvP As ColumnHeader
    Friend WithEvents clmSrvPortP As ColumnHeader
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents Label2 As Label
    Friend WithEvents rbtnVLESS As RadioButton
    Friend WithEvents cbxWebVdedi As CheckBox
    Friend WithEvents ToolTipDedi As ToolTip
    Friend WithEvents cbxXrayPremium As CheckBox
    Friend WithEvents PictureBox1 As Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As Windows.Forms.PictureBox

    Dim ptMouseCurrentPos As Point   'For setting current position of mouse cursor.
    Dim ptMouseNewPos As Point    'For setting new position of mouse cursor.
    Dim ptFormPos As Point    'For setting current position of form.
    Dim ptFormNewPos As Point    'For setting new position of form.
    Dim GeoResult As String

    ''' <summary>
    ''' A field rather than a local, so one RasEntry can be shared by the form's methods.
    ''' </summary>
    Dim entry As RasEntry


    Public ShrewPath As String

    ''' <summary>
    ''' Keeping the threads in fields leaves them reachable from other methods of the form after
    ''' they are started.
    ''' </summary>
    Dim GetCurSpeed As System.Threading.Thread

    Dim VPNThread As System.Threading.Thread

End Class
