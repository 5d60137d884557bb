' Wraps the Win32 private-profile API to read and write key/value pairs in INI files, by default
' set.ini in the data folder named by setpath.
Option Compare Text
Module modINI

    Public setpath As String = Application.StartupPath & "\data\set.ini"

    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32

    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" _
           (ByVal lpApplicationName As String, ByVal lpKeyName As String,
           ByVal lpString As String, ByVal lpFileName As String) As Int32

    Public Function GetINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As String
        Dim buf As String
        ' LSet pads buf to 1024 characters so the API has a writable buffer (an encrypted password
        ' takes over 255); stored values longer than 1023 characters come back cut off.
        buf = LSet(buf, 1024)
        GetPrivateProfileString(Section, AppName, lpDefault, buf, Len(buf), FileName)
        ' The API ends the value with a null character, and everything before the first null is
        ' returned. That is the stored value, or lpDefault when the key is missing.
        GetINI = Left(buf, InStr(buf, vbNullChar) - 1)
    End Function

    Public Function WriteINI(ByVal Section As String, ByVal AppName As String, ByVal WriteString As String, ByVal FileName As String) As Long
        Dim r As Long
        r = WritePrivateProfileString(Section, AppName, WriteString, FileName)
        ' Returns the API result, which is nonzero on success and zero on failure.
        WriteINI = r
    End Function

End Module
