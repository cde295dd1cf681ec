' Compiles a PCL command file and runs it, either when the user asks or at once in batch mode. In
' interactive use, the user picks a file and CompilePCLFile builds a PCLCompiler from it plus the
' three database strings. A successful compile enables the run button, whose handler passes the
' compiler's command list, variables and verbose strings to a new PCLExecutor. In batch mode, the
' Load handler finds a file already set through PCLFile, then compiles and runs it straight away.
' Abort, wait-abort and pause requests reach the executor only through shared flags on
' PCLExecutor, and the two verbose boxes pass scroll messages to each other.
Imports IxviLin.App.Core
Imports IxviLin.Common.Utils
Imports IxviLin.Utils.Excel

Public Class PclControlForm
    ''' <summary>
    ''' Assigned in the constructor, so it refers to the most recently constructed instance.
    ''' </summary>
    Friend Shared Form As PclControlForm = Nothing  'shared instance of this form
#Region "Variables"
    Friend PCLVariables As Dictionary(Of String, Object) = Nothing
    Friend EXECommands As List(Of Command) = Nothing
    Friend FileName As String = Nothing
    Private _compiler As PCLCompiler = Nothing
    Private _executor As PCLExecutor = Nothing
    ''' <summary>
    ''' When this is set before Load, CheckPCLBatch takes the batch path instead of waiting for the
    ''' user.
    ''' </summary>
    Private _pclFile As String = Nothing ' file to be run in batch mode
    ''' <summary>
    ''' These three strings go to PCLCompiler in the order ple, sec, ver.
    ''' </summary>
    Private _pleDbs As String = Nothing
    Private _secDbs As String = Nothing
    Private _verDbs As String = Nothing
#End Region

