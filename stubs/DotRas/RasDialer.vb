' Stand-in for DotRas (see RasPhoneBook.vb). DialAsync dials the phone book's entry on a thread
' of its own: StateChanged for each step, then DialCompleted. It fails when the entry is missing,
' the user name is empty or the server name does not resolve; otherwise the connection becomes
' active (RasConnection). DialAsyncCancel ends a dial under way with Cancelled.

''' <summary>
''' The components raise their events on the thread that created them (the form's), as
''' components synchronized with their form do: Mono's WinForms must not show windows, such as a
''' tray balloon, from another thread.
''' </summary>
Public MustInherit Class RasComponent
    Inherits Component

    Private ReadOnly _context As System.Threading.SynchronizationContext = System.Threading.SynchronizationContext.Current

    Protected Sub Raise(Of T As EventArgs)(ByVal handler As EventHandler(Of T), ByVal e As T)
        If handler Is Nothing Then Return
        If _context Is Nothing Then
            handler(Me, e)
        Else
            _context.Post(Sub(state) handler(Me, e), Nothing)
        End If
    End Sub
End Class

Public Enum RasConnectionState
    OpenPort
    PortOpened
    ConnectDevice
    DeviceConnected
    Authenticate
    Authenticated
    Connected
End Enum

Public Enum RasUpdateCredential
    User = 1
End Enum

Public Class RasEapOptions
    ''' <summary>
    ''' The arguments are ignored in this stub; DotRas keeps them as the options' properties for the
    ''' dial.
    ''' </summary>
    Public Sub New(ByVal nonInteractive As Boolean, ByVal logOn As Boolean, ByVal preview As Boolean)
    End Sub
End Class

Public Class RasDialOptions
    ''' <summary>
    ''' As with RasEapOptions, the arguments are ignored in this stub, where DotRas sets the
    ''' matching dial options from them.
    ''' </summary>
    Public Sub New(ByVal usePrefixSuffix As Boolean, ByVal pausedStates As Boolean, ByVal setModemSpeaker As Boolean, ByVal setSoftwareCompression As Boolean, ByVal disableConnectedUI As Boolean, ByVal disableReconnectUI As Boolean, ByVal disableReconnect As Boolean, ByVal noUser As Boolean, ByVal router As Boolean, ByVal customDial As Boolean, ByVal useCustomScripting As Boolean)
    End Sub
End Class

Public Class RasDialException
    Inherits Exception
    Public ReadOnly Property ErrorCode As Integer

    Public Sub New(ByVal errorCode As Integer, ByVal message As String)
        MyBase.New(message)
        Me.ErrorCode = errorCode
    End Sub
End Class

Public Class StateChangedEventArgs
    Inherits EventArgs
    Public ReadOnly Property State As RasConnectionState

    Public Sub New(ByVal state As RasConnectionState)
        Me.State = state
    End Sub
End Class

Public Class DialCompletedEventArgs
    Inherits AsyncCompletedEventArgs
    Public ReadOnly Property Handle As RasHandle
    Public ReadOnly Property TimedOut As Boolean
    Public ReadOnly Property Connected As Boolean

    Public Sub New(ByVal handle As RasHandle, ByVal [error] As Exception, ByVal cancelled As Boolean, ByVal timedOut As Boolean, ByVal connected As Boolean)
        MyBase.New([error], cancelled, Nothing)
        Me.Handle = handle
        Me.TimedOut = timedOut
        Me.Connected = connected
    End Sub
End Class

Public Class RasDialer
    Inherits RasComponent

    Public Event StateChanged As EventHandler(Of StateChangedEventArgs)
    Public Event DialCompleted As EventHandler(Of DialCompletedEventArgs)
    Public Event [Error] As EventHandler(Of ErrorEventArgs)

    Public Property EntryName As String
    Public Property PhoneBookPath As String
    ''' <summary>
    ''' This stub only stores these settings and the dial reads none of them, unlike DotRas, which
    ''' hands them to Windows with the dial.
    ''' </summary>
    Public Property AllowUseStoredCredentials As Boolean
    Public Property AutoUpdateCredentials As RasUpdateCredential
    Public Property Credentials As System.Net.NetworkCredential
    Public Property EapOptions As RasEapOptions
    Public Property Options As RasDialOptions

    Private _cancel As New System.Threading.ManualResetEvent(False)

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    Public Function DialAsync() As RasHandle
        Dim handle As New RasHandle(Guid.NewGuid().ToString("N"))
        Dim entryName As String = Me.EntryName
        Dim book As String = PhoneBookPath
        Dim user As String = If(Credentials Is Nothing, "", Credentials.UserName)
        _cancel.Reset()
        Dim worker As New System.Threading.Thread(Sub() Dial(handle, entryName, book, user))
        worker.IsBackground = True
        worker.Start()
        Return handle
    End Function

    Public Sub DialAsyncCancel()
        _cancel.Set()
    End Sub

    Private Sub Dial(ByVal handle As RasHandle, ByVal entryName As String, ByVal book As String, ByVal user As String)
        Try
            Dim entry As RasEntry = Nothing
            For Each state As RasConnectionState In [Enum].GetValues(GetType(RasConnectionState))
                ' Each step takes a moment, as a real dial does; a cancel ends it between steps.
                If _cancel.WaitOne(300) Then
                    Raise(DialCompletedEvent, New DialCompletedEventArgs(handle, Nothing, True, False, False))
                    Return
                End If
                Dim failure As RasDialException = Nothing
                Select Case state
                    Case RasConnectionState.OpenPort
                        entry = RasPhoneBook.ReadEntry(book, entryName)
                        If entry Is Nothing Then failure = New RasDialException(623, "The system could not find the phone book entry for this connection.")
                    Case RasConnectionState.ConnectDevice
                        Try
                            System.Net.Dns.GetHostAddresses(entry.PhoneNumber)
                        Catch ex As Exception
                            failure = New RasDialException(868, "The remote connection was not made because the name of the remote access server did not resolve.")
                        End Try
                    Case RasConnectionState.Authenticate
                        ' Only the user name is checked here and the password is never read,
                        ' whereas with DotRas the server authenticates both.
                        If String.IsNullOrEmpty(user) Then failure = New RasDialException(691, "The remote connection was denied because the user name and password combination you provided is not recognized.")
                    Case RasConnectionState.Connected
                        RasConnection.Register(New RasConnection With {.Handle = handle, .EntryName = entryName, .PhoneBookPath = book, .Server = entry.PhoneNumber})
                End Select
                If failure IsNot Nothing Then
                    Raise(DialCompletedEvent, New DialCompletedEventArgs(handle, failure, False, False, False))
                    Return
                End If
                Raise(StateChangedEvent, New StateChangedEventArgs(state))
            Next
            Raise(DialCompletedEvent, New DialCompletedEventArgs(handle, Nothing, False, False, True))
        Catch ex As Exception
            Raise(ErrorEvent, New ErrorEventArgs(ex))
        End Try
    End Sub
End Class
