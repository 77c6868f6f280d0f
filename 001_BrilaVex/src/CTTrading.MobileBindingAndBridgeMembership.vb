' Asks the sync client for the list of bound phones, removes one binding, and applies bridge
' membership and source-name updates to the form. The mobile methods read the `_sync` connection
' and record each removal in `_mobileBindingRemovalTracker` before the request is sent. The bridge
' methods post their work to the UI thread with BeginInvoke. They wait on a TaskCompletionSource
' and act only while `owner` is still the current `_bridgeLoginStop`. A stale owner comes back to
' the caller as an OperationCanceledException.
Imports System.Collections.Concurrent
Imports System.Drawing.Drawing2D
Imports System.Net.Http
Imports System.Threading
Imports System.Xml.Serialization
Imports BrilaVex.FenvodexCtieRunner
Imports LiveCharts
Imports LiveCharts.Wpf
Imports LiveCharts.Defaults
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports QRCoder
Imports MaterialSkin
Imports Telegram.Bot
Imports Telegram.Bot.Types
Imports Telegram.Bot.Types.Enums

Partial Public Class CTTrading
    Inherits Form

    Private Async Function RequestMobileBindingMembersWithBoundaryAsync(showLoading As Boolean) As Task
        Try
            ' The field is read once so the check and the request below use the same client, even
            ' if `_sync` is replaced meanwhile.
            Dim sync = _sync
            If sync Is Nothing OrElse Not sync.IsConnected OrElse Not sync.IsServerReady Then
                SafeMobileBindingUi(Sub(form) form.ShowDisconnected(FenvodexDeviceIdentity.BuildDeviceName(Nothing)))
                Return
            End If

            If showLoading Then
                SafeMobileBindingUi(Sub(form) form.ShowLoading(FenvodexDeviceIdentity.BuildDeviceName(Nothing)))
            End If

            Await sync.RequestBindingMembersAsync(CancellationToken.None)
        Catch
            ' Any exception from the request is shown to the user as a retry-later message rather
            ' than passed to the caller.
            SafeMobileBindingUi(Sub(form) form.ShowRemovalFailure("無法取得手機清單，請稍後再試。"))
        End Try
    End Function

    Private Async Function RemoveMobileBindingAsync(member As FenvodexBindingMember) As Task
        ' The row is marked as in progress before the tracker is checked, so the form shows
        ' activity at once.
        SafeMobileBindingUi(Sub(form) form.SetRemovalInProgress(member.BindingId))

        Dim requestId = FenvodexSyncClient.CreateBindingRemovalRequestId()
        ' The tracker records the request id, binding and label with a deadline of now plus
        ' MobileBindingRemovalTimeoutSeconds; if it refuses, nothing is sent.
        If Not _mobileBindingRemovalTracker.TryBegin(requestId, member.BindingId, member.Label, DateTimeOffset.UtcNow.AddSeconds(MobileBindingRemovalTimeoutSeconds)) Then
            SafeMobileBindingUi(Sub(form) form.ShowRemovalFailure("移除失敗，請稍後再試。"))
            Return
        End If

        Try
            Dim sync = _sync
            If sync Is Nothing OrElse Not sync.IsConnected OrElse Not sync.IsServerReady Then
                ' On this early exit the request id is handed to CompleteMobileBindingSendFailure,
                ' matching the Catch path.
                CompleteMobileBindingSendFailure(requestId)
                SafeMobileBindingUi(Sub(form) form.ShowRemovalFailure("移除失敗，請稍後再試。"))
                Return
            End If

            Await sync.RemoveBindingAsync(member.BindingId, requestId, CancellationToken.None)
            ' If the tracker is no longer busy once the send returns, no timeout is started.
            If _mobileBindingRemovalTracker.IsBusy Then
                StartMobileBindingRemovalTimeout()
            End If
        Catch
            CompleteMobileBindingSendFailure(requestId)
            SafeMobileBindingUi(Sub(form) form.ShowRemovalFailure("移除失敗，請稍後再試。"))
        End Try
    End Function

