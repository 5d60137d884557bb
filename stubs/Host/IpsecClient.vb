Imports System.Runtime.InteropServices
Imports Microsoft.Win32

' Stand-ins for the outside IPsec client that the IKEv1 mode drives.
' Install (bin\ikev1.exe): registers the client's service key, ImagePath pointing at this
' program's folder, and creates the sites folder, as the installation would.
' Run (ipsecc.exe -r SITE -a -u USER -p PASS): reads the site file and opens a top-level X
' window titled "VPN Connect - SITE" with a child window of class "Static" whose text goes
' "Connecting", then "Connected" when the site's host resolves and user and password are given,
' else "Disconnected". It stays until it is killed.
Module IpsecClient
    Private ReadOnly Sites As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Shrew Soft VPN", "sites")

    Function Install() As Integer
        Using service As RegistryKey = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\services\ipsecd")
            service.SetValue("ImagePath", Path.Combine(Path.GetDirectoryName(Own()), "ipsecd.exe") & " -service")
        End Using
        Directory.CreateDirectory(Sites)
        Record("installed")
        Return 0
    End Function

    <StructLayout(LayoutKind.Sequential)>
    Private Structure XClassHint
        Public res_name As IntPtr
        Public res_class As IntPtr
    End Structure

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
    Private Declare Function XCreateSimpleWindow Lib "libX11.so.6" (ByVal display As IntPtr, ByVal parent As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal width As UInteger, ByVal height As UInteger, ByVal border_width As UInteger, ByVal border As IntPtr, ByVal background As IntPtr) As IntPtr
    Private Declare Ansi Function XStoreName Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal name As String) As Integer
    Private Declare Function XSetClassHint Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr, ByRef hint As XClassHint) As Integer
    Private Declare Function XMapWindow Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

    Function Run(ByVal args As String()) As Integer
        Dim arg As Func(Of String, String) = Function(name) If(Array.IndexOf(args, name) >= 0 AndAlso Array.IndexOf(args, name) + 1 < args.Length, args(Array.IndexOf(args, name) + 1), "")
        Dim site As String = arg("-r")
        Dim host As String = ""
        For Each line As String In File.ReadAllLines(Path.Combine(Sites, site))
            If line.StartsWith("s:network-host:") Then host = line.Substring("s:network-host:".Length)
        Next
        Record("site " & site & " host " & host & " user " & arg("-u"))

        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim window As IntPtr = XCreateSimpleWindow(display, XDefaultRootWindow(display), 0, 0, 300, 80, 1, IntPtr.Zero, New IntPtr(&HFFFFFF))
        XStoreName(display, window, "VPN Connect - " & site)
        Dim status As IntPtr = XCreateSimpleWindow(display, window, 10, 30, 280, 20, 0, IntPtr.Zero, New IntPtr(&HFFFFFF))
        Dim hint As New XClassHint With {.res_name = Marshal.StringToHGlobalAnsi("static"), .res_class = Marshal.StringToHGlobalAnsi("Static")}
        XSetClassHint(display, status, hint)
        XStoreName(display, status, "Connecting")
        XMapWindow(display, status)
        XMapWindow(display, window)
        XFlush(display)

        Threading.Thread.Sleep(1500)
        Dim connected As Boolean = arg("-u") <> "" AndAlso arg("-p") <> ""
        Try
            System.Net.Dns.GetHostAddresses(host)
        Catch ex As Exception
            connected = False
        End Try
        XStoreName(display, status, If(connected, "Connected", "Disconnected"))
        XFlush(display)
        Record(If(connected, "Connected", "Disconnected"))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Return 0
    End Function
End Module
