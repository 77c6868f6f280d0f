Imports System.Windows.Forms

''' <summary>
''' Holds paired refresh and dispose callbacks. Refreshes run in registration order and disposals in
''' reverse order. RequestRefresh merges repeated requests into one refresh queued on the UI thread.
''' </summary>
Friend NotInheritable Class Guna2ScrollLifecycle
    Implements IDisposable

    Private ReadOnly RefreshActions As New List(Of Action)
    Private ReadOnly DisposeActions As New List(Of Action)
    ''' <summary>
    ''' True from the moment a refresh is queued until its delegate starts running; any request made
    ''' in between is dropped.
    ''' </summary>
    Private RefreshPending As Boolean
    Private LifecycleDisposed As Boolean

    ''' <summary>
    ''' Both callbacks are required and are stored at the same index, which pairs each dispose
    ''' action with its refresh action. Registering after Dispose throws.
    ''' </summary>
    Friend Sub Register(refreshAction As Action, disposeAction As Action)
        If LifecycleDisposed Then
            Throw New ObjectDisposedException(NameOf(Guna2ScrollLifecycle))
        End If

        If refreshAction Is Nothing Then
            Throw New ArgumentNullException(NameOf(refreshAction))
        End If

        If disposeAction Is Nothing Then
            Throw New ArgumentNullException(NameOf(disposeAction))
        End If

        RefreshActions.Add(refreshAction)
        DisposeActions.Add(disposeAction)
    End Sub

    ''' <summary>
    ''' Runs every refresh synchronously on the caller's thread. After disposal it does nothing.
    ''' </summary>
    Friend Sub RefreshNow()
        If LifecycleDisposed Then
            Return
        End If

        For Each refreshAction As Action In RefreshActions
            refreshAction()
        Next
    End Sub

    Friend Sub RequestRefresh(owner As Control)
        If LifecycleDisposed OrElse RefreshPending OrElse RefreshActions.Count = 0 Then
            Return
        End If

        ' BeginInvoke needs a live window handle, so an owner without one gets no refresh.
        If owner Is Nothing OrElse owner.IsDisposed OrElse owner.Disposing OrElse Not owner.IsHandleCreated Then
            Return
        End If

        RefreshPending = True

        Try
            owner.BeginInvoke(New MethodInvoker(
                Sub()
                    ' Cleared before the checks, so a later request can queue even if this one
                    ' exits early.
                    RefreshPending = False

                    If LifecycleDisposed OrElse owner.IsDisposed OrElse owner.Disposing Then
                        Return
                    End If

                    RefreshNow()
                End Sub))
        Catch ex As InvalidOperationException
            RefreshPending = False
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If LifecycleDisposed Then
            Return
        End If

        LifecycleDisposed = True
        RefreshPending = False

        ' Runs in reverse registration order. An ObjectDisposedException is ignored so the
        ' remaining actions still run. Any other exception propagates, after LifecycleDisposed has
        ' already been set.
        For index As Integer = DisposeActions.Count - 1 To 0 Step -1
            Try
                DisposeActions(index)()
            Catch ex As ObjectDisposedException
            End Try
        Next

        RefreshActions.Clear()
        DisposeActions.Clear()
    End Sub
End Class
