''' <summary>The rules the jobs rest on in modNet and modSrvList (issue "Build").</summary>
Public Class RuleTests
    ''' <summary>
    ''' Calls the modNet and modSrvList helpers directly: a netmask from a prefix length, byte
    ''' counts as text, filtering list.json into a ListView, and route files from cn.zone. Row
    ''' flattens a ListView row into its subitem texts so a whole row can be compared in one
    ''' assertion.
    ''' </summary>
    <Fact>
    Public Sub NetMaskSetsTheTopBitsOfThePrefix()
        ' A prefix of n sets the top n bits. For example, 30 leaves 11111100 in the last octet,
        ' which is 252, and 20 gives 11110000 in the third octet, which is 240.
        Assert.Equal("255.255.255.252", GetNetMask(30))
        Assert.Equal("255.255.240.0", GetNetMask(20))
        Assert.Equal("255.0.0.0", GetNetMask(8))
        Assert.Equal("192.0.0.0", GetNetMask(2))
        Assert.Equal("128.0.0.0", GetNetMask(1))
        Assert.Equal("128.0.0.0", GetNetMask(31))
    End Sub

    <Fact>
    Public Sub BytesConverterPicksTheLargestUnitStrictlyExceeded()
        Assert.Equal("0 Bytes", BytesConverter(0))
        ' A unit is used only when the value strictly exceeds it. So 1024 stays in Bytes, 1536
        ' becomes 1.50 KB, and exactly 1048576 shows as 1024.00 KB, not 1 MB.
        Assert.Equal("1024 Bytes", BytesConverter(1024))
        ' The expected text is built with ToString("0.00"), so the decimal separator follows the
        ' current culture in the same way as the result.
        Assert.Equal(1.5.ToString("0.00") & " KB", BytesConverter(1536))
        Assert.Equal(1024.ToString("0.00") & " KB", BytesConverter(1048576))
        Assert.Equal(2.ToString("0.00") & " MB", BytesConverter(2097152))
        Assert.Equal(3.ToString("0.00") & " GB", BytesConverter(3L * 1024 * 1024 * 1024))
        Assert.Equal(2.ToString("0.00") & " TB", BytesConverter(2L * 1024 * 1024 * 1024 * 1024))
    End Sub

    <Fact>
    Public Sub RefreshListKeepsTheServersOfTheProtocol()
        OnUI(Sub()
                 Fresh()
                 ' list.json holds one JSON object per line, separated by LF. The protocol filter
                 ' is matched against the note field.
                 File.WriteAllText(Path.Combine(DataDir, "list.json"),
                     "{""name"":""A"",""address"":""127.0.0.2"",""port"":""443"",""group"":""NORM"",""geo"":""US"",""note"":""PPTP,L2TP/IPSec""}" & vbLf &
                     "{""name"":""B"",""note"":""ShadowSocks"",""address"":""127.0.0.5"",""port"":""8388""}" & vbLf &
                     "{""name"":""C"",""address"":""127.0.0.6"",""port"":""9443"",""group"":""VIP"",""geo"":""DE"",""note"":""Trojan,V2Ray""}" & vbLf)
                 Dim list As New ListView()
                 ' "l2tp" still finds "PPTP,L2TP/IPSec", so the match ignores case. The columns
                 ' are name, note, an empty column, port, group, geo and address.
                 RefreshList(list, "l2tp", "ALL")
                 Assert.Equal({"A", "PPTP,L2TP/IPSec", "", "443", "NORM", "US", "127.0.0.2"}, Row(list, 0))
                 Assert.Equal(1, list.Items.Count)
                 ' B's keys after its note only reach the next row: B shows A's address and port.
                 RefreshList(list, "ShadowSocks", "ALL")
                 Assert.Equal({"B", "ShadowSocks", "", "443", "NORM", "US", "127.0.0.2"}, Row(list, 0))
                 RefreshList(list, "V2Ray", "ALL")
                 Assert.Equal({"C", "Trojan,V2Ray", "", "9443", "VIP", "DE", "127.0.0.6"}, Row(list, 0))
                 ' An empty protocol filters nothing out, so all three rows are kept.
                 RefreshList(list, "", "ALL")
                 Assert.Equal(3, list.Items.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub RefreshListWritesADefaultNodeWhenThereIsNoList()
        OnUI(Sub()
                 Fresh()
                 Dim list As New ListView()
                 ' With no list.json present, a single default node is listed and the file is
                 ' created.
                 RefreshList(list, "PPTP", "ALL")
                 Assert.Equal({"USA Server", "PPTP,L2TP/IPSec", "", "", "NORM", "", "node1.service.example"}, Row(list, 0))
                 Assert.True(File.Exists(Path.Combine(DataDir, "list.json")))
             End Sub)
    End Sub

    <Fact>
    Public Sub GenerateRouteWritesAddAndDeleteLinesUpToTheFirstBlankLine()
        OnUI(Sub()
                 Fresh()
                 File.WriteAllText(Path.Combine(DataDir, "cn.zone"), "1.0.1.0/24" & vbLf & "1.0.8.0/21" & vbLf & vbLf & "1.1.0.0/16" & vbLf)
                 GenerateRoute()
                 Assert.Equal("add 1.0.1.0 mask 255.255.255.0 default METRIC default IF default" & vbLf &
                              "add 1.0.8.0 mask 255.255.248.0 default METRIC default IF default" & vbLf, File.ReadAllText(Path.Combine(DataDir, "addroutecn.txt")))
                 Assert.Equal("delete 1.0.1.0 mask 255.255.255.0 default METRIC default IF default" & vbLf &
                              "delete 1.0.8.0 mask 255.255.248.0 default METRIC default IF default" & vbLf, File.ReadAllText(Path.Combine(DataDir, "delroutecn.txt")))
                 Assert.False(File.Exists(Path.Combine(DataDir, "cn.zone")))
             End Sub)
    End Sub

    Friend Shared Function Row(ByVal list As ListView, ByVal index As Integer) As String()
        Return list.Items(index).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
    End Function
End Class
