''' <summary>
''' The main window: its menu bar opens the jobs on the open project. Each menu item asks for what
''' it needs and hands it to a public method that does the work, which tests call directly.
''' </summary>
Public Class FormMain

    ''' <summary>Runs a PCL script on the projects named (PclControlForm, shown by My.MyApplication).</summary>
    Public Event RunPCL(ByVal pclFile As String, ByVal pleDbs As String, ByVal secDbs As String, ByVal verDbs As String)

    ''' <summary>Batch-processes the project (FormBusy and BatchProcess, in My.MyApplication).</summary>
    Public Event RunBatch(ByVal pleDbs As String)

    Private _project As Project

    ''' <summary>The open project, or Nothing.</summary>
    Public ReadOnly Property Project As Project
        Get
            Return _project
        End Get
    End Property

    ''' <summary>The open project's name, shown in the title; empty while no project is open.</summary>
    Public ReadOnly Property ProjectName As String
        Get
            Return If(_project Is Nothing, "", _project.Name)
        End Get
    End Property

    ''' <summary>The command line the program was started with, handled once the window shows.</summary>
    Public Property StartupCommandLine As IList(Of String)

    Private Sub SetProject(ByVal value As Project)
        _project = value
        Text = If(_project Is Nothing, "IxviLin", "IxviLin - " & _project.Name)
    End Sub

    Public Sub NewProject(ByVal path As String)
        If Not CloseProject() Then Return
        SetProject(Project.Create(path))
    End Sub

    Public Sub OpenProject(ByVal path As String)
        If Not CloseProject() Then Return
        SetProject(Project.Open(path))
    End Sub

    Public Sub SaveProject()
        If _project IsNot Nothing Then _project.Save()
    End Sub

    ''' <summary>
    ''' Closes the open project; with unsaved changes the user is asked whether to save them
    ''' (saveChanges answers in his place). False when he cancels.
    ''' </summary>
    Public Function CloseProject(Optional ByVal saveChanges As Boolean? = Nothing) As Boolean
        If _project Is Nothing Then Return True
        If _project.HasChanges Then
            If Not saveChanges.HasValue Then
                Select Case MessageBox.Show(Me, "Save the changes to " & _project.Name & "?", "IxviLin", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case DialogResult.Cancel
                        Return False
                    Case DialogResult.Yes
                        saveChanges = True
                End Select
            End If
            If saveChanges.GetValueOrDefault() Then _project.Save()
        End If
        SetProject(Nothing)
        Return True
    End Function

    ''' <summary>
    ''' A command line (at start, or from a second start of the program): a project file is opened,
    ''' a PCL script is run with the projects that follow it.
    ''' </summary>
    Public Sub HandleCommandLine(ByVal args As IList(Of String))
        EventLogger.LogInfo("FormMain.HandleCommandLine: " & String.Join(" ", args))
        Activate()
        If args.Count = 0 Then Return
        If args(0).EndsWith(".pcl", StringComparison.OrdinalIgnoreCase) Then
            Dim arg As Func(Of Integer, String) = Function(i) If(args.Count > i, args(i), "")
            RaiseEvent RunPCL(args(0), arg(1), arg(2), arg(3))
        ElseIf args(0).EndsWith(Project.Extension, StringComparison.OrdinalIgnoreCase) Then
            OpenProject(args(0))
        End If
    End Sub

    Private Sub FormMain_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If StartupCommandLine IsNot Nothing Then HandleCommandLine(StartupCommandLine)
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = Not CloseProject()
    End Sub

    Private Function AskProjectFile(ByVal dialog As FileDialog) As String
        dialog.Filter = "IxviLin projects (*" & Project.Extension & ")|*" & Project.Extension
        Return If(dialog.ShowDialog(Me) = DialogResult.OK, dialog.FileName, Nothing)
    End Function

    Private Sub MenuFileNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuFileNew.Click
        Dim path As String = AskProjectFile(New SaveFileDialog())
        If path IsNot Nothing Then NewProject(path)
    End Sub

    Private Sub MenuFileOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuFileOpen.Click
        Dim path As String = AskProjectFile(New OpenFileDialog())
        If path IsNot Nothing Then OpenProject(path)
    End Sub

    Private Sub MenuFileSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuFileSave.Click
        SaveProject()
    End Sub

    Private Sub MenuFileClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuFileClose.Click
        CloseProject()
    End Sub

    Private Sub MenuFileExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuFileExit.Click
        Close()
    End Sub

    ''' <summary>
    ''' Runs the print selection wizard in the mode on the open project and carries out its choice
    ''' (see ModPrintSelection); fileName is the workbook read (Import) or written (Export, Generate).
    ''' </summary>
    ''' <returns>The tables chosen, or Nothing when the wizard did not finish.</returns>
    Public Function RunPrintSelection(ByVal mode As PRNSELMode, Optional ByVal fileName As String = Nothing, Optional ByVal preview As Boolean = True) As TablePrintInfo()
        Return ModPrintSelection.Run(mode, _project, fileName, preview)
    End Function

    Private Sub MenuPrintSelection_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuPrintSelectionPrint.Click, MenuPrintSelectionExport.Click, MenuPrintSelectionImport.Click, MenuPrintSelectionGenerate.Click
        If _project Is Nothing Then
            Messages.InfoMsg("Please open a project first.")
            Return
        End If
        Dim mode As PRNSELMode = If(sender Is MenuPrintSelectionExport, PRNSELMode.Export, If(sender Is MenuPrintSelectionImport, PRNSELMode.Import, If(sender Is MenuPrintSelectionGenerate, PRNSELMode.Generate, PRNSELMode.Print)))
        Dim fileName As String = Nothing
        If mode <> PRNSELMode.Print Then
            Dim dialog As FileDialog = If(mode = PRNSELMode.Import, CType(New OpenFileDialog(), FileDialog), New SaveFileDialog())
            dialog.Filter = "Excel workbooks (*.xlsx)|*.xlsx"
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            fileName = dialog.FileName
        End If
        RunPrintSelection(mode, fileName)
    End Sub

    Private Sub MenuHelpCheckVersion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuHelpCheckVersion.Click
        If ModApplication.CheckForNewVersion(False) Is Nothing Then Messages.InfoMsg("Internet access is not allowed in the settings.")
    End Sub

End Class
