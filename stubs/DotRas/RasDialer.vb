' Stand-in for DotRas (Windows' Remote Access Service is not to be had here): the dialer.
' A dial finds its entry in the phone book and opens a connection to the entry's address;
' no tunnel is built.

Public Enum RasConnectionState
    Connected
    Disconnected
End Enum

Public Class RasEapOptions
    ''' <summary>
    ''' The arguments are dropped in this stub; the real class keeps them as its settings.
    ''' </summary>
    Public Sub New(ByVal nonInteractive As Boolean, ByVal logOn As Boolean, ByVal preview As Boolean)
    End Sub
End Class

Public Class RasDialOptions
    Public Sub New(ByVal usePrefixSuffix As Boolean, ByVal pausedStates As Boolean, ByVal setModemSpeaker As Boolean, ByVal setSoftwareCompression As Boolean, ByVal disableConnectedUI As Boolean, ByVal disableReconnectUI As Boolean, ByVal disableReconnect As Boolean, ByVal noUser As Boolean, ByVal router As Boolean, ByVal customDial As Boolean, ByVal useCustomScripting As Boolean)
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

    Public ReadOnly Property Connected As Boolean

    Public Sub New(ByVal dialError As Exception, ByVal connected As Boolean)
        MyBase.New(dialError, False, Nothing)
        Me.Connected = connected
    End Sub
End Class

Public Class RasDialer
    Inherits Component

    Public Property Credentials As NetworkCredential
    Public Property EapOptions As RasEapOptions
    Public Property Options As RasDialOptions
    Public Property EntryName As String
    Public Property PhoneBookPath As String

    Public Event StateChanged As EventHandler(Of StateChangedEventArgs)
    Public Event DialCompleted As EventHandler(Of DialCompletedEventArgs)

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    ' Returns at once; StateChanged, then DialCompleted, follow on the calling thread.
    Public Function DialAsync() As RasHandle
        Dim operation As AsyncOperation = AsyncOperationManager.CreateOperation(Nothing)
        Dim handle As New RasHandle
        Dim entry As RasEntry = RasPhoneBook.EntriesAt(PhoneBookPath).FirstOrDefault(Function(x) x.Name = EntryName)
        Dim dialError As Exception = Nothing
        If entry Is Nothing Then
            dialError = New InvalidOperationException("The entry '" & EntryName & "' is not in the phone book " & PhoneBookPath & ".")
        Else
            ' In this stub any entry found connects: credentials and options go unchecked, where a
            ' real dial authenticates and can fail.
            RasConnection.Open(entry, handle)
        End If
        operation.Post(Sub(state) RaiseEvent StateChanged(Me, New StateChangedEventArgs(If(entry Is Nothing, RasConnectionState.Disconnected, RasConnectionState.Connected))), Nothing)
        operation.PostOperationCompleted(Sub(state) RaiseEvent DialCompleted(Me, New DialCompletedEventArgs(dialError, entry IsNot Nothing)), Nothing)
        Return handle
    End Function
End Class
