Imports Xunit

Public Class CommandLineTests
    ''' <summary>
    ''' Entries come in flag/value pairs, and the theory below edits them by index: 10 and 11 are
    ''' the installation ID pair, 12 and 13 the policy pair, 14 and 15 the expected version pair, 2
    ''' and 3 the channel pair.
    ''' </summary>
    Private Shared Function FullLine(root As String) As List(Of String)
        Return New List(Of String) From {"--product", "FenvoDex", "--channel", "stable", "--current", "4.1.40", "--install-root", root,
            "--parent-pid", "4242", "--installation-id", "3f2504e0-4f89-11d3-9a0c-0305e82c3301", "--policy", "advisory", "--expected-version", "v4.1.45"}
    End Function

    <Fact>
    Public Sub FullArgumentLine_IsParsed()
        Using install As New TestInstall()
            ' The product value is given in mixed case and the expected version with a leading
            ' "v". The asserts expect the product back in lower case and the version without the
            ' "v".
            Dim options = CommandLineOptions.Parse(FullLine(install.Root))
            Assert.False(options.CompatibilityMode)
            Assert.Equal("fenvodex", options.Product)
            Assert.Equal("4.1.45", options.ExpectedVersion)
            Assert.Equal(4242, options.ParentProcessId)
            Assert.Equal(install.MainExe, options.MainExecutablePath)
        End Using
    End Sub

    <Theory>
    <InlineData("missing")>
    <InlineData("duplicate")>
    <InlineData("unknown")>
    <InlineData("valueless")>
    <InlineData("policy")>
    <InlineData("version")>
    Public Sub ArgumentError_ShowsStartupFailureCode(kind As String)
        Using install As New TestInstall()
            Dim args = FullLine(install.Root)
            Select Case kind
                ' Removes index 12 and 13, the whole policy pair, so a required flag is absent.
                Case "missing" : args.RemoveRange(12, 2)
                ' Adds a second product flag, spelled with a capital letter, on top of the one
                ' already present.
                Case "duplicate" : args.AddRange({"--Product", "fenvodex"})
                Case "unknown" : args.AddRange({"--color", "red"})
                ' Drops the channel value at index 3, so "--channel" is followed directly by
                ' "--current".
                Case "valueless" : args.RemoveAt(3)
                Case "policy" : args(13) = "forced"
                ' Makes the expected version equal to the current version.
                Case "version" : args(15) = "4.1.40"
            End Select
            ' ThrowsAny also accepts subclasses of ArgumentException, so each case may fail with
            ' its own exception type.
            Dim failure = Assert.ThrowsAny(Of ArgumentException)(Function() CommandLineOptions.Parse(args))
            ' Every kind of argument error is expected to resolve to the same startup-failure
            ' code.
            Dim code = UpdateStartupException.ResolveReasonCode(failure)
            Assert.Equal("UPDATER_STARTUP_FAILED", code)
            ' Parsing failed, so the failure screen is built from options made from the install
            ' root alone. Its first button is expected to be the copy action.
            Dim fallback = CommandLineOptions.CreateStartupFailureFallback(install.Root)
            Dim model = UpdaterScreenModels.BuildFailure(fallback, code, UpdateLaunchDecision.ForFailure(code, True))
            Assert.Equal(code, model.ErrorCode)
            Assert.Equal("copy", model.Buttons(0).ActionId)
        End Using
    End Sub

    <Fact>
    Public Sub BareLaunch_WithLegacyRequest_UsesCompatibilityMode()
        Using install As New TestInstall()
            Dim options = install.CompatibilityOptions()
            Assert.True(options.CompatibilityMode)
            Assert.Equal("fenvodex", options.Product)
            Assert.Equal("4.1.40", options.CurrentVersion)
            Assert.Equal(0, options.ParentProcessId)
        End Using
    End Sub

    <Fact>
    Public Sub BareLaunch_WithoutRequestOrWithNewVersion_NeedsInstallationId()
        Using install As New TestInstall()
            ' A status other than the one CompatibilityOptions writes is refused, even at version
            ' 4.1.40.
            install.WriteLegacyStatus("啟動失敗")
            Dim refused = Assert.Throws(Of UpdateStartupException)(Function() CommandLineOptions.Parse(Array.Empty(Of String)(), install.Root, Function(p) "4.1.40"))
            Assert.Equal("INSTALLATION_ID_REQUIRED", refused.ReasonCode)
            ' The accepted status is refused as well when the installed version reads 4.1.42
            ' instead of 4.1.40.
            install.WriteLegacyStatus("執行更新")
            refused = Assert.Throws(Of UpdateStartupException)(Function() CommandLineOptions.Parse(Array.Empty(Of String)(), install.Root, Function(p) "4.1.42"))
            Assert.Equal("INSTALLATION_ID_REQUIRED", refused.ReasonCode)
        End Using
    End Sub

    <Fact>
    Public Sub InstalledVersion_IsEmptyWhenMissingOrUnreadable()
        Using install As New TestInstall()
            ' The main executable only holds the text "old" and has no version data, so an empty
            ' result is expected. A missing file gives the same.
            Assert.Equal("", CommandLineOptions.ReadInstalledVersionOrEmpty(install.MainExe))
            Assert.Equal("", CommandLineOptions.ReadInstalledVersionOrEmpty(IO.Path.Combine(install.Root, "none.exe")))
        End Using
    End Sub
End Class
