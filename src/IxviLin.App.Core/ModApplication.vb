''' <summary>
''' Program-wide helpers of the application core.
''' </summary>
Public Module ModApplication

    ''' <summary>
    ''' Releases what the program holds outside itself: the hardware key and the CodeMeter API.
    ''' Safe to call more than once.
    ''' </summary>
    Public Sub CleanUp()
        EventLogger.LogVerbose("ModApplication.CleanUp")
        If InstanceContainer.KeyModule IsNot Nothing Then
            InstanceContainer.KeyModule.WibuKeyClose()
        End If
        Helpers.ApiFactory.DisposeApi()
    End Sub

    ''' <summary>
    ''' Looks for a newer version of the program, only where internet access is allowed, and tells the
    ''' user what it found when the check ends: a newer version, none, or the error it met.
    ''' </summary>
    Public Function CheckForNewVersion(ByVal delayed As Boolean) As VersionCheck.VersionCheck
        If Not GlobalSettings.Instance.InternetAccessAllowed Then Return Nothing
        Dim check As New VersionCheck.VersionCheck(Reflection.Assembly.GetEntryAssembly().GetName().Version, GlobalSettings.Instance.TestMode)
        AddHandler check.FinishedVersionCheck,
            Sub()
                If check.ErrorOccurred Then
                    Messages.WarnMsg(check.Message, check.ErrorInformation)
                Else
                    Messages.InfoMsg(check.Message)
                End If
            End Sub
        If delayed Then check.CheckNewVersionsDelayed() Else check.CheckNewVersions()
        Return check
    End Function

End Module
