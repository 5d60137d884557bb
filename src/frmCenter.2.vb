' Sets up the main form: the constructor builds the designer controls, and Dispose releases them.
' Field initializers prepare shared state: UI flags, a message-bar timer, three embedded icons,
' language and bandwidth helpers, and the list of network interfaces.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Threading
Imports System.Timers.Timer
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports LitJson
Imports System.Net.Sockets
Imports DotRas

Partial Public Class frmCenter
    Inherits System.Windows.Forms.Form

    Public Sub New()

        ' 调用设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally, so the base form is still disposed when releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的

    Private blnMouseDown As Boolean = False

    Private lblVPNact As Boolean = False
    Private lblOVPNact As Boolean = False
    Private lblSetact As Boolean = False
    ''' <summary>
    ''' The interval is in milliseconds, so 3000 means three seconds.
    ''' </summary>
    Public TimerMsgBar As New Timers.Timer(3000) '窗体消息条显示时间

    Private MyIconG As Icon = New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("ZENVITO.Logo_G.ico"))
    Dim MyIconY As Icon = New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("ZENVITO.Logo_Y.ico"))
    Public MyIconR As Icon = New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("ZENVITO.Logo_R.ico"))

    Private _C_UILanguage As New C_UILanguage
    Private NetworkBW As New NetworkBandwidth
    ''' <summary>
    ''' Runs at construction and relies on NetworkBW being declared, and so initialized, above it.
    ''' </summary>
    Public nics As List(Of System.Net.NetworkInformation.NetworkInterface) = NetworkBW.GetNetInteface()

    Dim InitNicStats As Boolean = False

End Class
