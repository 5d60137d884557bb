' Reads the -f file line by line: an unindented line is a top-level key and opens a section, under
' tun only enable is kept, and under proxies each key's first value wins, so only the first proxy
' entry is checked. The first failed check returns 1; otherwise each port's loopback listener
' thread accepts and closes connections endlessly.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

' Stand-in for the proxy core bin\conn.exe, an outside program: reads the configuration given
' with -f, checks that its proxy entry has what its type needs, records what it would connect to
' and listens on the configuration's SOCKS and HTTP ports on 127.0.0.1 until it is killed. It
' does not carry traffic.
Module ProxyCore
    Function Run(ByVal args As String()) As Integer
        Dim config As String = args(Array.IndexOf(args, "-f") + 1).Replace("\", "/")
        Dim top As New Dictionary(Of String, String)
        Dim proxy As New Dictionary(Of String, String)
        Dim section As String = ""
        For Each raw As String In File.ReadAllLines(config)
            Dim line As String = raw.Trim()
            If line = "" OrElse Not line.Contains(":") Then Continue For
            If Not raw.StartsWith(" ") Then section = line.Substring(0, line.IndexOf(":"c))
            Dim key As String = line.TrimStart("-"c, " "c)
            Dim value As String = key.Substring(key.IndexOf(":"c) + 1).Trim()
            key = key.Substring(0, key.IndexOf(":"c))
            If Not raw.StartsWith(" ") Then
                top(key) = value
            ElseIf section = "tun" AndAlso key = "enable" Then
                top("tun") = value
            ElseIf section = "proxies" AndAlso Not proxy.ContainsKey(key) Then
                proxy(key) = value
            End If
        Next

        Dim field As Func(Of String, String) = Function(k) If(proxy.ContainsKey(k), proxy(k), "")
        Dim kind As String = field("type")
        Dim problem As String = Nothing
        Dim port As Integer
        If field("server") = "" Then
            problem = "no server"
        ElseIf Not Integer.TryParse(field("port"), port) Then
            problem = "port is not a number: " & field("port")
        ElseIf (kind = "ss" OrElse kind = "trojan") AndAlso field("password") = "" Then
            problem = "no password for " & kind
        ElseIf (kind = "vmess" OrElse kind = "vless") AndAlso field("uuid") = "" Then
            problem = "no uuid for " & kind
        ElseIf kind = "ss" AndAlso field("cipher") = "" Then
            problem = "no cipher for ss"
        ElseIf Array.IndexOf({"ss", "trojan", "vmess", "vless", "webvpn"}, kind) < 0 Then
            problem = "unknown proxy type: " & kind
        End If
        If problem IsNot Nothing Then
            Console.Error.WriteLine("conn: " & problem)
            Record("refused " & config & ": " & problem)
            Return 1
        End If

        Record(String.Format("{0} {1}:{2} tun={3} mode={4} socks={5} http={6}", kind, field("server"), port,
                             If(top.ContainsKey("tun") AndAlso top("tun") = "true", "on", "off"), top("mode"), top("socks-port"), top("port")))
        For Each listen As String In {top("socks-port"), top("port")}
            Dim listener As New TcpListener(IPAddress.Loopback, CInt(listen))
            listener.Start()
            Dim accept As New Thread(Sub()
                                         While True
                                             listener.AcceptTcpClient().Close()
                                         End While
                                     End Sub)
            accept.Start()
        Next
        Return 0
    End Function
End Module
