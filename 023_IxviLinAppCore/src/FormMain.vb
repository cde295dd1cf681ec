''' <summary>
''' The main window: its menu bar opens the jobs on the open project. Each menu item asks for what
''' it needs and hands it to a public method that does the work, which tests call directly.
''' </summary>
Public Class FormMain

    ''' <summary>Runs a PCL script on the projects named (PclControlForm, shown by My.MyApplication).</summary>
    Public Event RunPCL(ByVal pclFile As String, ByVal pleDbs As String, ByVal secDbs As String, ByVal verDbs As String)

    ''' <summary>Batch-processes the project (FormBusy and BatchProcess, in My.MyApplication).</summary>
    Public Event RunBatch(ByVal pleDbs As String)

    Private _projectName As String = ""

    ''' <summary>The open project's name, shown in the title; empty while no project is open.</summary>
    Public Property ProjectName As String
        Get
            Return _projectName
        End Get
        Set(ByVal value As String)
            _projectName = If(value, "")
            Text = If(_projectName = "", "IxviLin", "IxviLin - " & _projectName)
        End Set
    End Property

    ''' <summary>
    ''' A second start of the program hands its command line to this window (through
    ''' CoreApplication.HandleApplicationStartupNextInstance).
    ''' </summary>
    Public Sub HandleCommandLine(ByVal args As IList(Of String))
        EventLogger.LogInfo("FormMain.HandleCommandLine: " & String.Join(" ", args))
        Activate()
    End Sub

    Private Sub MenuFileExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuFileExit.Click
        Close()
    End Sub

End Class
