' Stand-ins for the programs of the Windows host and the outside programs that ZENVITO starts.
' One program, copied under each name; it acts as the one it is called by:
'   sc, Net          Windows' service control (ServiceControl.vb)
'   rundll32         the Windows route tool cmroute.dll (RouteTool.vb)
'   conn             the proxy core (ProxyCore.vb)
'   ikev1, ipsecc    the IPsec client's installer and client (IpsecClient.vb)
'   winhost          the registry keys every Windows has (HostSetup.vb)
' Each records what it was asked in calls.log beside itself.
Module Program
    Function Main(ByVal args As String()) As Integer
        Select Case Name().ToLowerInvariant()
            Case "sc", "net"
                Return ServiceControl.Run(args)
            Case "rundll32"
                Return RouteTool.Run(args)
            Case "conn"
                Return ProxyCore.Run(args)
            Case "ikev1"
                Return IpsecClient.Install()
            Case "ipsecc"
                Return IpsecClient.Run(args)
            Case Else
                Return HostSetup.Run()
        End Select
    End Function

    ''' <summary>The program's own file: a bundled program's executable, else the assembly.</summary>
    Function Own() As String
        Dim exe As String = Process.GetCurrentProcess().MainModule.FileName
        ' A path the program gave in Windows form (backslashes) is read as the same path here.
        Return If(Path.GetFileName(exe).StartsWith("mono"), Reflection.Assembly.GetEntryAssembly().Location, exe).Replace("\"c, "/"c)
    End Function

    Function Name() As String
        Return Path.GetFileNameWithoutExtension(Own())
    End Function

    ''' <summary>Appends one line to calls.log beside the program.</summary>
    Sub Record(ByVal line As String)
        Dim log As String = Path.Combine(Path.GetDirectoryName(Own()), "calls.log")
        ' sc and Net run at the same moment; a lock file, created only by one at a time, keeps
        ' their lines from overwriting each other.
        Dim held As FileStream = Nothing
        While held Is Nothing
            Try
                held = File.Open(log & ".lock", FileMode.CreateNew)
            Catch ex As IOException
                Threading.Thread.Sleep(10)
            End Try
        End While
        Try
            File.AppendAllText(log, Name() & ": " & line & Environment.NewLine)
        Finally
            held.Close()
            File.Delete(log & ".lock")
        End Try
    End Sub
End Module
