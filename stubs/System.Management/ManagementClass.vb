' Stand-in for Windows' WMI (System.Management), which Mono does not implement. Only the class
' and method ZENVITO uses: the instances of Win32_NetworkAdapterConfiguration are this machine's
' network interfaces, and SetDNSServerSearchOrder stores an adapter's DNS servers where Windows
' keeps them, the registry value NameServer under the interface's Tcpip key. Another class or
' method name throws, as WMI does.

Public Class InvokeMethodOptions
End Class

Public Class ManagementBaseObject
    Private ReadOnly _properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Default Public Property Item(ByVal propertyName As String) As Object
        Get
            ' A property that was never set gives Nothing here, unlike WMI, whose indexer throws a
            ' ManagementException for a property name the class does not have.
            Return If(_properties.ContainsKey(propertyName), _properties(propertyName), Nothing)
        End Get
        Set(ByVal value As Object)
            _properties(propertyName) = value
        End Set
    End Property
End Class

Public Class ManagementObject
    Inherits ManagementBaseObject

    Private Const DnsMethod As String = "SetDNSServerSearchOrder"

    Public Function GetMethodParameters(ByVal methodName As String) As ManagementBaseObject
        CheckMethod(methodName)
        Return New ManagementBaseObject()
    End Function

    Public Function InvokeMethod(ByVal methodName As String, ByVal inParameters As ManagementBaseObject, ByVal options As InvokeMethodOptions) As ManagementBaseObject
        CheckMethod(methodName)
        Dim servers As String() = inParameters("DNSServerSearchOrder")
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services\Tcpip\Parameters\Interfaces\" & Me("SettingID"))
            key.SetValue("NameServer", String.Join(",", servers))
        End Using
        Dim result As New ManagementBaseObject()
        ' ReturnValue is always 0 here, whatever happened to the registry write, whereas WMI
        ' reports a failed call through a nonzero ReturnValue.
        result("ReturnValue") = 0UI
        Return result
    End Function

    Private Shared Sub CheckMethod(ByVal methodName As String)
        If Not String.Equals(methodName, DnsMethod, StringComparison.OrdinalIgnoreCase) Then
            Throw New ArgumentException("Method not found: " & methodName)
        End If
    End Sub
End Class

Public Class ManagementObjectCollection
    Inherits List(Of ManagementObject)
End Class

Public Class ManagementClass
    Inherits ManagementObject

    Private ReadOnly _path As String

    Public Sub New(ByVal path As String)
        _path = path
    End Sub

    Public Function GetInstances() As ManagementObjectCollection
        If Not String.Equals(_path, "Win32_NetworkAdapterConfiguration", StringComparison.OrdinalIgnoreCase) Then
            Throw New ArgumentException("Not found: " & _path)
        End If
        Dim instances As New ManagementObjectCollection()
        For Each adapter As Net.NetworkInformation.NetworkInterface In Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            Dim instance As New ManagementObject()
            instance("SettingID") = adapter.Id
            instance("IPEnabled") = adapter.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up AndAlso
                adapter.GetIPProperties().UnicastAddresses.Any(Function(a) a.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork)
            instances.Add(instance)
        Next
        Return instances
    End Function
End Class
