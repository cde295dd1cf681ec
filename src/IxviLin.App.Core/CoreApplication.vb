Imports Microsoft.VisualBasic.ApplicationServices
Imports IxviLin.HardwareKey.Utility.Exceptions

''' <summary>
''' The application object behind My.MyApplication: checks the licence at startup and handles a
''' second start, shutdown and unhandled errors.
''' </summary>
Public Class CoreApplication

    Private _canStartup As Boolean = False

    ''' <summary>True once the licence check has passed; the program ends when it stays False.</summary>
    Public ReadOnly Property CanStartup As Boolean
        Get
            Return _canStartup
        End Get
    End Property

    ''' <summary>
    ''' Checks the licence through the key module. On refusal the user is told why, the reason is
    ''' logged, and CanStartup stays False.
    ''' </summary>
    Public Sub HandleApplicationStartup(ByVal sender As Object, ByVal e As StartupEventArgs)
        EventLogger.LogVerbose("CoreApplication.HandleApplicationStartup")
        Dim key As KeyModule = InstanceContainer.KeyModule

        Try
            key.CheckLicense()
        Catch ex As ClockUpdateFailedException
            key.InitError = ex
        End Try
        If key.InitError Is Nothing Then
            key.LockLicense()
            If key.Heartbeat.Handle Is Nothing Then
                key.InitError = New ApplicationException("License is in use. Most likely someone else has acquired it in the meantime.")
            End If
        End If

        If key.InitError IsNot Nothing Then
            EventLogger.LogError("Licence refused: " & key.InitError.Message)
            Messages.ErrorMsg("IxviLin can not start: no valid licence was found." & vbNewLine & vbNewLine & _
                              key.InitError.Message, key.InitError.ToString(), True, "Licence")
            Return
        End If

        EventLogger.LogInfo("Licence: " & key.ClientDescription())
        _canStartup = True
        ' The main window handles the command line (a project or a PCL script) once it shows.
        Dim main As FormMain = TryCast(TryCast(sender, WindowsFormsApplicationBase)?.ApplicationContext.MainForm, FormMain)
        If main IsNot Nothing Then main.StartupCommandLine = e.CommandLine
        ModApplication.CheckForNewVersion(True)
    End Sub

    ''' <summary>
    ''' A second start of the program: its command line goes to the running main window.
    ''' </summary>
    Public Sub HandleApplicationStartupNextInstance(ByVal sender As Object, ByVal e As StartupNextInstanceEventArgs)
        EventLogger.LogVerbose("CoreApplication.HandleApplicationStartupNextInstance")
        e.BringToForeground = True
        Dim main As FormMain = Application.OpenForms.OfType(Of FormMain)().FirstOrDefault()
        If main IsNot Nothing Then
            main.HandleCommandLine(e.CommandLine)
        End If
    End Sub

    Public Sub HandleApplicationShutDown(ByVal sender As Object, ByVal e As EventArgs)
        EventLogger.LogVerbose("CoreApplication.HandleApplicationShutDown")
        ModApplication.CleanUp()
        EventLogger.LogEnd("Application has ended")
    End Sub

    ''' <summary>
    ''' Logs the error, tells the user, releases the key and ends the program with exit code 3.
    ''' </summary>
    Public Sub HandleApplicationUnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Environment.ExitCode = 3
        EventLogger.LogError("Unhandled exception: " & e.Exception.ToString())
        Messages.BugMsg("An unexpected error ended IxviLin: " & e.Exception.Message, e.Exception.ToString(), False)
        Try
            ModApplication.CleanUp()
        Catch ex As CloseFailedException
            EventLogger.LogError(ex.Message & " " & ex.DebugMessage)
        End Try
        EventLogger.LogEnd("Unhandled Exception")
        e.ExitApplication = True
    End Sub

End Class
