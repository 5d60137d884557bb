' Stand-in for DotRas, the Windows dial-up (RAS) library, which no registry serves and whose
' Windows service does not exist here. Only the members ZENVITO uses. The phone book is the
' file at the path given, one [section] per entry with its server, strategy and device.

Public Enum RasVpnStrategy
    PptpOnly = 1
    L2tpOnly = 3
    SstpOnly = 5
    IkeV2Only = 7
End Enum

Public Enum RasDeviceType
    Vpn
End Enum

Public Enum RasPreSharedKey
    Client
End Enum

Public Class RasDevice
    Public Property Name As String
    Public Property DeviceType As RasDeviceType

    Public Shared Function GetDeviceByName(ByVal name As String, ByVal deviceType As RasDeviceType) As RasDevice
        ' This stub makes a device for any name given; DotRas looks the name up among the devices
        ' installed on the machine and returns Nothing when none matches.
        Return New RasDevice With {.Name = name, .DeviceType = deviceType}
    End Function
End Class

Public Class RasEntryOptions
    Public Property UseLogOnCredentials As Boolean
    Public Property ModemLights As Boolean
    Public Property ReconnectIfDropped As Boolean
    Public Property UsePreSharedKey As Boolean
End Class

Public Class RasEntry
    Public Property Name As String
    Public Property PhoneNumber As String
    Public Property VpnStrategy As RasVpnStrategy
    Public Property Device As RasDevice
    Public ReadOnly Property Options As New RasEntryOptions
    Friend PreSharedKey As String = ""
    Friend Owner As RasPhoneBook

    Public Shared Function CreateVpnEntry(ByVal name As String, ByVal serverAddress As String, ByVal strategy As RasVpnStrategy, ByVal device As RasDevice) As RasEntry
        Return New RasEntry With {.Name = name, .PhoneNumber = serverAddress, .VpnStrategy = strategy, .Device = device}
    End Function

    Public Function UpdateCredentials(ByVal key As RasPreSharedKey, ByVal value As String) As Boolean
        ' The key kind is ignored, and the value is kept with the entry and written into the phone
        ' book file by Save; DotRas hands the pre-shared key to Windows through the RAS
        ' credentials API rather than to the phone book.
        PreSharedKey = value
        Return Update()
    End Function

    Public Function Update() As Boolean
        If Owner Is Nothing Then Return False
        Owner.Save()
        Return True
    End Function
End Class

Public Class RasEntryCollection
    Private ReadOnly _book As RasPhoneBook
    Friend ReadOnly Items As New List(Of RasEntry)

    Friend Sub New(ByVal book As RasPhoneBook)
        _book = book
    End Sub

    Public Function Contains(ByVal name As String) As Boolean
        Return Find(name) IsNot Nothing
    End Function

    Public Function Remove(ByVal name As String) As Boolean
        Dim entry As RasEntry = Find(name)
        If entry Is Nothing Then Return False
        Items.Remove(entry)
        _book.Save()
        Return True
    End Function

    Public Sub Add(ByVal entry As RasEntry)
        If Contains(entry.Name) Then Throw New ArgumentException("An entry named " & entry.Name & " already exists.")
        entry.Owner = _book
        Items.Add(entry)
        _book.Save()
    End Sub

    Friend Function Find(ByVal name As String) As RasEntry
        Return Items.Find(Function(e) String.Equals(e.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function
End Class

Public Class RasPhoneBook
    Inherits Component

    Private _path As String
    Public ReadOnly Property Entries As RasEntryCollection

    Public Sub New()
        Entries = New RasEntryCollection(Me)
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        container.Add(Me)
    End Sub

    Public Sub Open(ByVal phoneBookPath As String)
        _path = phoneBookPath
        Entries.Items.Clear()
        If Not File.Exists(phoneBookPath) Then File.WriteAllText(phoneBookPath, "")
        Dim entry As RasEntry = Nothing
        For Each line As String In File.ReadAllLines(phoneBookPath)
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                entry = New RasEntry With {.Name = line.Substring(1, line.Length - 2), .Owner = Me}
                Entries.Items.Add(entry)
            ElseIf entry IsNot Nothing AndAlso line.Contains("=") Then
                Dim key As String = line.Substring(0, line.IndexOf("="c))
                Dim value As String = line.Substring(line.IndexOf("="c) + 1)
                Select Case key
                    Case "Server" : entry.PhoneNumber = value
                    Case "Strategy" : entry.VpnStrategy = CType([Enum].Parse(GetType(RasVpnStrategy), value), RasVpnStrategy)
                    Case "Device" : entry.Device = RasDevice.GetDeviceByName(value, RasDeviceType.Vpn)
                    Case "PreSharedKey" : entry.PreSharedKey = value
                    Case "UsePreSharedKey" : entry.Options.UsePreSharedKey = CBool(value)
                End Select
            End If
        Next
    End Sub

    Friend Sub Save()
        If _path Is Nothing Then Return
        Using writer As New StreamWriter(_path, False)
            For Each entry As RasEntry In Entries.Items
                writer.WriteLine("[" & entry.Name & "]")
                writer.WriteLine("Server=" & entry.PhoneNumber)
                writer.WriteLine("Strategy=" & entry.VpnStrategy.ToString())
                If entry.Device IsNot Nothing Then writer.WriteLine("Device=" & entry.Device.Name)
                writer.WriteLine("UsePreSharedKey=" & entry.Options.UsePreSharedKey.ToString())
                writer.WriteLine("PreSharedKey=" & entry.PreSharedKey)
            Next
        End Using
    End Sub

    ''' <summary>The entry as it stands in the file at the path, or Nothing.</summary>
    Friend Shared Function ReadEntry(ByVal phoneBookPath As String, ByVal name As String) As RasEntry
        If phoneBookPath Is Nothing OrElse Not File.Exists(phoneBookPath) Then Return Nothing
        Dim book As New RasPhoneBook()
        book.Open(phoneBookPath)
        Return book.Entries.Find(name)
    End Function
End Class
