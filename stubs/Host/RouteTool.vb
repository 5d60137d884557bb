' Stand-in for the Windows route tool (rundll32 with cmroute.dll,SetRoutes): records the call and,
' where it finds the route file named after /STATIC_FILE_NAME, how many route lines it holds.
' Mono's argument splitting eats unquoted backslashes (.\data\x.txt arrives as .datax.txt), so
' the file is looked up by comparing that form with the files under the working folder.
Module RouteTool
    Function Run(ByVal args As String()) As Integer
        Dim named As String = ""
        Dim i As Integer = Array.IndexOf(args, "/STATIC_FILE_NAME")
        If i >= 0 AndAlso i + 1 < args.Length Then named = args(i + 1)
        Dim found As String = Nothing
        For Each candidate As String In Directory.GetFiles(".", "*", SearchOption.AllDirectories)
            If candidate.Replace("/", "").Replace("\", "") = named.Replace("/", "").Replace("\", "") Then found = candidate
        Next
        Dim line As String = String.Join(" ", args)
        If found IsNot Nothing Then
            Dim routes As Integer = 0
            For Each route As String In File.ReadAllLines(found)
                If route.StartsWith("add ") OrElse route.StartsWith("delete ") Then routes += 1
            Next
            line &= " => " & found & ": " & routes & " routes"
        End If
        Record(line)
        Return 0
    End Function
End Module
