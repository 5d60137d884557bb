' Switches the current user's Windows proxy through the ProxyEnable and ProxyServer values of the
' Internet Settings registry key; each method opens that key, works on it and closes it, holding
' no state between calls.
Imports Microsoft.Win32

Public Class sysProxy

    Sub open()

        '打开互联网属性设置，起到使系统代理设置生效的作用
         Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings\", True) '打开互联网属性
         reg.SetValue("ProxyEnable", 1) '设置互联网属性启用代理。
         reg.Close()


    End Sub

    Sub setproxy(ByVal str As String)
        '调用函数即可设置系统代理，传入IP地址。
        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings\", True) '打开互联网属性
        reg.SetValue("ProxyServer", str)  '设置互联网属性连接设置的代理地址
        reg.SetValue("ProxyEnable", 1)   '设置互联网属性启用代理
        reg.Close()

    End Sub

    Sub close()
        '关闭系统代理
        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings\", True) '取消互联网属性启用代理。
        reg.SetValue("ProxyEnable", 0)
        reg.Close()
    End Sub

    Function ProxyStatus(ByRef proxy As String) As Boolean
        '查看代理是否是开启的，布尔类型，传入引用变量，用于存放返回到的IP地址
        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings\", True) '打开互联网属性
        ' A missing ProxyServer value comes back as Nothing, which CStr turns into an empty
        ' string.
        proxy = CStr(reg.GetValue("ProxyServer"))
        ' CBool reads the stored DWORD 1 as True and 0 as False.
        ProxyStatus = CBool(reg.GetValue("ProxyEnable"))
        reg.Close()

    End Function
End Class
