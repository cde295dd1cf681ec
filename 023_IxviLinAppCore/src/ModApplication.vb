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

End Module
