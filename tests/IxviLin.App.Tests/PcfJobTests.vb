Imports System.IO
Imports IxviLin.App.Core
Imports IxviLin.Utils.PCF.Enums

''' <summary>PCF import, route export and PCF export from the main window, on a project file.</summary>
Public Class PcfJobTests

    ''' <summary>
    ''' The shared constructor runs before any test in this class uses it. Ensure sets up the status
    ''' vector at most once per process, guarded by its flag.
    ''' </summary>
    Shared Sub New()
        MessagesToLog.Ensure()
    End Sub

    ''' <summary>
    ''' The route has a pipe from 0,0,0 to 2000,0,0, a bend to 2500,500,0 with centre 2500,0,0 and
    ''' radius 500, and a pipe up to 2500,3000,0. The lines are separated by vbLf.
    ''' </summary>
    Private Const Pcf As String = "ISOGEN-FILES ISOGEN.FLS" & vbLf & "UNITS-BORE MM" & vbLf & "UNITS-CO-ORDS MM" & vbLf &
        "UNITS-BOLT-DIA MM" & vbLf & "UNITS-BOLT-LENGTH MM" & vbLf & "UNITS-WEIGHT KGS" & vbLf &
        "PIPELINE-REFERENCE B-200" & vbLf & "    START-CO-ORDS 0 0 0" & vbLf & "PIPE" & vbLf & "    END-POINT 0 0 0 200" & vbLf & "    END-POINT 2000 0 0 200" & vbLf &
        "BEND" & vbLf & "    END-POINT 2000 0 0 200" & vbLf & "    END-POINT 2500 500 0 200" & vbLf & "    CENTRE-POINT 2500 0 0 200" & vbLf & "    SKEY BEBW" & vbLf & "    BEND-RADIUS 500" & vbLf &
        "PIPE" & vbLf & "    END-POINT 2500 500 0 200" & vbLf & "    END-POINT 2500 3000 0 200" & vbLf

    Private Shared Function Temp(ByVal extension As String) As String
        Return Path.Combine(Path.GetTempPath(), "ixvilin-" & Guid.NewGuid().ToString("N") & extension)
    End Function

    ''' <summary>
    ''' All cells are joined by spaces and all rows by semicolons, so a whole table can be compared
    ''' as one string.
    ''' </summary>
    Private Shared Function Rows(ByVal main As FormMain, ByVal table As String) As String
        Return String.Join(";", main.Project.Tables.Tables(table).Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)))
    End Function

    <Fact>
    Public Sub PcfFile_ImportedSavedAndExported_ImportsBackToTheSameRoute()
        Dim pcfFile As String = Temp(".pcf")
        File.WriteAllText(pcfFile, Pcf)
        Using main As New FormMain()
            main.NewProject(Temp(".plex"))
            Assert.Equal(Wizards.Core2.WizardResult.Success, main.ImportPcf({pcfFile}))
            main.SaveProject()
            ' Reopening the saved path makes the checks below read the file on disk rather than
            ' the tables already in memory.
            main.OpenProject(main.Project.FullPath)
            Dim polygon As String = Rows(main, "di_POLYDIF")
            ' After the name, 2500 0 0 matches the bend's CENTRE-POINT and 500 matches its
            ' BEND-RADIUS.
            Assert.StartsWith("Bend^1 2500 0 0 500", polygon)
            Assert.Equal("D", main.Project.Tables.Tables("TableOfTables").Rows.Find("POLYDIF")("Status"))

            Dim csv As String = Temp(".csv")
            Assert.Equal(Results.Success, main.ExportPcfRoute(pcfFile, csv))
            ' The value 2500,500,0 is the bend's second END-POINT.
            Assert.Contains("2500,500,0", File.ReadAllText(csv))

            Dim exported As String = Temp(".pcf")
            Assert.Equal(Results.Success, main.ExportPcf(exported))
            main.NewProject(Temp(".plex"))
            Assert.Equal(Wizards.Core2.WizardResult.Success, main.ImportPcf({exported}))
            ' The exported PCF is imported into a fresh project, and it must give a di_POLYDIF
            ' string identical to the one from the first import.
            Assert.Equal(polygon, Rows(main, "di_POLYDIF"))

            ' Once L_UNIT is "m", the same 2500 and 500 coordinates are exported 1000 times
            ' larger, as 2500000 and 500000, written after a tab.
            main.Project.Tables.Tables("Info").Rows(0)("L_UNIT") = "m"
            Assert.Equal(Results.Success, main.ExportPcf(exported))
            Assert.Contains("END-POINT" & vbTab & "2500000 500000 0", File.ReadAllText(exported))
            main.CloseProject(False)
        End Using
    End Sub

    <Fact>
    Public Sub PcfExport_OfAProjectWithoutARoute_ReportsAndReturns()
        Dim exported As String = Temp(".pcf")
        Using main As New FormMain()
            main.NewProject(Temp(".plex"))
            ' A project with no import has no route, so the export returns Results.None and writes
            ' no file.
            Assert.Equal(Results.None, main.ExportPcf(exported))
            Assert.False(File.Exists(exported))
            main.CloseProject(False)
        End Using
    End Sub

End Class
