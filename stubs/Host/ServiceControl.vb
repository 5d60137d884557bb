' Stand-in for Windows' service control programs sc and Net: records the call and succeeds.
Module ServiceControl
    Function Run(ByVal args As String()) As Integer
        Record(String.Join(" ", args))
        Return 0
    End Function
End Module
