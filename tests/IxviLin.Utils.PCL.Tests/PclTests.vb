Imports IxviLin.App.Core
Imports IxviLin.Common.UI

''' <summary>
''' PCL scripts run as the command line's batch form runs them (PclControlForm with a script and a
''' project) or from the main window's menu, on a project open in the main window, behind the licence.
''' </summary>
Public Class PclTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own folder, main window
    ''' and fresh project.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "pcl_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _main As New FormMain()
    Private ReadOnly _project As String
    ''' <summary>
    ''' Set by Run to the batch form's message text, so tests can check what the script's messages
    ''' said.
    ''' </summary>
    Private _messages As String

    Public Sub New()
        Directory.CreateDirectory(_dir)
        _project = Path.Combine(_dir, "test.plex")
        _main.Show()
        _main.NewProject(_project)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes without saving, disposes the window, then removes the folder with every script,
        ' log and workbook in it.
        _main.CloseProject(False)
        _main.Dispose()
        Directory.Delete(_dir, True)
    End Sub

    Private Function Script(name As String, ParamArray lines As String()) As String
        Dim pcl As String = Path.Combine(_dir, name)
        File.WriteAllLines(pcl, lines)
        Return pcl
    End Function

    ''' <summary>Writes the script and runs it in batch mode with the project; returns its path.</summary>
    Private Function Run(ParamArray lines As String()) As String
        Dim pcl As String = Script("script.pcl", lines)
        ' The tests rely on the script having run by the time Show returns. The message text is
        ' read then, before the form is disposed.
        Using form As New PclControlForm With {.PCLFile = pcl, .PleDbs = _project}
            form.Show()
            _messages = form.Controls.Find("textPclMessage", True).Single().Text
        End Using
        Return pcl
    End Function

    <Fact>
    Public Sub Script_WithLoopsTablesAndPrint_RunsOnTheProject_AndLeavesLogAndTable()
        ' The loop runs n up to 4 with total = 2 + 4 + 6 + 8 = 20, so the if branch prints "total
        ' 20", then "4", then 7 * 3 = 21. wait and message write nothing to the log, and close
        ' leaves the main window without a project.
        Dim pcl As String = Run("n = 0", "total = 0", "while n < 4", "  n = n + 1", "  total = total + n * 2", "endwhile",
                                "if total > 10 then", "  print 'total ' total", "else", "  print 'small'", "endif",
                                "print n", "wait -1", "message 'ran ' n", "addtablerow [Functions] row",
                                "[Functions(Code,row)] = 7", "[Functions(LongName,row)] = 'seven'",
                                "x = [Functions(Code,row)] * 3", "print 'code ' x", "save", "close")

        Assert.Equal({"total 20", "4", "code 21"}, File.ReadAllLines(pcl & ".log"))
        Assert.Contains("ran 4", _messages)
        Assert.Null(_main.Project)
        ' Reopening from disk shows that save wrote the script's row.
        Assert.Equal("seven", Project.Open(_project).Tables.Tables("Functions").Rows.Find(7)("LongName"))
    End Sub

    <Fact>
    Public Sub CopyInputSecondary_CopiesTheSecondarysInputTables_AndXLImportTablesCompilesForOne()
        Dim secondary As Project = Project.Create(Path.Combine(_dir, "secondary.plex"))
        secondary.Tables.Tables("di_DIAM").Rows.Add("P1", 323.9)
        secondary.Tables.Tables("do_NODES").Rows.Add(1, 0, 0, 0, 0, 0)
        secondary.Save()

        ' copyinputsecondary copies the secondary's di_ table row but not its do_NODES row. A
        ' missing .err file shows xlimporttables with one table compiled.
        Dim pcl As String = Run("opensecondary '" & secondary.FullPath & "'", "copyinputsecondary", "xlimporttables [di_ORIGIN]", "save", "close")

        Assert.False(File.Exists(pcl & ".err"))
        Dim copy As DataSet = Project.Open(_project).Tables
        Assert.Equal(323.9, copy.Tables("di_DIAM").Rows.Find("P1")("DOUT"))
        Assert.Equal(0, copy.Tables("do_NODES").Rows.Count)
    End Sub

    <Fact>
    Public Sub Script_WithAnError_WritesErr_AndDoesNotRun()
        ' Neither run writes a log, even though the first statement is valid. The whole script is
        ' checked before any statement runs.
        Assert.False(File.Exists(Run("print 'b'", "print [di_DIAM(NOSUCH)] 'a'") & ".log"))
        Assert.False(File.Exists(Run("print 'b'", "deltablerow [nosuch] 1") & ".log"))
        Dim pcl As String = Run("x = 1", "print x", "y =", "x 2", "getplevar 5 length", "print x")

        ' The .err file gives the line number, then the offending text on the next line. It
        ' reports the script error without a "System Error" entry.
        Assert.Contains("line 3: " & vbCrLf & "y =", File.ReadAllText(pcl & ".err"))
        Assert.Contains("Missing = sign", File.ReadAllText(pcl & ".err"))
        Assert.DoesNotContain("System Error", File.ReadAllText(pcl & ".err"))
        Assert.False(File.Exists(pcl & ".log"))
    End Sub

    <Fact>
    Public Sub OpenAndSaveAs_APathInAPclVariable_AreUsed_AndNoPathIsAnError()
        Dim other As String = Project.Create(Path.Combine(_dir, "other.plex")).FullPath
        ' open and saveas take the path from a PCL variable. Without a path, each writes its own
        ' message to .err.
        Run("other = '" & other & "'", "open other")
        Assert.Equal(other, _main.Project.FullPath)
        Run("copy = '" & Path.Combine(_dir, "copy.plex") & "'", "saveas copy")
        Assert.Equal(Path.Combine(_dir, "copy.plex"), _main.Project.FullPath)

        Assert.Contains("requires a PathFile name", File.ReadAllText(Run("open") & ".err"))
        Assert.Contains("requires a Path\File name", File.ReadAllText(Run("saveas") & ".err"))
    End Sub

    <Fact>
    Public Sub PleVariable_WithAt_ReadsTheProjectsUnit()
        ' A new project is in mm, and @L_UNIT reads that unit.
        Assert.Equal({"mm"}, File.ReadAllLines(Run("print @L_UNIT") & ".log"))
    End Sub

    <Fact>
    Public Sub Script_DeletingASavedRow_ThenExportingTheTableAndReadingAPleVariable_RunsToItsEnd()
        _main.Project.Tables.Tables("di_DIAM").Rows.Add("P3", 3.0)
        _main.Project.Tables.Tables("di_DIAM").Rows.Add("P4", 4.0)
        ' Saving first means the script deletes a row that exists in the file.
        _main.SaveProject()
        Dim book As String = Path.Combine(_dir, "book.xlsx")
        ' Paths are written with backslashes before being embedded in the script.
        Dim pcl As String = Run("deltablerow [di_DIAM] 1", "xlopenworkbook '" & book.Replace("/", "\") & "'", "xlexportrow [di_DIAM] 'rows'",
                                "xlexportcolumn [di_DIAM(IDENT)] 'names' 1", "xlcloseworkbook",
                                "opensecondary '" & _project.Replace("/", "\") & "'", "copyallsecondary", "getplevar unit length", "print unit")

        ' No .EXCEPTION file and a full log show the script ran past the delete, the export and
        ' the secondary copy to its last print.
        Assert.False(File.Exists(pcl & ".EXCEPTION"))
        Assert.Equal({"mm"}, File.ReadAllLines(pcl & ".log"))
        Dim names As Object = Nothing, rows As Object = Nothing
        IxviLin.Utils.Excel.PCL_OpenExcel(book)
        IxviLin.Utils.Excel.PCL_ImportValue(names, "names", 1, 2)
        IxviLin.Utils.Excel.PCL_ImportValue(rows, "rows", 3, 3)
        IxviLin.Utils.Excel.PCL_CloseExcel(Nothing)
        ' After the delete only P4 remains where the names are read back, and the rows sheet is
        ' empty at the cell read.
        Assert.Equal({"P4", Nothing}, {names, rows})
    End Sub

    <Fact>
    Public Sub WaitOnNothing_MakesMessagesSilent()
        Run("waiton errors")
        ' waiton errors alone leaves silent mode off. A following waiton nothing turns it on, and
        ' it is still on after the run.
        Assert.False(Messages.IsSilentMode)
        Run("waiton errors", "waiton nothing")
        Assert.True(Messages.IsSilentMode)
    End Sub

    ''' <summary>My.MyApplication, which handles the main window's RunPCL (PclControlForm) and RunBatch (FormBusy running BatchProcess).</summary>
    Private Function App() As Object
        ' Creates the portal's application object through its non-public constructor and points
        ' its private main-window property at this test's window. The menu test keeps only this
        ' side effect.
        Dim handler As Object = Activator.CreateInstance(Reflection.Assembly.Load("IxviLin.App.Portal").GetType("IxviLin.App.Portal.My.MyApplication"), True)
        handler.GetType().GetProperty("_frmMain", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(handler, _main)
        Return handler
    End Function

    ''' <summary>Works the dialogs a timer sees on top, each step once the top form has the step's title.</summary>
    Private Shared Sub Drive(ParamArray steps As Tuple(Of String, Action(Of Form))())
        ' Counts completed steps. The Tick closure captures it, so it advances across ticks.
        Dim i As Integer = 0
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim top As Form = Application.OpenForms.Cast(Of Form)().Last()
                ' Once every step has run, the timer stops.
                If i >= steps.Length Then timer.Stop() : Return
                ' A tick that finds a different top form does nothing, so a step waits until its
                ' dialog appears.
                If top.Text <> steps(i).Item1 Then Return
                i += 1
                top.BeginInvoke(steps(i - 1).Item2, top) ' after this tick, so that a dialog it opens still sees ticks
            End Sub
        timer.Start()
    End Sub

    Private Shared Function Panel(action As Action(Of Form)) As Tuple(Of String, Action(Of Form))
        Return Tuple.Create("PCL control panel", action)
    End Function

    ''' <summary>The file dialog's step: the user types the file's folder and presses Open, then its name and Open.</summary>
    Private Shared Function Choose(file As String) As Tuple(Of String, Action(Of Form))
        Return Tuple.Create(Of String, Action(Of Form))("Open",
            Sub(f)
                For Each typed As String In {Path.GetDirectoryName(file), file}
                    ' The first editable combo box is the one that takes the typed file name.
                    f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = typed
                    f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Open").PerformClick()
                Next
            End Sub)
    End Function

    Private Shared Sub Click(form As Form, name As String)
        ' Find searches nested controls. Single throws unless exactly one control has the name.
        CType(form.Controls.Find(name, True).Single(), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub RunPclFile_FromTheMenu_AScriptWithAnErrorLeavesTheProjectOpen_AndAGoodOneRunsOnIt()
        App()
        Dim errors As String = Nothing
        ' Selects bad.pcl and reads its errors, then selects good.pcl, processes it and closes the
        ' panel, each step waiting for its window.
        Drive(Panel(Sub(f) Click(f, "SelectPCL")), Choose(Script("bad.pcl", "x 2")),
              Panel(Sub(f)
                        errors = f.Controls.Find("textPclMessage", True).Single().Text
                        Click(f, "SelectPCL")
                    End Sub),
              Choose(Script("good.pcl", "addtablerow [Functions] row", "[Functions(Code,row)] = 5")),
              Panel(Sub(f) Click(f, "ProcessPCL")), Panel(Sub(f) f.Close()))

        ' The panel and file dialogs are worked by the Drive timer while this click runs, so
        ' errors is set when it returns.
        CType(_main.MainMenuStrip.Items("MenuTools"), ToolStripMenuItem).DropDownItems("MenuToolsRunPcl").PerformClick()

        Assert.Contains("Missing = sign", errors)
        Application.DoEvents()
        Assert.True(_main.Visible)
        Assert.Equal(_project, _main.Project.FullPath)
        Assert.NotNull(_main.Project.Tables.Tables("Functions").Rows.Find(5))
    End Sub

    <Fact>
    Public Sub BatchProcess_CancelPressedWhileItWorks_RaisesTheCancel()
        ' Me.App is needed because the local variable app hides the function's name.
        Dim app As Object = Me.App()
        Dim batch As Reflection.MethodInfo = app.GetType().GetMethod("BatchProcess", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim painted, paintedFirst, cancelled, cancelledInRun As Boolean
        Dim busy As CommonUC.FormBusy = Nothing
        busy = New CommonUC.FormBusy("Batch processing", True,
            Function(pleDbs)
                ' Records whether the Cancel button had painted before the work began.
                paintedFirst = painted
                ' Queues the Cancel click on the form's thread. The sleep gives it time to be
                ' handled, so the cancel arrives while the batch is running.
                busy.BeginInvoke(New MethodInvoker(AddressOf busy.Controls.OfType(Of Button)().Single().PerformClick)) ' the user presses Cancel
                Threading.Thread.Sleep(300) ' while something slow of the test's own works, then the batch
                Dim result As Boolean = CBool(batch.Invoke(app, {pleDbs}))
                ' True only if CancelOperation was raised before the batch returned.
                cancelledInRun = cancelled
                Return result
            End Function, _project)
        ' Both handlers are attached before ShowDialog, so they see the first paint and the
        ' cancel.
        AddHandler busy.Controls.OfType(Of Button)().Single().Paint, Sub() painted = True
        AddHandler busy.CancelOperation, Sub() cancelled = True
        Using busy
            busy.ShowDialog()
        End Using

        Assert.True(paintedFirst, "Cancel drawn before the work")
        Assert.True(cancelledInRun, "Cancel handled during the work")
    End Sub

    <Fact>
    Public Sub BatchProcess_FromTheMainWindow_ProcessesThroughTheEngineAndSaves()
        ' The row is only in memory. Finding it after reopening shows the batch saved the project.
        _main.Project.Tables.Tables("Functions").Rows.Add(3, "F3", "three", 0)
        App()
        ' Clears the engine's recorded calls, so the assertion sees only this batch's calls in
        ' order.
        PleEngine.Engine.Calls.Clear()

        _main.BatchProcess()

        Assert.Equal({"ExtendCDM True", "SetBack 1", "Process 6"}, PleEngine.Engine.Calls)
        Assert.Equal("three", Project.Open(_project).Tables.Tables("Functions").Rows.Find(3)("LongName"))
        Application.DoEvents()
        ' DoEvents lets the window's state settle. After a batch run the main window is hidden.
        Assert.False(_main.Visible)
    End Sub
End Class
