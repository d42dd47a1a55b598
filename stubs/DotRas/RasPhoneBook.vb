' Stand-in for DotRas (Windows' Remote Access Service is not to be had here): the phone book.
' A phone book is kept in memory for its path, for as long as the process runs.

Public Enum RasPhoneBookType
    AllUsers
End Enum

Public Enum RasVpnStrategy
    PptpOnly
    L2tpOnly
    IkeV2Only
End Enum

Public Enum RasEncryptionType
    [Optional]
End Enum

Public Enum RasPreSharedKey
    Client
End Enum

Public Enum RasDeviceType
    Vpn
End Enum

Public Class RasPhoneBook
    Inherits Component

    Private Shared ReadOnly Books As New Dictionary(Of String, RasEntryCollection)
    Private _entries As RasEntryCollection

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    Public ReadOnly Property Entries As RasEntryCollection
        Get
            Return _entries
        End Get
    End Property

    Public Shared Function GetPhoneBookPath(ByVal phoneBookType As RasPhoneBookType) As String
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Microsoft", "Network", "Connections", "Pbk", "rasphone.pbk")
    End Function

    Public Sub Open()
        _entries = EntriesAt(GetPhoneBookPath(RasPhoneBookType.AllUsers))
    End Sub

    Friend Shared Function EntriesAt(ByVal path As String) As RasEntryCollection
        SyncLock Books
            If Not Books.ContainsKey(path) Then Books(path) = New RasEntryCollection
            Return Books(path)
        End SyncLock
    End Function
End Class

Public Class RasEntryCollection
    Inherits ObjectModel.Collection(Of RasEntry)

    Public Overloads ReadOnly Property Item(ByVal name As String) As RasEntry
        Get
            Return Me.First(Function(entry) entry.Name = name)
        End Get
    End Property

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As RasEntry)
        MyBase.InsertItem(index, item)
        item.Owner = Me
    End Sub
End Class

Public Class RasEntry
    Friend Owner As RasEntryCollection
    Public Property Name As String
    Public Property PhoneNumber As String
    Public Property VpnStrategy As RasVpnStrategy
    Public Property Device As RasDevice
    Public Property EncryptionType As RasEncryptionType
    Public ReadOnly Property Options As New RasEntryOptions

    Public Shared Function CreateVpnEntry(ByVal name As String, ByVal serverAddress As String, ByVal strategy As RasVpnStrategy, ByVal device As RasDevice) As RasEntry
        Return New RasEntry With {.Name = name, .PhoneNumber = serverAddress, .VpnStrategy = strategy, .Device = device}
    End Function

    Public Function Remove() As Boolean
        Return Owner.Remove(Me)
    End Function

    ' The entry lives in its phone book's memory, so its changes are in force already.
    Public Function Update() As Boolean
        Return Owner IsNot Nothing
    End Function

    ''' <summary>
    ''' In this stub key and value are ignored and nothing is stored, where the real method saves
    ''' the entry's pre-shared key.
    ''' </summary>
    Public Function UpdateCredentials(ByVal key As RasPreSharedKey, ByVal value As String) As Boolean
        Return Owner IsNot Nothing
    End Function
End Class

Public Class RasEntryOptions
    Public Property RequireChap As Boolean
    Public Property RequireMSChap2 As Boolean
    Public Property RequireMSChap As Boolean
    Public Property NetworkLogOn As Boolean
    Public Property UsePreSharedKey As Boolean
    Public Property PreviewPhoneNumber As Boolean
    Public Property PreviewUserPassword As Boolean
    Public Property RequireMSEncryptedPassword As Boolean
    Public Property RequireDataEncryption As Boolean
    Public Property ReconnectIfDropped As Boolean
End Class

Public Class RasDevice
    Public Property Name As String
    Public Property DeviceType As RasDeviceType

    ''' <summary>
    ''' In this stub a device is built from the name with no lookup of the devices installed on the
    ''' machine.
    ''' </summary>
    Public Shared Function GetDeviceByName(ByVal name As String, ByVal deviceType As RasDeviceType) As RasDevice
        Return New RasDevice With {.Name = "WAN Miniport " & name, .DeviceType = deviceType}
    End Function
End Class
