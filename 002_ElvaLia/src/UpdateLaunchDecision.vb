' Decides what the updater offers when it finishes: launch the main application, open the download
' website, or nothing. Each choice comes with a button caption and an automatic delay. The private
' constructor leaves the two factories as the only source of instances, and their values never
' change afterwards.
Option Strict On
Option Explicit On
Option Infer Off

''' <summary>
'''   Declarative exit behavior selected after installation succeeds or fails.
''' </summary>
Public NotInheritable Class UpdateLaunchDecision
    Private Sub New(action As UpdateExitAction,
                    automaticDelaySeconds As Integer,
                    primaryButtonText As String)
        Me.Action = action
        Me.AutomaticDelaySeconds = automaticDelaySeconds
        Me.PrimaryButtonText = primaryButtonText
    End Sub

    Public ReadOnly Property Action As UpdateExitAction
    Public ReadOnly Property AutomaticDelaySeconds As Integer
    Public ReadOnly Property PrimaryButtonText As String

    ''' <summary>
    ''' Only a completed flow opens FenvoDex automatically, after a 3-second delay.
    ''' </summary>
    Public Shared Function ForCompletedFlow() As UpdateLaunchDecision
        Return New UpdateLaunchDecision(
            UpdateExitAction.LaunchMainApplication,
            AutomaticDelaySeconds:=3,
            PrimaryButtonText:="立即開啟")
    End Function

    ''' <summary>
    ''' The reason is normalized, then checked in order. A broken install or rollback, or a failed
    ''' website open, always leads to the website, even if the executable exists. Otherwise the
    ''' application is offered only when its executable is available and the parent is neither still
    ''' running nor slow to exit. For example, DOWNLOAD_OR_INTEGRITY_FAILED with the executable
    ''' present gives LaunchMainApplication, while PARENT_STILL_RUNNING gives None with a close
    ''' button.
    ''' </summary>
    Public Shared Function ForFailure(reasonCode As String,
                                      mainExecutableAvailable As Boolean
                                     ) As UpdateLaunchDecision
        Dim normalized As String = UpdateFailureMessages.Normalize(reasonCode)
        If normalized = "INSTALL_OR_ROLLBACK_FAILED" OrElse
           normalized = "WEBSITE_OPEN_FAILED" Then
            Return New UpdateLaunchDecision(
                UpdateExitAction.OpenDownloadWebsite,
                AutomaticDelaySeconds:=0,
                PrimaryButtonText:="前往官網下載")
        End If

        If (normalized <> "PARENT_EXIT_TIMEOUT" AndAlso
            normalized <> "PARENT_STILL_RUNNING") AndAlso
           mainExecutableAvailable Then
            Return New UpdateLaunchDecision(
                UpdateExitAction.LaunchMainApplication,
                AutomaticDelaySeconds:=0,
                PrimaryButtonText:="開啟 FenvoDex")
        End If

        Return New UpdateLaunchDecision(
            UpdateExitAction.None,
            AutomaticDelaySeconds:=0,
            PrimaryButtonText:="關閉")
    End Function

End Class
