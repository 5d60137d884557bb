Imports Microsoft.Win32

' Stand-in for the Windows host's registry: creates the keys that every Windows has and that
' ZENVITO opens without checking, where they are missing. Mono's registry lacks them.
Module HostSetup
    Function Run() As Integer
        Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings").Close()
        Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run").Close()
        Using environment As RegistryKey = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment")
            If environment.GetValue("PROCESSOR_ARCHITECTURE") Is Nothing Then
                environment.SetValue("PROCESSOR_ARCHITECTURE", If(System.Environment.Is64BitOperatingSystem, "AMD64", "x86"))
            End If
        End Using
        Record("registry keys in place")
        Return 0
    End Function
End Module
