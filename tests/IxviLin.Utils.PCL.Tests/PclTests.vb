Imports IxviLin.App.Core
Imports IxviLin.Common.UI

''' <summary>
''' PCL scripts run as the command line's batch form runs them (PclControlForm with a script and a
''' project), on a project open in the main window, behind the licence.
''' </summary>
Public Class PclTests
    Implements IDisposable

    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "pcl_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _main As New FormMain()
    Private ReadOnly _project As String
    Private _messages As String

    Public Sub New()
        Directory.CreateDirectory(_dir)
        _project = Path.Combine(_dir, "test.plex")
        _main.Show()
        _main.NewProject(_project)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _main.CloseProject(False)
        _main.Dispose()
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>Writes the script and runs it in batch mode with the project; returns its path.</summary>
    Private Function Run(ParamArray lines As String()) As String
        Dim pcl As String = Path.Combine(_dir, "script.pcl")
        File.WriteAllLines(pcl, lines)
        Using form As New PclControlForm With {.PCLFile = pcl, .PleDbs = _project}
            form.Show()
            _messages = form.Controls.Find("textPclMessage", True).Single().Text
        End Using
        Return pcl
    End Function

    <Fact>
    Public Sub Script_WithLoopsTablesAndPrint_RunsOnTheProject_AndLeavesLogAndTable()
        Dim pcl As String = Run("n = 0", "total = 0", "while n < 4", "  n = n + 1", "  total = total + n * 2", "endwhile",
                                "if total > 10 then", "  print 'total ' total", "else", "  print 'small'", "endif",
                                "print n", "message 'ran ' n", "addtablerow [Functions] row",
                                "[Functions(Code,row)] = 7", "[Functions(LongName,row)] = 'seven'",
                                "x = [Functions(Code,row)] * 3", "print 'code ' x", "save", "close")

        Assert.Equal({"total 20", "4", "code 21"}, File.ReadAllLines(pcl & ".log"))
        Assert.Contains("ran 4", _messages)
        Assert.Null(_main.Project)
        Assert.Equal("seven", Project.Open(_project).Tables.Tables("Functions").Rows.Find(7)("LongName"))
    End Sub

    <Fact>
    Public Sub CopyInputSecondary_CopiesTheSecondarysInputTables_AndXLImportTablesCompilesForOne()
        Dim secondary As Project = Project.Create(Path.Combine(_dir, "secondary.plex"))
        secondary.Tables.Tables("di_DIAM").Rows.Add("P1", 323.9)
        secondary.Tables.Tables("do_NODES").Rows.Add(1, 0, 0, 0, 0, 0)
        secondary.Save()

        Dim pcl As String = Run("opensecondary '" & secondary.FullPath & "'", "copyinputsecondary", "xlimporttables [di_ORIGIN]", "save", "close")

        Assert.False(File.Exists(pcl & ".err"))
        Dim copy As DataSet = Project.Open(_project).Tables
        Assert.Equal(323.9, copy.Tables("di_DIAM").Rows.Find("P1")("DOUT"))
        Assert.Equal(0, copy.Tables("do_NODES").Rows.Count)
    End Sub

    <Fact>
    Public Sub Script_WithAnError_WritesErr_AndDoesNotRun()
        Dim pcl As String = Run("x = 1", "print x", "x 2", "print x")

        Assert.Contains("Missing = sign", File.ReadAllText(pcl & ".err"))
        Assert.False(File.Exists(pcl & ".log"))
    End Sub

    <Fact>
    Public Sub WaitOnNothing_MakesMessagesSilent()
        Run("waiton errors")
        Assert.False(Messages.IsSilentMode)
        Run("waiton errors", "waiton nothing")
        Assert.True(Messages.IsSilentMode)
    End Sub

    <Fact>
    Public Sub BatchProcess_FromTheMainWindow_ProcessesThroughTheEngineAndSaves()
        _main.Project.Tables.Tables("Functions").Rows.Add(3, "F3", "three", 0)
        ' My.MyApplication handles the main window's RunBatch (FormBusy running BatchProcess).
        Dim app As Object = Activator.CreateInstance(Reflection.Assembly.Load("IxviLin.App.Portal").GetType("IxviLin.App.Portal.My.MyApplication"), True)
        app.GetType().GetProperty("_frmMain", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(app, _main)
        PleEngine.Engine.Calls.Clear()

        _main.BatchProcess()

        Assert.Equal({"ExtendCDM True", "SetBack 1", "Process 6"}, PleEngine.Engine.Calls)
        Assert.Equal("three", Project.Open(_project).Tables.Tables("Functions").Rows.Find(3)("LongName"))
        Application.DoEvents()
        Assert.False(_main.Visible)
    End Sub
End Class
