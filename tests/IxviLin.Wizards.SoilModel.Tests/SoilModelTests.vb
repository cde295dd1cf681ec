Imports System.Runtime.InteropServices
Imports IxviLin.Common.Core
Imports IxviLin.Common.Utils

''' <summary>
''' The soil model wizard run from the main window on a project file: five nodes 10 m apart, 1.5 m
''' below ground level and 1 m below the water level, a 323.9 x 7.1 pipe, an ident at every node,
''' one gravel layer 5 m thick in one profile at every location, the default settings (NEN 3650
''' 2020). Messages go to the log; the host's dialogs are answered by a timer.
''' </summary>
Public Class SoilModelTests

    ''' <summary>
    ''' Allocates, once for the class, an unmanaged block of 33 four-byte entries and sets each
    ''' entry to 0 before any test runs.
    ''' </summary>
    Shared Sub New()
        StatusVectorContainer.StatusVector = Marshal.AllocHGlobal(33 * 4)
        For i As Integer = 0 To 32
            StatusVectorContainer.WriteStatusVector(i, 0)
        Next
    End Sub

    ''' <param name="diameter">The diameter from node N3 on; N3 has no profile yet where it steps.</param>
    Private Shared Sub NewProject(main As FormMain, Optional diameter As Double = 323.9)
        ' The GUID in "N" format gives every call its own file in the temp folder, so tests never
        ' share a project.
        main.NewProject(IO.Path.Combine(IO.Path.GetTempPath(), "soil-" & Guid.NewGuid().ToString("N") & ".plex"))
        Dim sql As New Text.StringBuilder("UPDATE TableOfTables SET Status = 'D' WHERE ShortName IN ('IDENTS', 'PROFILE', 'NODES', 'ELEMNTS', 'PIPEDIM', 'PIPEMAT', 'GRELEM');")
        For node As Integer = 1 To 5
            ' The x coordinate is (node - 1) * 10000, which puts N1 to N5 at 0, 10000, 20000,
            ' 30000 and 40000. Each node has ground at 0, the pipe at -1500 and water at -1000.
            sql.AppendFormat("INSERT INTO do_NODES VALUES ({0}, {1}, 0, -1500, 0, -1000); INSERT INTO do_PROFILE VALUES ({0}, 0, -1000);", node, (node - 1) * 10000)
            sql.AppendFormat("INSERT INTO do_IDENTS VALUES ({0}, 'N{0}'); INSERT INTO x0_PleInput VALUES ({0}, 'N{0}', {0}, 0, 0, 0, 0, NULL, NULL);", node)
            ' N3's soil point gets NULL instead of 1 only when the diameter differs from 323.9.
            ' NewProject(main, 406.4) therefore leaves N3 without a profile.
            sql.AppendFormat("INSERT INTO x0_SoilPoints VALUES ({0}, {1}, {1}, 1, 1, 1, 1, 1, 1);", node, If(node = 3 AndAlso diameter <> 323.9, "NULL", "1"))
            ' The four elements join the five nodes. Elements 1 and 2 keep 323.9 and elements 3
            ' and 4 take the diameter. InvariantCulture writes 406.4 with a point whatever the
            ' machine's culture.
            If node < 5 Then sql.AppendFormat(Globalization.CultureInfo.InvariantCulture, "INSERT INTO do_ELEMNTS (ELEM, TYPE, LENGTH) VALUES ({0}, 'PIPE', 10000); INSERT INTO do_PIPEDIM VALUES ({0}, {1}, 7.1, NULL); INSERT INTO do_PIPEMAT VALUES ({0}, 'STEEL', 207000); INSERT INTO do_GRELEM VALUES ({0}, 'PIPE');", node, If(node < 3, 323.9, diameter))
        Next
        sql.Append("INSERT INTO x0_Profile VALUES (1, 'P1', '', NULL); INSERT INTO x0_ProfileLayers VALUES (1, 1, 1, 1, 5000);")
        Execute(main, sql.ToString())
        ' Reopening loads into the in-memory tables the rows written straight to the file through
        ' OleDb.
        main.OpenProject(main.Project.FullPath)
    End Sub

    Private Shared Function Column(main As FormMain, table As String, name As String) As Double()
        ' CDbl throws on a DBNull cell, so every row of the column must hold a value.
        Return main.Project.Tables.Tables(table).Rows.Cast(Of DataRow)().Select(Function(r) CDbl(r(name))).ToArray()
    End Function

    ''' <summary>Every tick, the form on top that the condition picks gets the action.</summary>
    Private Shared Function Drive(condition As Func(Of Form, Boolean), action As Action(Of Form)) As Timer
        ' A WinForms timer ticks on the UI thread. It keeps ticking while a modal dialog runs its
        ' own loop, which lets it answer dialogs opened inside RunSoilModel.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                ' The last entry of OpenForms is taken as the form on top.
                Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                ' BeginInvoke posts the action, so the tick returns first. The action repeats on
                ' later ticks for as long as the condition holds.
                If top IsNot Nothing AndAlso condition(top) Then top.BeginInvoke(action, top)
            End Sub
        timer.Start()
        ' Returned for a Using block, whose Dispose stops the ticking.
        Return timer
    End Function

    ''' <summary>How often the logs hold the text.</summary>
    Private Shared Function Logged(text As String) As Integer
        ' Splitting on the text gives one piece more than its occurrences. "a X b X" split on "X"
        ' gives 3 pieces, so 2 occurrences. The count is summed over every .log file.
        Return IO.Directory.GetFiles(FileSystemUtils.UserApplicationDataFolder, "*.log").Sum(Function(f) IO.File.ReadAllText(f).Split({text}, StringSplitOptions.None).Length - 1)
    End Function

    <Fact>
    Public Sub Calculate_WritesTheSoilTables_AndAnotherNenVersionChangesThem()
        Using main As New FormMain()
            NewProject(main)
            Assert.Equal(WizardResult.Success, main.RunSoilModel(True))
            Dim rh = Column(main, "di_RH", "RH1")
            Assert.Equal(5, rh.Length)
            ' With the default settings, KLH1 is 33 * RH1 / 323.9. For example, an RH1 of 1 gives
            ' 0.10188 after rounding to 5 decimals.
            Assert.Equal(rh.Select(Function(v) Math.Round(33 * v / 323.9, 5)), Column(main, "di_KLH", "KLH1").Select(Function(v) Math.Round(v, 5)))
            Assert.Equal("Gravel", main.Project.Tables.Tables("do_SLAYER").Rows(0)("LAYER"))
            Assert.Contains("NEN 3650 version 2020", main.Project.Tables.Tables("do_SSET").Rows.Cast(Of DataRow)().Select(Function(r) r("PROPERTY").ToString() & " " & r("VALUE").ToString()))
            Assert.Equal(10, main.Project.Tables.Tables("do_SLEVELS").Rows.Count)
            ' A successful run leaves KLH at status 'D'. The failed run below leaves it at 'E'.
            Assert.Equal("D", main.Project.Tables.Tables("TableOfTables").Rows.Find("KLH")("Status"))

            ' The changed answer is written to the file and then reloaded by reopening the
            ' project.
            Execute(main, "UPDATE x0_QuestionResults SET answer_id = 9 WHERE question_id = 6")
            main.OpenProject(main.Project.FullPath)
            ' The run now shows a message box, and the timer accepts it with OK.
            Using Drive(Function(f) f.GetType().Name = "MessageBoxForm", Sub(f) f.DialogResult = DialogResult.OK)
                Assert.Equal(WizardResult.Success, main.RunSoilModel(True))
            End Using
            ' KLH1 becomes 0.7 * KLS1. For NB1, the water level is 1000 below ground and 500 above
            ' the pipe axis. 500 - 161.95 = 338.05 to the pipe top, so NB1 = 0.018 + 0.00001019 *
            ' 338.05 ≈ 0.021445.
            Assert.Equal(Column(main, "di_KLS", "KLS1").Select(Function(v) Math.Round(0.7 * v, 5)), Column(main, "di_KLH", "KLH1").Select(Function(v) Math.Round(v, 5)))
            ' Original: dry weight above the water level, submerged weight from there to the pipe top, no extension by the diameter.
            Assert.All(Column(main, "di_SOILNB", "NB1"), Sub(v) Assert.Equal(0.000018 * 1000 + (0.00002 - 0.00000981) * (500 - 323.9 / 2), v, 5))
            Dim file As String = main.Project.FullPath
            ' The file is deleted only after the project is closed.
            main.CloseProject(False)
            IO.File.Delete(file)
        End Using
    End Sub

    <Fact>
    Public Sub Calculated_ThePrintSelectionExportsKLHWithItsRows()
        Using main As New FormMain()
            NewProject(main)
            Assert.Equal(WizardResult.Success, main.RunSoilModel(True))
            ' The workbook goes next to the project file under the same name.
            Dim workbook As String = IO.Path.ChangeExtension(main.Project.FullPath, ".xlsx")
            ' When no KLH node exists, the wizard is cancelled rather than left open, so the test
            ' fails on the assertion instead of waiting.
            Using answer = Drive(Function(f) f.GetType().Name = "MessageBoxForm", Sub(f) f.DialogResult = DialogResult.No),
                  choose = Drive(Function(f) TypeOf f Is IxviLin.Wizards.MultiTable.Core.PRNSELWizardForm,
                                 Sub(f)
                                     Dim klh = Find(Of Infragistics.Win.UltraWinTree.UltraTree)(f, "trList").GetNodeByKey("KLH")
                                     If klh IsNot Nothing Then klh.CheckedState = CheckState.Checked
                                     Click(f, If(klh Is Nothing, "btnCancel", "btnFinish"))
                                 End Sub)
                Assert.Equal({"KLH"}, main.RunPrintSelection(IxviLin.Wizards.MultiTable.Core.PRNSELMode.Export, workbook).Select(Function(t) t.TableName))
            End Using
            Using package As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(workbook))
                Dim sheet = package.Workbook.Worksheets("KLH")
                ' Row 1 is skipped. With 5 rows, Dimension.End.Row is 6, and Range(2, 5) reads
                ' rows 2 to 6 of column 2 in order.
                Assert.Equal(Column(main, "di_KLH", "KLH1"), Enumerable.Range(2, sheet.Dimension.End.Row - 1).Select(Function(r) CDbl(sheet.Cells(r, 2).Value)))
            End Using
            Dim file As String = main.Project.FullPath
            main.CloseProject(False)
            IO.File.Delete(file)
            IO.File.Delete(workbook)
        End Using
    End Sub

    <Fact>
    Public Sub Finish_WithALocationStillNeedingAProfile_StopsWithItsMessage()
        Using main As New FormMain()
            ' A different diameter from N3 on leaves N3 without a profile.
            NewProject(main, 406.4)
            Dim message As String = "This concerns the following idents:" & vbCrLf & "N3"
            ' The logs outlive each run, so the count taken before the run is the baseline for
            ' exactly one more entry.
            Dim logged As Integer = SoilModelTests.Logged(message)
            Dim finished As Boolean = False
            Using Drive(Function(f) f.GetType().Name = "SoilWizard",
                        Sub(f)
                            ' The first tick clicks Finish. The wizard refuses and stays open, so
                            ' later ticks click Cancel.
                            CType(f.Controls.Find(If(finished, "btnCancel", "btnFinish"), True)(0), Button).PerformClick()
                            finished = True
                        End Sub)
                ' A refused Finish followed by Cancel returns Cancelled.
                Assert.Equal(WizardResult.Cancelled, main.RunSoilModel(False))
            End Using
            Assert.Equal(logged + 1, SoilModelTests.Logged(message))
            Assert.Equal("E", main.Project.Tables.Tables("TableOfTables").Rows.Find("KLH")("Status"))
            Dim file As String = main.Project.FullPath
            main.CloseProject(False)
            IO.File.Delete(file)
        End Using
    End Sub

End Class
