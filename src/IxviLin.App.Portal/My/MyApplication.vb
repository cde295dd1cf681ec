Imports System.ComponentModel
Imports Microsoft.VisualBasic.ApplicationServices
Imports IxviLin.App.Core
Imports IxviLin.Common.Core
Imports IxviLin.Common.Core.Enums
Imports IxviLin.Common.UI
Imports IxviLin.Common.UserSettings
Imports IxviLin.Common.Utils
Imports IxviLin.HardwareKey.Entities
Imports IxviLin.HardwareKey.Utility
Imports IxviLin.HardwareKey.Utility.Exceptions
Imports IxviLin.Utils.PCL

Namespace My
Partial Friend Class MyApplication

#Region "Private fields"

    ''' <summary>
    ''' Will be referring to the onstantly updated instance of 
    ''' FormMain that will be opened readily on PLE startup.
    ''' </summary>
    Private WithEvents _frmMain As FormMain = Nothing

    ''' <summary>
    ''' The CoreApplication classes that is alive in the background
    ''' </summary>
    Private _app As CoreApplication = Nothing

    ''' <summary>
    ''' Indicates if shutdown event has already been handled.
    ''' </summary>
    Private _shutdownHandled As Boolean = False

    Private ReadOnly _lockObject As New Object()

#End Region

#Region "Event handlers"