#Region " Bridge Background Communication "

    Private Async Function ApplyBridgeMembershipAsync(owner As CancellationTokenSource, status As String, token As CancellationToken) As Task
        ' RunContinuationsAsynchronously stops the awaiting code from running inline on the UI
        ' thread when the result is set. The token registration cancels the wait if the posted
        ' callback never runs.
        Dim completion As New TaskCompletionSource(Of Boolean)(TaskCreationOptions.RunContinuationsAsynchronously)
        Using registration = token.Register(Sub() completion.TrySetCanceled())

            ' "assigned" changes no UI state, so it only confirms the token and owner are still
            ' current.
            If status = "assigned" Then
                token.ThrowIfCancellationRequested()
                If Not object.ReferenceEquals(owner, _bridgeLoginStop) Then Throw New OperationCanceledException(token)
                Return
            End If

            ' Without a live window handle BeginInvoke cannot post, so this ends as a
            ' cancellation.
            If IsDisposed OrElse Not IsHandleCreated Then Throw New OperationCanceledException(token)
            BeginInvoke(CType(
                Sub()
                    Try
                        token.ThrowIfCancellationRequested()
                        ' The check is repeated on the UI thread because `_bridgeLoginStop` may
                        ' have changed after the post.
                        If Not object.ReferenceEquals(owner, _bridgeLoginStop) Then Throw New OperationCanceledException(token)

                        ' For "not_started" membership stays true: the receiver is stopped and
                        ' sources reset, but the last log is kept. Any other value sets it false
                        ' and also clears `_bridgeLastLog`.
                        _bridgeHasMembership = status = "assigned" OrElse status = "not_started"
                        If status <> "assigned" Then
                            StopCurrentBridgeReceiver()
                            ResetBridgeSources()
                            If Not _bridgeHasMembership Then
                                _bridgeLastLog = String.Empty
                            End If
                        End If

                        completion.TrySetResult(True)
                    Catch ex As Exception
                        completion.TrySetException(ex)
                    End Try
                End Sub,
                Action
            ))

            ' ConfigureAwait(False) resumes off the UI thread. An exception thrown inside the
            ' callback is rethrown here to the caller.
            Await completion.Task.ConfigureAwait(False)
        End Using
    End Function

    Private Async Function ApplyBridgeSourceNameAsync(owner As CancellationTokenSource, receiver As FenvodexBridgeReceiver, channel As FenvodexBridgeSourceChannel, sourceName As String, token As CancellationToken) As Task
        Dim completion As New TaskCompletionSource(Of Boolean)(TaskCreationOptions.RunContinuationsAsynchronously)
        Using registration = token.Register(Sub() completion.TrySetCanceled())

            If IsDisposed OrElse Not IsHandleCreated Then Throw New OperationCanceledException(token)
            BeginInvoke(CType(
                Sub()
                    Try
                        token.ThrowIfCancellationRequested()
                        ' The update goes through only if this owner and receiver are still
                        ' current and both the receiver and the channel can report status.
                        If Not object.ReferenceEquals(owner, _bridgeLoginStop) OrElse
                           Not object.ReferenceEquals(receiver, _bridgeReceiver) OrElse
                           Not receiver.CanReportStatus OrElse
                           Not channel.CanReportStatus Then

                            Throw New OperationCanceledException(token)
                        End If

                        Dim state = GetBridgeSource(channel.SourceKey)
                        ' The comparison is ordinal, so a repeat of the same name neither writes
                        ' it again nor adds a log line.
                        If Not String.Equals(state.SourceName, sourceName, StringComparison.Ordinal) Then
                            state.SourceName = sourceName
                            WriteBridgeLog($"訊號來源名稱已更新為【{sourceName}】。", False)
                        End If

                        completion.TrySetResult(True)
                    Catch ex As Exception
                        completion.TrySetException(ex)
                    End Try
                End Sub,
                Action
            ))

            Await completion.Task.ConfigureAwait(False)
        End Using
    End Function

#End Region
End Class
