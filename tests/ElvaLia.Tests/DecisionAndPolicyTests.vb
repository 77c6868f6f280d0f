Imports Xunit

Public Class DecisionAndPolicyTests
    <Fact>
    Public Sub LaunchDecision_FollowsTheOutcome()
        ' A completed flow starts the main program after a 3-second countdown. Failure codes
        ' choose their own action, and the code here is given in lower case.
        Dim completed = UpdateLaunchDecision.ForCompletedFlow()
        Assert.Equal(UpdateExitAction.LaunchMainApplication, completed.Action)
        Assert.Equal(3, completed.AutomaticDelaySeconds)
        Assert.Equal(UpdateExitAction.OpenDownloadWebsite, UpdateLaunchDecision.ForFailure("install_or_rollback_failed", True).Action)
        Assert.Equal(UpdateExitAction.None, UpdateLaunchDecision.ForFailure("PARENT_STILL_RUNNING", True).Action)
        ' A failed manifest check reopens the main program only when the second argument is True,
        ' and otherwise does nothing.
        Assert.Equal(UpdateExitAction.LaunchMainApplication, UpdateLaunchDecision.ForFailure("MANIFEST_CHECK_FAILED", True).Action)
        Assert.Equal(UpdateExitAction.None, UpdateLaunchDecision.ForFailure("MANIFEST_CHECK_FAILED", False).Action)
        ' A restart failure gets no automatic countdown.
        Assert.Equal(0, UpdateLaunchDecision.ForFailure("FENVODEX_RESTART_FAILED", True).AutomaticDelaySeconds)
    End Sub

    <Theory>
    <InlineData("advisory", "4.1.45", "", True, "4.1.45", True)>
    <InlineData("advisory", "4.1.45", "", True, "4.1.44", False)>
    <InlineData("advisory", "4.1.45", "", True, "4.1.40", False)>
    <InlineData("advisory", "4.1.45", "", False, "4.1.40", False)>
    <InlineData("required", "4.1.45", "4.1.46", True, "4.1.45", False)>
    <InlineData("manual", "", "", False, "4.1.40", True)>
    <InlineData("manual", "", "", True, "bad", False)>
    Public Sub VersionPolicy_Checks(policy As String, expected As String, minimum As String, hasUpdate As Boolean, offered As String, accepted As Boolean)
        Using install As New TestInstall()
            Dim args As New List(Of String) From {"--product", "fenvodex", "--channel", "stable", "--current", "4.1.40", "--install-root", install.Root,
                "--parent-pid", "4242", "--installation-id", Guid.NewGuid().ToString(), "--policy", "manual"}
            ' The policy fields are overwritten after parsing, so each row's values reach the
            ' validator directly rather than going through Parse's own checks.
            Dim options = CommandLineOptions.Parse(args)
            options.Policy = policy
            options.ExpectedVersion = expected
            options.MinimumVersion = minimum
            ' Only Ok, HasUpdate and Version are set. The validator is judged on these alone.
            Dim manifest As New UpdateCheckResponse With {.Ok = True, .HasUpdate = hasUpdate, .Version = offered}
            If accepted Then
                UpdatePolicyManifestValidator.Validate(options, manifest)
            Else
                Assert.Throws(Of IO.InvalidDataException)(Sub() UpdatePolicyManifestValidator.Validate(options, manifest))
            End If
        End Using
    End Sub

    <Fact>
    Public Sub UpdateClient_AcceptsOnlyTheOfficialHttpsAddresses()
        Assert.True(UpdateClient.IsAllowedApiResponseUri(New Uri("https://updates.example/api/ap/updates/check?product=fenvodex")))
        ' Plain HTTP and an explicit non-default port are both expected to be refused for API
        ' responses.
        Assert.False(UpdateClient.IsAllowedApiResponseUri(New Uri("http://updates.example/api/ap/updates/check")))
        Assert.False(UpdateClient.IsAllowedApiResponseUri(New Uri("https://updates.example:8443/api/ap/updates/check")))
        Assert.True(UpdateClient.IsAllowedDownloadUri(New Uri("https://updates.example/api/ap/updates/download/a.dll")))
        ' Download addresses on a different host are refused.
        Assert.False(UpdateClient.IsAllowedDownloadUri(New Uri("https://other.example/api/ap/updates/download/a.dll")))
        Dim offsite As New UpdateFileManifest With {.Name = "a.dll", .Size = 10, .Url = "https://other.example/api/ap/updates/download/a.dll"}
        ' The offsite manifest entry must make DownloadFile throw InvalidDataException. Appending
        ' ".x" to a fresh temp name gives a target path that does not exist yet.
        Assert.Throws(Of IO.InvalidDataException)(Sub() Call New UpdateClient().DownloadFile(offsite, IO.Path.GetTempFileName() & ".x", "", Nothing))
    End Sub
End Class
