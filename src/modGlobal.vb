' Holds shared settings as module-level fields that other code reads and writes, plus three
' helpers. FlushMemory forces a garbage collection and then asks Windows to trim the working set.
' is64Sys reads the processor architecture from the machine registry. CheckP2P scans running
' processes for a fixed list of programs, shows an error box for each one found, and records the
' result in IsP2P.
Option Compare Text
Imports Microsoft.Win32
Module modGlobal
    ''' <summary>
    ''' Members carry explicit values, so casting a status to an integer yields 0 through 4 in this
    ''' order.
    ''' </summary>
    Public Enum EnmuAuthStatus

        Begin = 0
        Authing = 1
        Passed = 2
        Failed = 3
        Cancel = 4
    End Enum
    Public jGroup As String
    Public jDate As String
    Public jtype As String
    Public jUpdateSN As String
    Public SshPass As String
    Public Ss5Pass As String
    Public DnsSrv As String
    Public SmartSrv As String
    Public UseDNS As String
    Public UseAutoRoute As Boolean
    Public ClientType As String
    Public MyRoute As String
    Public APIProtocol As String
    Public ClashProxy As String
    Public V2Ray_TLS As String
    Public V2RayOnly As Boolean
    Public DediWebV As String
    Public XrayPremium As String

    Public Needupdate As Boolean = False
    Public IsP2P As Boolean = False
    Public ClashMode As String = "tun"

    Public UUIDs As String = "none"

    ''' <summary>
    ''' Ends with a backslash, so callers append file names such as list.json directly.
    ''' </summary>
    Public StoreDir As String = Application.StartupPath & "\data\"
    Public StatusBar As String = "Status："

    Public TCPCount As Short = 15
    Public SrvGroupSelect As String = "ALL"
    Public APIURL As String = "api.service.example"

    Public MachineLng As String = System.Globalization.CultureInfo.InstalledUICulture.Name

    Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As Integer, ByVal maximumWorkingSetSize As Integer) As Integer

    Sub FlushMemory()
        ' Waiting for finalizers after the collection lets finalizable objects release their
        ' memory before the working set is trimmed.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            ' Passing -1 for both sizes asks Windows to remove as many pages as possible from the
            ' process working set.
            SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, -1, -1)
        End If
    End Sub

    Public Function is64Sys() As Boolean
        Dim r As RegistryKey
        r = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", False)
        ' Under Option Compare Text the check is case-insensitive, and any value other than x86
        ' counts as 64-bit.
        If r.GetValue("PROCESSOR_ARCHITECTURE") = "x86" Then Return False Else Return True
    End Function

    Public Sub CheckP2P()
        Dim Thunder() As Process = Process.GetProcessesByName("Thunder")
        Dim BitComet() As Process = Process.GetProcessesByName("Bitcomet")
        Dim BitTorrent() As Process = Process.GetProcessesByName("BitTorrent")
        Dim uTorrent() As Process = Process.GetProcessesByName("uTorrent")
        Dim qbittorrent() As Process = Process.GetProcessesByName("qbittorrent")
        Dim Bitspirit() As Process = Process.GetProcessesByName("BitSpirit")
        Dim shareza() As Process = Process.GetProcessesByName("shareaza")
        Dim sec360() As Process = Process.GetProcessesByName("360safe")

        ' The flag is reset first so that a clean scan clears a flag set by an earlier call. Each
        ' detected program then sets it again, and several running programs produce several boxes.
        IsP2P = False

        If Thunder.Length <> 0 Then
            MessageBox.Show("请关闭迅雷，再登录", "错误")
            IsP2P = True
        End If

        If uTorrent.Length <> 0 Then
            MessageBox.Show("请关闭uTorrent，再登录", "错误")
            IsP2P = True
        End If

        If BitComet.Length <> 0 Then
            MessageBox.Show("请关闭Bitcomet，再登录", "错误")
            IsP2P = True
        End If

        If BitTorrent.Length <> 0 Then
            MessageBox.Show("请关闭BitTorrent，再登录", "错误")
            IsP2P = True
        End If

        If qbittorrent.Length <> 0 Then
            MessageBox.Show("请关闭qbittorrent，再登录", "错误")
            IsP2P = True
        End If

        If Bitspirit.Length <> 0 Then
            MessageBox.Show("请关闭BitSpirit，再登录", "错误")
            IsP2P = True
        End If

        If shareza.Length <> 0 Then
            MessageBox.Show("请关闭Shareaza，再登录", "错误")
            IsP2P = True
        End If

        If sec360.Length <> 0 Then
            MessageBox.Show("请关闭360安全，再登录", "错误")
            IsP2P = True
        End If
    End Sub
End Module
