''' <summary>
''' Settings holder with defaults for a WebSocket endpoint, device and account identity, heartbeat
''' interval, reconnect delays and a cap on the mobile log outbox.
''' </summary>
Public Class FenvodexSyncOptions
    Public Property WebSocketUrl As String = "wss://sync-beta.example/ap/v1"
    Public Property DeviceId As String
    Public Property DeviceUuid As String
    ''' <summary>
    ''' DeviceName and MachineId both default to the local machine name.
    ''' </summary>
    Public Property DeviceName As String = Environment.MachineName
    Public Property MachineId As String = Environment.MachineName
    Public Property ApVersion As String = "AP-0.1.0"
    Public Property AccountId As String
    Public Property OwnerProofToken As String
    Public Property OwnerRegistrationSecurity As IFenvodexOwnerRegistrationSecurity
    Public Property HeartbeatSeconds As Integer = 25
    ''' <summary>
    ''' Reconnect delays in milliseconds, rising from 1000 to 30000.
    ''' </summary>
    Public Property ReconnectDelaysMs As Integer() = {1000, 3000, 5000, 10000, 30000}
    Public Property MobileLogOutboxDirectory As String
    Public Property MobileLogOutboxMaxItems As Integer = 500
End Class
