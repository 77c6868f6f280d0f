' Holds the connection state, events and thread-safe read-only views for a WebSocket sync client.
' The getters that read state fields lock `_stateLock`, and `UpdateApScreenState` writes under the
' same lock, so callers on other threads see consistent values. `IsConnected` is the exception: it
' reads only the live socket state. `ResolveMobileLogOutboxDirectory` chooses a storage directory
' through a chain of fallbacks.
Imports System.Collections.Generic
Imports System.Net.WebSockets
Imports System.Threading
Imports System.Threading.Tasks
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class FenvodexSyncClient
    Implements IDisposable

    ''' <summary>
    ''' Uses a non-blank configured directory as given. A blank or whitespace value such as "  "
    ''' goes to the host installation store instead. If that lookup throws for any reason, the
    ''' directory comes from the device identity with a Nothing argument, so an exception from the
    ''' store never reaches the caller.
    ''' </summary>
    Private Shared Function ResolveMobileLogOutboxDirectory(configuredDirectory As String) As String
        If Not String.IsNullOrWhiteSpace(configuredDirectory) Then
            Return configuredDirectory
        End If

        Try
            Return FenvodexHostInstallationIdentityStore.Current.StorageDirectory
        Catch
            Return FenvodexDeviceIdentity.GetInstanceStorageDirectory(Nothing)
        End Try
    End Function

    Private ReadOnly _options As FenvodexSyncOptions
    Private ReadOnly _mobileLogOutbox As FenvodexMobileLogOutbox
    Private _mobileLogBindingRequestId As String
    Private _bindingMembersRequestId As String
    Private _activeAccountIdentityPublishedForConnection As Boolean
    Private _socket As ClientWebSocket
    Private _serverReady As Boolean
    Private _ownerClaimStatus As String
    ''' <summary>
    ''' Nullable, so it can hold no value at all as well as True or False.
    ''' </summary>
    Private _ownerEmailStored As Boolean?
    Private _ownerEmailSyncAttemptedForConnection As Boolean
    Private _serverHelloReceivedForConnection As Boolean
    Private _ownerProofRejectedForConnection As Boolean
    Private _ownerProofInvalidationRaisedForConnection As Boolean
    Private _cts As CancellationTokenSource
    Private _connectionId As String
    Private _disposed As Boolean

    Public Event Log As LogEventHandler
    Public Event Connected As ConnectedEventHandler
    Public Event ServerReady As ServerReadyEventHandler
    Public Event Disconnected As DisconnectedEventHandler
    Public Event BindingCodeCreated As BindingCodeCreatedEventHandler
    Public Event BindingCompleted As BindingCompletedEventHandler
    Public Event BindingListReceived As BindingListReceivedEventHandler
    Public Event BindingMembersReceived As BindingMembersReceivedEventHandler
    Public Event BindingRemoved As BindingRemovedEventHandler
    Public Event OwnerAccountVerificationChallenge As OwnerAccountVerificationChallengeEventHandler
    Public Event OwnerAccountVerificationCompleted As OwnerAccountVerificationCompletedEventHandler
    Public Event OwnerAccountVerificationFailed As OwnerAccountVerificationFailedEventHandler
    Public Event OwnerRegistrationCompleted As OwnerRegistrationCompletedEventHandler
    Public Event OwnerRegistrationFailed As OwnerRegistrationFailedEventHandler
    Public Event OwnerProofInvalidated As OwnerProofInvalidatedEventHandler

    Public Property CommandHandler As FenvodexCommandHandler

    Private _activeAccountId As String
    Private _activeAccountName As String
    Private _activeBrokerName As String

    ''' <summary>
    ''' Each state getter locks `_stateLock` so a read cannot interleave with a write made under
    ''' that lock on another thread.
    ''' </summary>
    Public ReadOnly Property ActiveAccountId As String
        Get
            SyncLock _stateLock
                Return _activeAccountId
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property ActiveAccountName As String
        Get
            SyncLock _stateLock
                Return _activeAccountName
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property ActiveBrokerName As String
        Get
            SyncLock _stateLock
                Return _activeBrokerName
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property ApScreenState As String
        Get
            SyncLock _stateLock
                Return _apScreenState
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Takes no lock and reports True only when the socket exists and is Open. A socket that is
    ''' still connecting or is closing reports False.
    ''' </summary>
    Public ReadOnly Property IsConnected As Boolean
        Get
            Return _socket IsNot Nothing AndAlso _socket.State = WebSocketState.Open
        End Get
    End Property

    Public ReadOnly Property IsServerReady As Boolean
        Get
            SyncLock _stateLock
                Return _serverReady
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' The comparison ignores case, so "Verified" also counts. A Nothing or any other status yields
    ''' False.
    ''' </summary>
    Public ReadOnly Property IsOwnerClaimVerified As Boolean
        Get
            SyncLock _stateLock
                Return String.Equals(_ownerClaimStatus, "verified", StringComparison.OrdinalIgnoreCase)
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Validation uses ordinal, case-sensitive matching. "Login", an empty string or Nothing throws
    ''' `ArgumentException`. Because the check runs before the lock is taken, invalid input never
    ''' changes the stored screen state.
    ''' </summary>
    Public Sub UpdateApScreenState(screenState As String)
        If Not String.Equals(screenState, "login", StringComparison.Ordinal _
        ) AndAlso Not String.Equals(screenState, "trading", StringComparison.Ordinal) Then
            Throw New ArgumentException("screenState must be login or trading", "screenState")
        End If
        SyncLock _stateLock
            _apScreenState = screenState
        End SyncLock
    End Sub

End Class
