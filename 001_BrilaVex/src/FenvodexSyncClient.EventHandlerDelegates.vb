' Declares the delegate types behind the FenvodexSyncClient events: seven hand handlers a raw
' JObject message, three carry no data, two pass one string, and only BindingMembersReceived uses
' the sender and event-args shape.
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class FenvodexSyncClient

    ''' <summary>
    ''' Handlers get the untyped JObject, so they must read and check its fields themselves.
    ''' </summary>
    Public Delegate Sub BindingListReceivedEventHandler(message As JObject)

    ''' <summary>
    ''' Unlike the other handlers here, this uses the sender and event-args shape, so members arrive
    ''' as FenvodexBindingMembersEventArgs, not a raw JObject.
    ''' </summary>
    Public Delegate Sub BindingMembersReceivedEventHandler(sender As Object, e As FenvodexBindingMembersEventArgs)

    Public Delegate Sub BindingRemovedEventHandler(message As JObject)

    Public Delegate Sub ConnectedEventHandler()

    ''' <summary>
    ''' The reason comes as plain text, not as a parsed JObject message.
    ''' </summary>
    Public Delegate Sub DisconnectedEventHandler(reason As String)

    Public Delegate Sub LogEventHandler(message As String)

    Public Delegate Sub OwnerAccountVerificationChallengeEventHandler(message As JObject)

    Public Delegate Sub OwnerAccountVerificationCompletedEventHandler(message As JObject)

    Public Delegate Sub OwnerAccountVerificationFailedEventHandler(message As JObject)

    ''' <summary>
    ''' Takes no arguments, so a handler learns only that the event was raised, with no payload.
    ''' </summary>
    Public Delegate Sub OwnerProofInvalidatedEventHandler()

    Public Delegate Sub OwnerRegistrationCompletedEventHandler(message As JObject)

    Public Delegate Sub OwnerRegistrationFailedEventHandler(message As JObject)

    Public Delegate Sub ServerReadyEventHandler()

End Class
