Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

' Stand-in for the service's servers api.service.example and www.netcheck.example, which can't be
' had: a plain sign-in and data server on 127.0.0.1. The program reaches it through http_proxy,
' so requests arrive with the absolute URL. Every answer is computed from the files in data\:
'   /login.php?user=U&pass=BASE64 (or &v2=v2)   the account, as JSON (accounts.txt, version.txt)
'   /server.php?g=TYPE&lang=cn|en&v=VER          the servers for that client type (servers.txt)
'   /update/cn.zone                              the country's address blocks (cn.zone)
'   /api.php                                     "address/flag/country" of the caller (geo.txt)
'   /flag/CODE.gif                               a placeholder flag (flag.gif)
' Usage: Server.exe PORT
Module Server
    Private ReadOnly Data As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")

    Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        While True
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(Sub() Serve(client))
            worker.IsBackground = True
            worker.Start()
        End While
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Dim first As String = reader.ReadLine()
            If first Is Nothing Then Return
            Dim request As String() = first.Split(" "c)
            ' The header lines are read and dropped and any request body is never read, so, unlike
            ' an ordinary HTTP server, a POST's content and headers such as Host never change the
            ' answer.
            While reader.ReadLine() <> ""
            End While
            ' Resolving against a fixed base accepts both the absolute URL a proxied client sends
            ' and a bare path, and every host name is served alike.
            Dim url As New Uri(New Uri("http://localhost"), request(1))
            Dim query As New Dictionary(Of String, String)
            For Each pair As String In url.Query.TrimStart("?"c).Split("&"c)
                If pair.Contains("=") Then query(pair.Substring(0, pair.IndexOf("="c))) = WebUtility.UrlDecode(pair.Substring(pair.IndexOf("="c) + 1))
            Next
            Dim caller As String = CType(client.Client.RemoteEndPoint, IPEndPoint).Address.ToString()
            Dim status As String = "200 OK"
            Dim body As Byte()
            Try
                body = Answer(url.AbsolutePath, query, caller)
            Catch ex As FileNotFoundException
                status = "404 Not Found"
                body = Encoding.UTF8.GetBytes("not found")
            End Try
            Console.WriteLine(request(0) & " " & request(1) & " " & status)
            ' Each answer goes out without a Content-Type, and the connection is closed after one
            ' request whatever the client asked for.
            Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            stream.Write(head, 0, head.Length)
            stream.Write(body, 0, body.Length)
        End Using
    End Sub

    ''' <summary>The rows of a data file: its lines split on "|", comments left out.</summary>
    Private Function Rows(ByVal file As String) As List(Of String())
        Return System.IO.File.ReadAllLines(Path.Combine(Data, file), Encoding.UTF8).Where(Function(l) l <> "" AndAlso Not l.StartsWith("#")).Select(Function(l) l.Split("|"c)).ToList()
    End Function

    Private Function Json(ByVal ParamArray pairs As String()) As String
        Dim parts As New List(Of String)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            parts.Add("""" & pairs(i) & """:""" & pairs(i + 1).Replace("\", "\\").Replace("""", "\""") & """")
        Next
        Return "{" & String.Join(",", parts) & "}"
    End Function

    Private Function Arg(ByVal query As Dictionary(Of String, String), ByVal name As String) As String
        Return If(query.ContainsKey(name), query(name), Nothing)
    End Function

    Private Function Answer(ByVal path As String, ByVal query As Dictionary(Of String, String), ByVal caller As String) As Byte()
        Select Case path
            Case "/login.php"
                Return Encoding.UTF8.GetBytes(Login(Arg(query, "user"), Arg(query, "pass"), Arg(query, "v2") = "v2"))
            Case "/server.php"
                Dim lines As New List(Of String)
                For Each s As String() In Rows("servers.txt").Where(Function(r) r(0).Split(","c).Contains(Arg(query, "g")))
                    lines.Add(Json("name", If(Arg(query, "lang") = "cn", s(2), s(1)), "address", s(3), "port", s(4), "group", s(5), "geo", s(6), "note", s(7)))
                Next
                Return Encoding.UTF8.GetBytes(String.Join(vbLf, lines) & vbLf)
            Case "/update/cn.zone"
                Return File.ReadAllBytes(IO.Path.Combine(Data, "cn.zone"))
            Case "/api.php"
                Dim place As String() = Rows("geo.txt").FirstOrDefault(Function(r) r(0) = caller)
                Return Encoding.UTF8.GetBytes(If(place Is Nothing, caller & "/xx/Unknown", String.Join("/", place)))
            Case Else
                If path.StartsWith("/flag/") AndAlso path.EndsWith(".gif") Then Return File.ReadAllBytes(IO.Path.Combine(Data, "flag.gif"))
                Throw New FileNotFoundException(path)
        End Select
    End Function

    Private Function Login(ByVal user As String, ByVal pass As String, ByVal v2Only As Boolean) As String
        Dim account As String() = Rows("accounts.txt").FirstOrDefault(Function(r) r(0) = user)
        Dim passed As Boolean = account IsNot Nothing AndAlso v2Only
        If account IsNot Nothing AndAlso pass IsNot Nothing Then
            Try
                passed = Encoding.UTF8.GetString(Convert.FromBase64String(pass)) = account(1)
            Catch ex As FormatException
            End Try
        End If
        If Not passed Then Return Json("result", "Error")
        ' updatesn changes whenever the server list changes, so a changed list is fetched again.
        Dim updatesn As String
        Using md5 As MD5 = MD5.Create()
            updatesn = BitConverter.ToString(md5.ComputeHash(File.ReadAllBytes(IO.Path.Combine(Data, "servers.txt")))).Replace("-", "").Substring(0, 8)
        End Using
        Return Json("result", "OK", "updatesn", updatesn, "version", File.ReadAllText(IO.Path.Combine(Data, "version.txt")).Trim(),
                    "group", account(2), "date", account(3), "clienttype", account(4), "ssh", account(5), "ss5", account(6), "uuid", account(7))
    End Function
End Module
