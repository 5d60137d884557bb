Imports System.Net.NetworkInformation

Public Class NetworkBandwidth
    ''' <summary>
    ''' The machine's network interfaces, in the order GetSpeed keeps its counters.
    ''' </summary>
    Public Function GetNetInteface() As List(Of NetworkInterface)
        Return New List(Of NetworkInterface)(NetworkInterface.GetAllNetworkInterfaces())
    End Function
End Class