#Region "Properties"
    ''' <summary>
    ''' Must be set before the form loads, because CheckPCLBatch reads it during Load.
    ''' </summary>
    Public WriteOnly Property PCLFile() As String
        Set(ByVal value As String)
            _pclFile = value
        End Set
    End Property

    Public WriteOnly Property PleDbs() As String
        Set(ByVal value As String)
            _pleDbs = value
        End Set
    End Property
    Public WriteOnly Property SecDbs() As String
        Set(ByVal value As String)
            _secDbs = value
        End Set
    End Property
    Public WriteOnly Property VerDbs() As String
        Set(ByVal value As String)
            _verDbs = value
        End Set
    End Property

#End Region
#Region "methods"
    Private Sub SelectPCL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectPCL.Click
        'set the PCL filter
        OpenFileDialog1.Filter = "PCL files (*.pcl)|*.pcl|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            'we have a PCL file
            FileName = OpenFileDialog1.FileName
            'and compile it
            _compiler = New PCLCompiler(FileName, Nothing)
            ' CompilePCLFile replaces the compiler created just above with one that also carries
            ' the database strings.
            Dim compileResult As Boolean = CompilePCLFile(FileName)
            If compileResult Then
                'compile successful
                ProcessPCL.Enabled = True
                pclMessage.Text = "PCL command ready to be executed"
            Else
                'something went wrong
                ProcessPCL.Enabled = False
            End If
        End If
    End Sub
    Private Function CompilePCLFile(ByVal file As String) As Boolean
        ' The array order ple, sec, ver is what the compiler receives, and unset entries are
        ' passed as Nothing.
        _compiler = New PCLCompiler(file, New String() {_pleDbs, _secDbs, _verDbs})
        Dim result As Boolean = _compiler.Compile
        If result Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The buttons are restored only after ProcessCommands returns, so during the run only Abort
    ''' and Pause are usable.
    ''' </summary>
    Private Sub ProcessPCL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcessPCL.Click
        pclMessage.Text = "Executing PCL command file"
        ' run the PCL file
        SelectPCL.Enabled = False
        ProcessPCL.Enabled = False
        AbortPCL.Enabled = True
        PausePCL.Visible = True
        ' Uses the compiler from the last successful compile, since ProcessPCL is enabled only
        ' after one.
        Dim executor As PCLExecutor = New PCLExecutor(_compiler.CommandList, _compiler.PCLVariables, _compiler.StringsVerbose)
        executor.ProcessCommands(FileName)
        SelectPCL.Enabled = True
        ProcessPCL.Enabled = False
        AbortPCL.Enabled = False
        PausePCL.Visible = False
        pclMessage.Text = "Please select a PCL command file"
    End Sub
    Private Sub ProcessPCLFile()
        ' run the PCL file
        _executor = New PCLExecutor(_compiler.CommandList, _compiler.PCLVariables, _compiler.StringsVerbose)
        _executor.ProcessCommands(FileName)
    End Sub

    Private Sub AbortPCL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbortPCL.Click
        Dim response As MsgBoxResult = MsgBox("Do you want to abort the PCL run?", _
                                              MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                                              "Aborting PCL")
        If response = MsgBoxResult.Yes Then
            ' Only raises a shared flag, so the run stops when the executor next checks
            ' PCLExecutor.PCLAbort.
            PCLExecutor.PCLAbort = True
            AbortWait.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' test if we are executing a batch file
    ''' this initialisation only has to be done once!!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' CheckPCLBatch calls Me.Show itself, so a batch run starts while Load is still running.
        CheckPCLBatch()
        Me.KeyPreview = True ' needs to be done for the key detection to work
    End Sub
    Private Sub CheckPCLBatch()
        'reset
        textPclMessage.Text = Nothing
        textVerbose.Text = Nothing
        textVerboseValues.Text = Nothing
        userMessage.Text = Nothing
        Me.Show()
        ' No batch file means interactive mode, with only SelectPCL enabled.
        If _pclFile = Nothing Then
            ' no file specified
            pclMessage.Text = "Please select a PCL command file"
            SelectPCL.Enabled = True
            ProcessPCL.Enabled = False
            AbortPCL.Enabled = False
        Else
            SelectPCL.Enabled = False
            ProcessPCL.Enabled = False
            AbortPCL.Enabled = True
            pclMessage.Text = Nothing
            FileName = _pclFile
            Dim compileResult As Boolean = CompilePCLFile(_pclFile)
            If compileResult Then
                'compile successful
                pclMessage.Text = Nothing
                ' InStrRev returns 0 when the text is absent, so a path such as "C:\a\Proj.PLEX"
                ' becomes "c:\a\proj.plex", matches, and the project is opened before the commands
                ' run.
                If _pleDbs <> Nothing AndAlso InStrRev(_pleDbs.ToLower, ".plex") > 0 Then
                    'project opening is immediately executed
                    ModPCLCalls.PCL_OpenProject(_pleDbs)
                End If
                ' Runs the commands directly, without going through the ProcessPCL button.
                ProcessPCLFile()
            Else
                'something went wrong
                'first try to close PLE
                ModPCLCalls.PCL_ExitPle()
            End If
        End If
        'exit
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Registers this instance in the shared Form field.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Form = Me
    End Sub
    ''' <summary>
    ''' Repeats the executor setup from ProcessPCLFile, but runs it on the worker thread.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        MsgBox("new PCLexecutor from Form1.vb BackgroundWorker1")
        _executor = New PCLExecutor(_compiler.CommandList, _compiler.PCLVariables, _compiler.StringsVerbose)
        _executor.ProcessCommands(FileName)
    End Sub

    ''' <summary>
    ''' Returns the buttons to the same idle state as after an interactive run.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        SelectPCL.Enabled = True
        ProcessPCL.Enabled = False
        pclMessage.Text = "Please select a PCL command file"
    End Sub

    Private Sub AbortWait_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AbortWait.MouseUp
        ' Sets a shared flag that the executor reads, so only the current wait is cancelled, not
        ' the whole run.
        PCLExecutor.WaitAbort = True
    End Sub

    Private Sub PausePCL_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PausePCL.MouseUp
        ' Like the abort flag, this only asks the executor to pause and does nothing directly.
        PCLExecutor.PausePCL = True
    End Sub

    ''' <summary>
    ''' Redirects the scroll message to textVerbose's handle so both boxes scroll together and their
    ''' lines stay side by side.
    ''' </summary>
    Private Sub richtTextVerboseValues_vScroll(ByVal msg As System.Windows.Forms.Message) Handles textVerboseValues.VScroll
        'Allow main RichTextBox to process any scroll messages
        msg.HWnd = textVerbose.Handle
        textVerbose.PubWndProc(msg)
        textVerbose.Refresh()
    End Sub
    ''' <summary>
    ''' Mirror of the handler above, so scrolling either box moves the other.
    ''' </summary>
    Private Sub richtTextVerbose_vScroll(ByVal msg As System.Windows.Forms.Message) Handles textVerbose.VScroll
        'Allow main RichTextBox to process any scroll messages
        msg.HWnd = textVerboseValues.Handle
        textVerboseValues.PubWndProc(msg)
        textVerboseValues.Refresh()
    End Sub

#End Region
End Class
