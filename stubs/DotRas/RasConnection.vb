' Stand-in for DotRas (see RasPhoneBook.vb). Active connections are kept where every process
' sees them, as Windows keeps them system-wide: one file per connection in the temp folder,
' holding its entry name, phone book and server. Removing the file ends the connection.

Public Class RasHandle
    Public ReadOnly Property Id As String

    Friend Sub New(ByVal id As String)
        Me.Id = id
    End Sub

    Public Overrides Function ToString() As String
        Return Id
    End Function
End Class

Public Class RasConnection
    Public Property Handle As RasHandle
    Public Property EntryName As String
    Public Property PhoneBookPath As String
    Public Property Server As String

    Friend Shared ReadOnly Property Folder As String
        Get
            Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "DotRas")
            Directory.CreateDirectory(path)
            Return path
        End Get
    End Property

    Friend Shared Function FileOf(ByVal handle As RasHandle) As String
        Return Path.Combine(Folder, handle.Id & ".conn")
    End Function

    Friend Shared Sub Register(ByVal connection As RasConnection)
        File.WriteAllLines(FileOf(connection.Handle), {connection.EntryName, Path.GetFullPath(connection.PhoneBookPath), connection.Server})
    End Sub

    Friend Shared Function GetActiveConnections() As List(Of RasConnection)
        Dim list As New List(Of RasConnection)
        For Each file As String In Directory.GetFiles(Folder, "*.conn")
            Try
                Dim lines As String() = System.IO.File.ReadAllLines(file)
                list.Add(New RasConnection With {.Handle = New RasHandle(Path.GetFileNameWithoutExtension(file)), .EntryName = lines(0), .PhoneBookPath = lines(1), .Server = lines(2)})
            Catch ex As Exception
                ' Removed or still being written: not active.
            End Try
        Next
        Return list
    End Function

    Public Shared Function GetActiveConnectionByName(ByVal entryName As String, ByVal phoneBookPath As String) As RasConnection
        Dim book As String = Path.GetFullPath(phoneBookPath)
        Return GetActiveConnections().Find(Function(c) String.Equals(c.EntryName, entryName, StringComparison.OrdinalIgnoreCase) AndAlso c.PhoneBookPath = book)
    End Function

    Public Shared Function GetActiveConnectionByHandle(ByVal handle As RasHandle) As RasConnection
        If handle Is Nothing Then Throw New ArgumentNullException("handle")
        Return GetActiveConnections().Find(Function(c) c.Handle.Id = handle.Id)
    End Function

    Public Sub HangUp()
        File.Delete(FileOf(Handle))
    End Sub
End Class

Public Class RasConnectionEventArgs
    Inherits EventArgs
    Public ReadOnly Property Connection As RasConnection

    Public Sub New(ByVal connection As RasConnection)
        Me.Connection = connection
    End Sub
End Class

''' <summary>
''' Raises Connected when an active connection appears and Disconnected when one goes, also when
''' it is ended from another process. Handle Nothing watches every connection.
''' </summary>
Public Class RasConnectionWatcher
    Inherits RasComponent
    Implements ISupportInitialize

    Public Event Connected As EventHandler(Of RasConnectionEventArgs)
    Public Event Disconnected As EventHandler(Of RasConnectionEventArgs)

    Public Property Handle As RasHandle
    Private _enable As Boolean
    Private _initializing As Boolean
    Private _timer As System.Threading.Timer
    Private _known As New Dictionary(Of String, RasConnection)

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    Public Property EnableRaisingEvents As Boolean
        Get
            Return _enable
        End Get
        Set(ByVal value As Boolean)
            _enable = value
            If Not _initializing Then Restart()
        End Set
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        _initializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        _initializing = False
        Restart()
    End Sub

    Private Sub Restart()
        If _timer IsNot Nothing Then _timer.Dispose()
        _timer = Nothing
        If Not _enable Then Return
        _known.Clear()
        For Each c As RasConnection In Watched()
            _known(c.Handle.Id) = c
        Next
        ' This stub finds changes by polling the connection files every 250 ms, so Connected and
        ' Disconnected can come up to a quarter second late, and a connection that comes and goes
        ' between two polls raises neither; DotRas is notified by Windows instead.
        _timer = New System.Threading.Timer(AddressOf Poll, Nothing, 250, 250)
    End Sub

    Private Function Watched() As List(Of RasConnection)
        Return RasConnection.GetActiveConnections().FindAll(Function(c) Handle Is Nothing OrElse c.Handle.Id = Handle.Id)
    End Function

    Private Sub Poll(ByVal state As Object)
        If Not System.Threading.Monitor.TryEnter(_known) Then Return
        Try
            Dim now As List(Of RasConnection) = Watched()
            For Each c As RasConnection In now
                If Not _known.ContainsKey(c.Handle.Id) Then
                    _known(c.Handle.Id) = c
                    Raise(ConnectedEvent, New RasConnectionEventArgs(c))
                End If
            Next
            For Each id As String In New List(Of String)(_known.Keys)
                If Not now.Exists(Function(c) c.Handle.Id = id) Then
                    Dim gone As RasConnection = _known(id)
                    _known.Remove(id)
                    Raise(DisconnectedEvent, New RasConnectionEventArgs(gone))
                End If
            Next
        Catch ex As Exception
        Finally
            System.Threading.Monitor.Exit(_known)
        End Try
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If _timer IsNot Nothing Then _timer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
