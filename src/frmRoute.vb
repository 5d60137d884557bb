' Lets the user edit a list of "subnet/prefix" entries stored one per line in data\my.zone under
' the application folder. On load, the form creates that file if it is absent and fills the list
' box from it; add, replace and remove change only the list box. Saving rewrites the file from the
' list, then reads it back and turns each entry into matching add and delete route commands.
Option Compare Text
Imports System.IO
Imports System.Text
Public Class frmRoute

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Prefix lengths above 30, empty and non-numeric text are rejected.
        If Not IsNumeric(tbxNetmask.Text) OrElse CDec(tbxNetmask.Text) > 30 Then
            MessageBox.Show("掩码错误")
        Else
            If lbxMyRoute.SelectedIndex = -1 Then
                ' Inserting at Count appends to the end when nothing is selected.
                lbxMyRoute.Items.Insert(lbxMyRoute.Items.Count, tbxSubnet.Text & "/" & tbxNetmask.Text)
            Else
                ' The selected entry is replaced in place.
                lbxMyRoute.Items(lbxMyRoute.SelectedIndex) = tbxSubnet.Text & "/" & tbxNetmask.Text
            End If
        End If
    End Sub

    Private Sub frmRoute_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not File.Exists(Application.StartupPath & "\data\my.zone") Then
            Try
                ' Opening and immediately closing only creates an empty file so that read can open
                ' it.
                Dim sw = New StreamWriter(Application.StartupPath & "\data\my.zone", True, System.Text.Encoding.GetEncoding("UTF-8"))
                sw.Close()
            Catch
                MessageBox.Show("路由表加载失败")
            End Try
        End If
        lbxMyRoute.Items.Clear()
        read()
    End Sub

    Private Sub read()
        Dim myline As String
        ' The True argument lets the reader detect the encoding from a byte order mark.
        Dim srMylineZone As New IO.StreamReader(Application.StartupPath & "\data\my.zone", True)
        Do
            myline = srMylineZone.ReadLine
            If Not myline Is Nothing Then
                lbxMyRoute.Items.Add(myline)
            End If
        Loop Until srMylineZone.EndOfStream
        srMylineZone.Close()

    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        If lbxMyRoute.SelectedIndex <> -1 Then
            lbxMyRoute.Items.RemoveAt(lbxMyRoute.SelectedIndex)
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim myline As String
        Dim myitem As String()
        Dim route_up As String = ""
        Dim route_down As String = ""
        File.Delete(Application.StartupPath & "\data\my.zone")
        Dim fileLineNum As Integer
        Dim sw = File.CreateText(Application.StartupPath & "\data\my.zone")
        For fileLineNum = 0 To lbxMyRoute.Items.Count - 1 Step 1
            sw.WriteLine(lbxMyRoute.Items(fileLineNum))
        Next
        sw.Close()

        Dim srMylineZone As New IO.StreamReader(Application.StartupPath & "\data\my.zone")

        ' An exception, such as an entry without "/" leaving myitem(1) out of range, ends
        ' conversion; the commands built up to then are still written.
        Try
            myline = srMylineZone.ReadLine
            ' Nothing compares equal to "", so the loop stops at end of file as well as at the
            ' first blank line.
            While myline <> ""
                myitem = myline.Split("/"c)
                route_up &= "add " & myitem(0) & " mask " & GetNetMask(myitem(1)) & " default METRIC default IF default" & vbLf
                route_down &= "delete " & myitem(0) & " mask " & GetNetMask(myitem(1)) & " default METRIC default IF default" & vbLf
                myline = srMylineZone.ReadLine
            End While
        Catch ex As Exception
        End Try
        srMylineZone.Close()
        csFileManager.ByteArrayToFile(Application.StartupPath & "\data\myroutedwn.txt", System.Text.Encoding.UTF8.GetBytes(route_down))

        csFileManager.ByteArrayToFile(Application.StartupPath & "\data\myrouteup.txt", System.Text.Encoding.UTF8.GetBytes(route_up))
        Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Only btnSave writes my.zone, so closing here discards any list edits.
        Close()
    End Sub
End Class
