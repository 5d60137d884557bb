''' <summary>Issue "Start": the login window and what it keeps across a restart.</summary>
Public Class StartTests
    ''' <summary>
    ''' Starts the program to check the login window's initial state, and exercises the INI helpers
    ''' on setpath: a default for missing keys, overwriting, case-insensitive lookup, and values cut
    ''' to 1023 characters.
    ''' </summary>
    <Fact>
    Public Sub LoginWindowLoadsThroughTheProgramsStart()
        OnUI(Sub()
                 Fresh()
                 StartProgram()
                 WaitFor(Function() Login().Visible, "the login window")
                 Assert.Equal("Version " & Application.ProductVersion, Login().lblVersion.Text)
                 Assert.True(Login().pnlLoginBefore.Visible)
                 Assert.False(Login().pnlLoginAfter.Visible)
                 ' Fresh runs again so the started program does not carry over into other tests.
                 Fresh()
             End Sub)
    End Sub

    <Fact>
    Public Sub IniKeepsWhatIsWrittenAndCutsLongValues()
        OnUI(Sub()
                 Fresh()
                 Assert.Equal("fallback", GetINI("Account", "Missing", "fallback", setpath))
                 WriteINI("Account", "SrvName", "US West", setpath)
                 WriteINI("Shadow", "Port", "8388", setpath)
                 WriteINI("Account", "SrvName", "Japan", setpath)
                 ' Lowercase section and key names still find the entry, and the second write
                 ' replaced the first.
                 Assert.Equal("Japan", GetINI("account", "srvname", "", setpath))
                 Assert.Equal("8388", GetINI("Shadow", "Port", "", setpath))
                 WriteINI("Account", "Long", New String("x"c, 1100), setpath)
                 ' The 1100-character value reads back as 1023 characters.
                 Assert.Equal(New String("x"c, 1023), GetINI("Account", "Long", "", setpath))
             End Sub)
    End Sub
End Class
