''' <summary>
''' Sets TLS 1.2 for outgoing connections, parses the arguments after the executable path and runs
''' the updater form; if anything fails, it runs the form with fallback options, a reason code and
''' the exception.
''' </summary>
Friend Module Program
    <STAThread>
    Public Sub Main()
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Try
            Dim options = CommandLineOptions.Parse(Environment.GetCommandLineArgs().Skip(1))
            Application.Run(New UpdaterForm(options))
        Catch ex As Exception
            Dim fallbackOptions = CommandLineOptions.CreateStartupFailureFallback(AppDomain.CurrentDomain.BaseDirectory)
            Application.Run(New UpdaterForm(fallbackOptions, UpdateStartupException.ResolveReasonCode(ex), ex))
        End Try
    End Sub
End Module
