' Fills a ListView with server nodes from list.json and sorts it on header clicks. RefreshList
' creates the file with one default node when it is absent, then walks the JSON tokens and adds a
' row for each node whose note contains Mode. ColumnSort remembers the last sorted column in
' m_SortingColumn and marks it with an arrow suffix that decides the next toggle.
Option Compare Text
Imports LitJson
Imports System.Windows.Forms

Module modSrvList
    ''' <summary>
    ''' Shared by every ListView that calls ColumnSort, and keeps its arrow suffix between calls.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader

    Public Sub RefreshList(ByRef ListName As ListView, ByRef Mode As String, ByRef GroupName As String)
        If Not IO.File.Exists(StoreDir & "list.json") Then
            Dim jsondata As String
            Dim servernode As New csSrvNode
            servernode.address = "node1.service.example"
            servernode.group = "NORM"
            servernode.name = "USA Server"
            servernode.note = "PPTP,L2TP/IPSec"
            servernode.port = ""
            jsondata = JsonMapper.ToJson(servernode)
            Dim jsonfile As IO.StreamWriter
            ' AppendText creates the file here, since this branch only runs when the file does not
            ' exist.
            jsonfile = IO.File.AppendText(StoreDir & "list.json")
            jsonfile.WriteLine(jsondata)
            jsonfile.Flush()
            jsonfile.Close()
            jsonfile.Dispose()
        End If

        Dim Str As IO.StreamReader
        Str = New IO.StreamReader(StoreDir & "\list.json", System.Text.Encoding.UTF8)
        Dim strJson As String
        strJson = Str.ReadToEnd()
        Str.Close()

        Dim jr As JsonReader
        jr = New JsonReader(strJson)

        Dim IsAddress As Boolean = False
        Dim IsGroup As Boolean = False
        Dim IsNote As Boolean = False
        Dim IsPort As Boolean = False
        Dim IsName As Boolean = False
        Dim IsGeo As Boolean = False
        Dim IsIn As Boolean = False

        Dim sAddress As String = ""
        Dim sGroup As String = ""
        Dim sNote As String = ""
        Dim sPort As String = ""
        Dim sName As String = ""
        Dim sGeo As String = ""

        ListName.Items.Clear()
        ' Each token whose value equals a property name sets a flag, and the next token that is
        ' not a name is stored in the flagged field. Tokens read while no flag is set, such as
        ' object starts, change nothing.
        While jr.Read()

            If jr.Value = "address" Then
                IsAddress = True
            ElseIf jr.Value = "group" Then
                IsGroup = True
            ElseIf jr.Value = "note" Then
                IsNote = True
            ElseIf jr.Value = "port" Then
                IsPort = True
            ElseIf jr.Value = "geo" Then
                IsGeo = True
            ElseIf jr.Value = "name" Then
                IsName = True
            Else
                If IsAddress Then
                    sAddress = jr.Value
                    IsAddress = False
                ElseIf IsGroup Then
                    sGroup = jr.Value
                    IsGroup = False
                ElseIf IsNote Then
                    sNote = jr.Value
                    IsNote = False
                    ' A row is emitted right after the note value. Fields read after note in an
                    ' object therefore go to the next row, and a field absent from an object keeps
                    ' the previous node's value.
                    IsIn = True
                ElseIf IsPort Then
                    sPort = jr.Value
                    IsPort = False
                ElseIf IsGeo Then
                    sGeo = jr.Value
                    IsGeo = False
                ElseIf IsName Then
                    sName = jr.Value
                    IsName = False
                End If

                If IsIn Then
                    ' Case-insensitive substring test: Mode L2TP matches the note PPTP,L2TP/IPSec,
                    ' and an empty Mode matches every note because InStr then returns 1.
                    If InStr(1, sNote, Mode, CompareMethod.Text) <> 0 Then
                        ListName.Items.Add(New ListViewItem(New String() {sName, sNote, "", sPort, sGroup, sGeo, sAddress}))
                    End If

                    IsIn = False
                End If
            End If
        End While
    End Sub


    Public Sub ColumnSort(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)

        Dim new_sorting_column As ColumnHeader = sender.Columns(e.Column)

        Dim sort_order As SortOrder
        If m_SortingColumn Is Nothing Then

            sort_order = SortOrder.Ascending
        Else

            If new_sorting_column.Equals(m_SortingColumn) Then

                If m_SortingColumn.Text.EndsWith("  ▲") Then
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else

                sort_order = SortOrder.Ascending
            End If
            ' The suffix is two spaces and an arrow, three characters in all, so this strips the
            ' old marker before the new column gets one.
            m_SortingColumn.Text = _
                m_SortingColumn.Text.Substring(0, _
                m_SortingColumn.Text.Length - 3)
        End If


        m_SortingColumn = new_sorting_column


        If sort_order = SortOrder.Ascending Then
            m_SortingColumn.Text &= "  ▲"
        Else
            m_SortingColumn.Text &= "  ▼"
        End If


        sender.ListViewItemSorter = New clsListviewSorter(e.Column, sort_order)

        sender.Sort()

    End Sub

End Module
