Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports IxviLin.App.Core
Imports IxviLin.App.Portal
Imports IxviLin.Common.Core
Imports IxviLin.Common.UserSettings
Imports IxviLin.Common.Utils
Imports IxviLin.HardwareKey.Utility
Imports IxviLin.HardwareKey.Utility.InjectionContainer
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' The start as My.MyApplication runs it, behind the licence: messages go to the log (the status
''' vector says "wait on nothing", as a PCL batch run does), so no dialog waits for a click.
''' </summary>
Public Class StartTests

    Shared Sub New()
        MessagesToLog.Ensure()
    End Sub

    Private Shared Function LogText() As String
        Return String.Concat(Directory.GetFiles(FileSystemUtils.UserApplicationDataFolder, "*.log").
            OrderBy(Function(f) f).Select(Function(f) File.ReadAllText(f)))
    End Function

    <Fact>
    Public Sub Startup_EndsAtTheLicenceCheck_WithTheRefusalLogged()
        Dim logBefore As Integer = LogText().Length
        KeyDeterminator.InjectCodeMeterSettings()
        KeyDeterminator.DetermineKeyModuleInjection()
        Using main As New FormMain()
            Dim app As New CoreApplication()
            app.HandleApplicationStartup(Nothing, New StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New String() {})))

            Assert.False(app.CanStartup)
            Assert.NotNull(InstanceContainer.KeyModule.InitError)
            Assert.Null(InstanceContainer.KeyModule.Heartbeat.Handle)
            Assert.Contains("ErrorMsg: IxviLin can not start: no valid licence was found.", LogText().Substring(logBefore))
        End Using

        ' A second start that reaches a first one still at its licence check leaves that one running.
        Dim portal As Object = Activator.CreateInstance(GetType(FormLicenseSelect).Assembly.GetType("IxviLin.App.Portal.My.MyApplication"), True)
        portal.GetType().GetMethod("MyApplication_StartupNextInstance", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(portal, {portal, New StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({"x.plex"}), True)})
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub LicenceDialog_FindsNoServerThroughTheStandIn_AndClosesWithCancel(ByVal allowLan As Boolean)
        Dim before As Boolean = GlobalSettings.Instance.AllowLAN
        GlobalSettings.Instance.AllowLAN = allowLan
        Dim logBefore As Integer = LogText().Length
        Try
            Using dialog As New FormLicenseSelect()
                ' With LAN allowed the dialog waits for a choice: the user cancels.
                AddHandler dialog.Shown, Sub() dialog.BeginInvoke(New Action(Sub() dialog.CancelButton.PerformClick()))
                Assert.Equal(DialogResult.Cancel, dialog.ShowDialog())
                Dim tree As UltraTree = dialog.Controls.OfType(Of UltraTree)().Single()
                Assert.Equal(0, tree.Nodes.Count)
            End Using
            Assert.Contains("InfoMsg: No CmDongles (hardware keys) found.", LogText().Substring(logBefore))
        Finally
            GlobalSettings.Instance.AllowLAN = before
        End Try
    End Sub

End Class
