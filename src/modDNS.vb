' Sets the DNS search order of each IP-enabled network adapter, either to a caller-supplied
' comma-separated list or to this machine's first local address plus a public resolver, and can
' run a background UDP relay on port 53. The relay passes each query it receives to DnsSrv and
' returns the answer to the sender.
Imports System.Management
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module modDNS

    Public Function SetDNS(ByVal UseSmartDNS As Boolean, ByVal DnsSrvs As String)

        Dim objMC As New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim objMOC As ManagementObjectCollection = objMC.GetInstances

        ' Computed even when UseSmartDNS is False, so a failed host-name lookup throws before any
        ' adapter is changed.
        Dim Newdns As String = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName).AddressList.GetValue(0).ToString & ",114.114.114.114"

        For Each objMO As ManagementObject In objMOC
            If CBool(objMO("IPEnabled")) Then
                Try
                    Dim objMP As ManagementBaseObject = objMO.GetMethodParameters("SetDNSServerSearchOrder")
                    If UseSmartDNS = True Then
                        objMP("DNSServerSearchOrder") = Newdns.Split(",") 'Smart DNS = local address + 114.114.114.114
                    Else
                        objMP("DNSServerSearchOrder") = DnsSrvs.Split(",")
                    End If

                    objMO.InvokeMethod("SetDNSServerSearchOrder", objMP, Nothing)

                Catch ex As Exception
                    ' Rethrowing ends the loop, so adapters already handled keep their new servers
                    ' and the rest are untouched.
                    Throw
                End Try
            End If
            ' Pumps UI messages between adapters so the form stays responsive while the WMI calls
            ' run on the calling thread.
            Application.DoEvents()
            Threading.Thread.Sleep(2)
        Next

        Return True

    End Function

    Sub serverThread()
        Dim listener As UdpClient = New UdpClient(53)
        Dim sender As UdpClient = New UdpClient
        While True
            Dim clientEp As IPEndPoint = New IPEndPoint(IPAddress.Any, 0)
            ' Queries are handled one at a time: the loop waits for the upstream reply before
            ' reading the next query, and clientEp holds where that reply is sent.
            Dim bytesRead() As Byte = listener.Receive(clientEp)
            sender.Connect(DnsSrv, 53)
            sender.Send(bytesRead, bytesRead.Length)
            Dim reply() As Byte = sender.Receive(Nothing)
            listener.Send(reply, reply.Length, clientEp)
        End While
    End Sub

    Public Sub DnsStart()
        With New Thread(AddressOf serverThread)
            ' A background thread does not keep the process alive, so this endless loop stops when
            ' the application exits.
            .IsBackground = True
            .Start()
        End With
    End Sub

End Module
