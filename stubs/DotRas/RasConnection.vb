' Stand-in for DotRas (Windows' Remote Access Service is not to be had here): the connections
' that the dialer opened, and the watcher that tells when one ends.

Public Enum RasProjectionType
    Ip
End Enum

Public Class RasHandle
End Class

Public Class RasIPInfo
    Public Property IPAddress As IPAddress
End Class

Public Class RasConnectionEventArgs
    Inherits EventArgs

    Public ReadOnly Property Connection As RasConnection

    Public Sub New(ByVal connection As RasConnection)
        Me.Connection = connection
    End Sub
End Class

Public Class RasConnection
    Private Shared ReadOnly Active As New List(Of RasConnection)
    Private ipInfo As RasIPInfo

    Public Property EntryName As String
    Public Property Handle As RasHandle

    Public Overrides Function ToString() As String
        Return EntryName
    End Function

    ' The address assigned is this machine's own address toward the entry's server.
    Friend Shared Sub Open(ByVal entry As RasEntry, ByVal handle As RasHandle)
        Dim server As IPAddress = IPAddress.Parse(entry.PhoneNumber)
        Using socket As New Socket(server.AddressFamily, SocketType.Dgram, ProtocolType.Udp)
            ' In this stub the address is the local end of a UDP socket aimed at the server, and
            ' the connect sends nothing; a real connection reports the address given to it for the
            ' tunnel.
            socket.Connect(server, 1701)
            Dim connection As New RasConnection With {.EntryName = entry.Name, .Handle = handle,
                .ipInfo = New RasIPInfo With {.IPAddress = CType(socket.LocalEndPoint, IPEndPoint).Address}}
            SyncLock Active
                Active.Add(connection)
            End SyncLock
        End Using
    End Sub

    Public Shared Function GetActiveConnections() As ObjectModel.ReadOnlyCollection(Of RasConnection)
        SyncLock Active
            Return New List(Of RasConnection)(Active).AsReadOnly()
        End SyncLock
    End Function

    Public Function GetProjectionInfo(ByVal projectionType As RasProjectionType) As Object
        Return ipInfo
    End Function

    ''' <summary>
    ''' pollingInterval is ignored in this stub, which removes the connection at once; the real
    ''' method polls at that interval until the hang-up ends.
    ''' </summary>
    Public Sub HangUp(ByVal pollingInterval As Integer)
        SyncLock Active
            If Not Active.Remove(Me) Then Exit Sub
        End SyncLock
        RasConnectionWatcher.Notify(Me)
    End Sub
End Class

Public Class RasConnectionWatcher
    Inherits Component
    Implements ISupportInitialize

    Private Shared ReadOnly Armed As New List(Of RasConnectionWatcher)
    Private _enableRaisingEvents As Boolean
    ' A disposed watcher is released: armed again, it still raises no event.
    Private disposed As Boolean

    Public Property Handle As RasHandle
    Public Event Disconnected As EventHandler(Of RasConnectionEventArgs)
    Public Event [Error] As EventHandler(Of IO.ErrorEventArgs)

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    Public Property EnableRaisingEvents As Boolean
        Get
            Return _enableRaisingEvents
        End Get
        Set(ByVal value As Boolean)
            _enableRaisingEvents = value
            SyncLock Armed
                Armed.Remove(Me)
                If value AndAlso Not disposed Then Armed.Add(Me)
            End SyncLock
        End Set
    End Property

    Friend Shared Sub Notify(ByVal connection As RasConnection)
        Dim watchers As List(Of RasConnectionWatcher)
        SyncLock Armed
            watchers = Armed.Where(Function(w) w.Handle Is connection.Handle).ToList()
        End SyncLock
        For Each watcher In watchers
            Threading.ThreadPool.QueueUserWorkItem(Sub(state) watcher.OnDisconnected(connection))
        Next
    End Sub

    Private Sub OnDisconnected(ByVal connection As RasConnection)
        RaiseEvent Disconnected(Me, New RasConnectionEventArgs(connection))
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        disposed = True
        EnableRaisingEvents = False
        MyBase.Dispose(disposing)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class