#Region "Start-up/-down/-up routines"

    ''' <summary>
    ''' Order matters: logging first, then settings, CodeMeter settings, key module and licence
    ''' choice, and only then the main application. Setting e.Cancel ends the program before any
    ''' main form is shown.
    ''' </summary>
    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As StartupEventArgs) Handles Me.Startup

        ' must set up logging before doing much else
        EventLoggerCheck()
        ' then do the other checks
        UserSettingsUpgradeCheck()

        ' Retrieve CodeMeter Settings from the (encrypted) file and 
        ' store it in My.Application
        Try
            InjectionContainer.KeyDeterminator.InjectCodeMeterSettings()
        Catch ex As Exception
            ' Startup stops here before a key module is chosen or a main form is created, so _app
            ' stays Nothing.
            e.Cancel = True
            Return
        End Try

        ' Set the type of available key module and inject the
        ' correct key module through the KeyModuleFactory
        InjectionContainer.KeyDeterminator.DetermineKeyModuleInjection()

        ' Check for multiple licenses
        If InstanceContainer.CodeMeterSettings.Type = LicenseType.Network AndAlso
           New FormLicenseSelect().ShowDialog() <> DialogResult.OK Then
            e.Cancel = True
        End If

        ' ApplicationStartup runs only if nothing earlier cancelled, so a declined licence dialog
        ' never creates the core application.
        If (e.Cancel = False) AndAlso (Not ApplicationStartup(sender, e)) Then
            e.Cancel = True
        End If
    End Sub


    ''' <summary>
    ''' Checks the event logging based on latest user settings.  The user may not
    ''' have direct control of this but it's here in case changes are made in the
    ''' future.
    ''' </summary>
    ''' <remarks>
    ''' Can be called anytime and re-initialises the logging just in case the user
    ''' has changed something in the settings file.
    ''' </remarks>
    Private Sub EventLoggerCheck()
        Try
            EventLogger.LogStart()
        Catch ex As Exception
            Messages.ErrorMsg("Failed to write to a log file, can not continue.", ex.Message)
            ' Logging is a hard precondition, so the process ends with exit code 1.
            Environment.Exit(1)
        End Try
    End Sub

    Private Sub UserSettingsUpgradeCheck()
        EventLogger.LogVerbose("UserSettingsUpgradeCheck")

        Try
            If GlobalSettings.Instance.FirstRun Then
                GlobalSettings.LoadDefault()
                GlobalSettings.Instance.FirstRun = False
                GlobalSettings.Instance.Save()
            End If

            If GlobalSettings.Instance.UpgradeRequired Then
                GlobalSettings.Instance.Upgrade()
                GlobalSettings.Instance.UpgradeRequired = False
                GlobalSettings.Instance.Save()
            End If
        Catch ex As Exception
            ' A settings failure is not fatal and startup goes on.
            Messages.ErrorMsg("Failed to update user settings. Default user settings will be used.", ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs from the Shutdown event and, with a network licence, also from MainForm.Closed.
    ''' </summary>
    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shutdown
        EventLogger.LogVerbose("MyApplication_Shutdown")
        ' GlobalSettings are saved here on every exit, even when startup was cancelled, because
        ' SaveMySettingsOnExit is False.
        GlobalSettings.Instance.Save()

        ' _app is Nothing when startup was cancelled, so no key is closed and no core shutdown
        ' runs.
        If _app IsNot Nothing Then
            SyncLock _lockObject
                ' Because the handler can run twice, this flag under the lock closes the key and
                ' shuts down the core only once.
                If Not _shutdownHandled Then
                    _shutdownHandled = True

                    Try
                        ' render codemeter hardwarekey useless if application is destroyed
                        InstanceContainer.KeyModule.WibuKeyClose()
                    Catch ex As CloseFailedException
                        Messages.BugMsg(ex.Message, ex.DebugMessage, True)
                    Catch ex As NullReferenceException
                    End Try

                    My.Application.DoEvents()

                    _app.HandleApplicationShutDown(sender, e) ' shut down application object
                End If
            End SyncLock
        End If
    End Sub

    Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
        EventLogger.LogVerbose("MyApplication_StartupNextInstance")
        ' IsSingleInstance is True, so a second launch lands here in the running instance.
        If _app IsNot Nothing Then
            _app.HandleApplicationStartupNextInstance(sender, e)
        End If
    End Sub

    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs) Handles Me.UnhandledException
        ' _app is Nothing, so the failure came before the core application existed. Each cleanup
        ' step has its own Try so that one failure does not skip the rest.
        If _app Is Nothing Then
            Environment.ExitCode = 3

            Try
                EventLogger.LogVerbose("MyApplication_UnhandledException")
            Catch
            End Try
            Try
                ModApplication.CleanUp()
            Catch
            End Try
            Try
                MessageBox.Show(e.Exception.ToString, "IxviLin unhandled pre-initialisation program error", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch
            End Try
            Try
                EventLogger.LogEnd("Unhandled Exception")
            Catch
            End Try

            e.ExitApplication = True
        Else
            _app.HandleApplicationUnhandledException(sender, e)
        End If
    End Sub

#End Region

#End Region

#Region "private methods"

    Private Function ApplicationStartup(ByVal sender As Object, ByVal e As StartupEventArgs) As Boolean
        ' Handles app start
        EventLogger.LogVerbose("My.ApplicationStartup")

        ' Both codes must be nonzero after a network licence choice; either one at zero stops
        ' startup.
        If (InstanceContainer.CodeMeterSettings.Type = LicenseType.Network AndAlso
             (InstanceContainer.CodeMeterSettings.FirmCode = 0 Or InstanceContainer.CodeMeterSettings.ProductCode = 0)) Then
            Messages.BugMsg("Error selecting license, can't continue.", "NetworkKey data is not complete", True)
            e.Cancel = True
            Return False
        End If

        _frmMain = New FormMain
        ' Replaces the FormDummy set in OnCreateMainForm. With AfterMainFormCloses, closing
        ' FormMain ends the application.
        MainForm = _frmMain

        If InstanceContainer.CodeMeterSettings.Type = LicenseType.Network Then
            ' The network licence is released as soon as the main form closes.
            AddHandler MainForm.Closed, AddressOf MyApplication_Shutdown
        End If

        _app = New CoreApplication() ' start application object
        _app.HandleApplicationStartup(sender, e) ' process application

        If Not _app.CanStartup Then
            ' user has chosen not to continue
            EventLogger.LogError("My.ApplicationStartup (failure)")
            ' Environment.Exit ends the process at once, without the Shutdown event.
            Environment.Exit(1)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Handles PCL launch event.  Sets the necessary IsExecutingPcl
    ''' flag to true and then shows the PCL control form modally.
    ''' </summary>
    Private Sub HandlePCLEvent(ByVal pclFile As String, ByVal pleDbs As String, ByVal secDbs As String, ByVal verDbs As String) Handles _frmMain.RunPCL

        EventLogger.LogInfo("My.HandlePCLEvent")

        GlobalSettings.Instance.IsExecutingPcl = True

        Dim frmPCL As New PclControlForm
        frmPCL.PCLFile = pclFile
        frmPCL.PleDbs = pleDbs
        frmPCL.SecDbs = secDbs
        frmPCL.VerDbs = verDbs
        frmPCL.StartPosition = FormStartPosition.Manual
        ' Puts the PCL form at the bottom-right corner of the main form. For example, X=100,
        ' Width=800 and a PCL width of 300 give x=600.
        Dim x As Integer = _frmMain.Location.X + _frmMain.Width - frmPCL.Width
        Dim y As Integer = _frmMain.Location.Y + _frmMain.Height - frmPCL.Height
        frmPCL.Location = New Point(x, y)
        frmPCL.ShowDialog(CType(_frmMain, IWin32Window))
        frmPCL.Dispose()

        ' The flag is set only while the modal dialog is open.
        GlobalSettings.Instance.IsExecutingPcl = False
    End Sub

    ''' <summary>
    ''' Handles PCL launch event from Batch.  Sets the necessary IsExecutingBatch 
    ''' flag to true and then shows the PCL control form modally.
    ''' </summary>
    Private Sub HandleBatchEvent(ByVal pleDbs As String) Handles _frmMain.RunBatch

        EventLogger.LogInfo("My.HandleBatchEvent")

        GlobalSettings.Instance.IsExecutingBatch = True
        My.Application.DoEvents()
        ' FormBusy calls BatchProcess with the same database path.
        Dim frmBatch As New CommonUC.FormBusy("Batch processing '" & pleDbs & "'", True, _
                                       Function(pleDbss As String) BatchProcess(pleDbss), pleDbs)
        AddHandler frmBatch.CancelOperation, AddressOf CancelBatch
        frmBatch.ShowDialog()
        frmBatch.Close()
        frmBatch.Dispose()

        GlobalSettings.Instance.IsExecutingBatch = False
    End Sub

    ''' <summary>
    ''' Calls PCL dll's to process a batch of indices.
    ''' </summary>
    Friend Function BatchProcess(ByRef pleDbs As String) As Boolean

        EventLogger.LogVerbose("My.BatchProcess")
        Try
            ModPCLCalls.PCL_ExtendCDM(True)
            ModPCLCalls.PCL_WaitOn(WaitState.Nothing)
            ModPCLCalls.PCL_OpenProject(pleDbs)
            ModPCLCalls.PCL_SetBack(1)
            ModPCLCalls.PCL_Process(6)
            ModPCLCalls.PCL_SaveProject()
            ModPCLCalls.PCL_DoEvents() ' a Cancel pressed (FormBusy) during the run is handled here
            Return True
        Catch
            ' Any failure in the sequence is reported only as False.
            Return False
        Finally
            ' The PCL session is exited on both success and failure.
            ModPCLCalls.PCL_ExitPle()
        End Try

    End Function

    ''' <summary>
    ''' Event handler for FormBusy's _btnCancel click.
    ''' </summary>
    Private Shared Sub CancelBatch()
        EventLogger.LogVerbose("My.CancelBatch")

        ' Sets the error level before exiting PCL.
        ModPCLCalls.PCL_SetErrorLevel(9)
        ModPCLCalls.PCL_ExitPle()
    End Sub

#End Region

End Class
End Namespace
