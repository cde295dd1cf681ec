Imports IxviLin.Utils.PCF
Imports IxviLin.Utils.PCF.Enums
Imports IxviLin.Wizards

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

    ''' <summary>Whether a project is open; when none is, the user is told to open one first.</summary>
    Private Function ProjectIsOpen() As Boolean
        If _project Is Nothing Then Messages.InfoMsg("Please open a project first.")
        Return _project IsNot Nothing
    End Function

    Private Sub MenuPrintSelection_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuPrintSelectionPrint.Click, MenuPrintSelectionExport.Click, MenuPrintSelectionImport.Click, MenuPrintSelectionGenerate.Click
        If Not ProjectIsOpen() Then Return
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

    ''' <summary>Opens the PCL panel, to select and process scripts, on the open project (its path, or "" when none is open).</summary>
    Public Sub RunPclFile()
        RaiseEvent RunPCL("", If(_project Is Nothing, "", _project.FullPath), "", "")
    End Sub

    ''' <summary>Batch-processes the open project.</summary>
    Public Sub BatchProcess()
        If _project IsNot Nothing Then RaiseEvent RunBatch(_project.FullPath)
    End Sub

    Private Sub MenuToolsRunPcl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuToolsRunPcl.Click
        RunPclFile()
    End Sub

    Private Sub MenuToolsBatch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuToolsBatch.Click
        BatchProcess()
    End Sub

    Private Sub MenuHelpCheckVersion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuHelpCheckVersion.Click
        If ModApplication.CheckForNewVersion(False) Is Nothing Then Messages.InfoMsg("Internet access is not allowed in the settings.")
    End Sub

    ''' <summary>
    ''' Runs a wizard of the C# wizard base on the open project in the order its interface gives:
    ''' the tables it needs, the units, the checks, then the wizard itself, which changes the
    ''' project's tables in memory.
    ''' </summary>
    Public Function RunWizard(ByVal wizard As Core2.Wizard) As Core2.WizardResult
        Dim tables As DataTable() = wizard.WhatTablesAreNeeded().Select(Function(name) _project.Tables.Tables(name)).ToArray()
        wizard.SetTables(tables)
        Dim length As New Core2.UnitStructure(0, "Length", _project.LengthUnit, 1.0)
        Dim force As New Core2.UnitStructure(0, "Force", _project.ForceUnit, 1.0)
        Dim time As New Core2.UnitStructure(0, "Time", "s", 1.0)
        wizard.SetUnits(length, force, time)
        If wizard.IsConnectionStringNeeded() Then wizard.ConnectionString = _project.ConnectionString
        If wizard.IsProjectNameNeeded() Then wizard.ProjectName = _project.Name
        Dim unacceptable = wizard.WhatDataAreUnacceptable()
        If unacceptable.Count > 0 Then
            Messages.ErrorMsg("These tables can not be changed now: " & String.Join(", ", unacceptable.Keys))
            Return Core2.WizardResult.Failure
        End If
        Dim overwritten = wizard.WhatDataWillBeOverwritten()
        If overwritten.Count > 0 AndAlso Not Messages.ConfirmMsg("The data of " & String.Join(", ", overwritten.Keys) & " will be overwritten.", "", "Continue?") Then
            Return Core2.WizardResult.Cancelled
        End If
        Return wizard.RunWizard()
    End Function

    ''' <summary>Imports PCF files into the open project's input tables (pipelines chosen in FormSelect).</summary>
    Public Function ImportPcf(ByVal files As String()) As Core2.WizardResult
        Dim wizard As New PcfInterface With {.PathFileNames = files}
        Dim result As Core2.WizardResult = RunWizard(wizard)
        If result = Core2.WizardResult.Failure AndAlso wizard.LastError IsNot Nothing Then Messages.ErrorMsg(wizard.LastError)
        Return result
    End Function

    ''' <summary>Processes a PCF file's route and writes its idents as CSV, or as a gnuplot script (.plt).</summary>
    Public Function ExportPcfRoute(ByVal pcfFile As String, ByVal target As String) As Results
        Dim data As New PcfData()
        Dim result As Results = New PcfImporter(data, pcfFile).Import()
        If result = Results.Success Then result = New PipelineSelector(data, False).Select()
        If result = Results.Success Then result = New PcfProcessor(data).Process()
        If result <> Results.Success AndAlso result <> Results.SuccessSkipped Then Return result
        Dim utilities As New PcfUtilities(data)
        Return If(target.EndsWith(".plt", StringComparison.OrdinalIgnoreCase), utilities.ExportPlt(target), utilities.ExportCsv(target))
    End Function

    ''' <summary>Writes the open project's pipeline to a PCF file (None, after telling the user, when it has no route).</summary>
    Public Function ExportPcf(ByVal file As String) As Results
        If _project.Tables.Tables("di_ORIGIN").Rows.Count = 0 Then
            Messages.InfoMsg("The project has no route to export.")
            Return Results.None
        End If
        Dim exporter As New PcfExporter(New PcfData(), file, _project.Name)
        exporter.SetTables(_project.Tables.Tables("di_ORIGIN"), _project.Tables.Tables("di_POLYDIF"), _project.Tables.Tables("do_SHAPEB"))
        Dim result As Results = exporter.SetUnits(New Core2.UnitStructure(0, "Length", _project.LengthUnit, 1.0),
                                                  New Core2.UnitStructure(0, "Force", _project.ForceUnit, 1.0), Nothing)
        Return If(result = Results.Success, exporter.Export(), result)
    End Function

    Private Sub MenuImportPcf_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuImportPcf.Click
        If Not ProjectIsOpen() Then Return
        Using dialog As New OpenFileDialog With {.Filter = "PCF files (*.pcf)|*.pcf", .Multiselect = True}
            If dialog.ShowDialog(Me) = DialogResult.OK Then ImportPcf(dialog.FileNames)
        End Using
    End Sub

    Private Sub MenuImportPcfRoute_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuImportPcfRoute.Click
        Using open As New OpenFileDialog With {.Filter = "PCF files (*.pcf)|*.pcf"}, save As New SaveFileDialog With {.Filter = "CSV (*.csv)|*.csv|gnuplot (*.plt)|*.plt"}
            If open.ShowDialog(Me) <> DialogResult.OK OrElse save.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim result As Results = ExportPcfRoute(open.FileName, save.FileName)
            If result <> Results.Success Then Messages.ErrorMsg("The PCF route could not be written: " & result.ToString())
        End Using
    End Sub

    Private Sub MenuExportPcf_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuExportPcf.Click
        If Not ProjectIsOpen() Then Return
        Using dialog As New SaveFileDialog With {.Filter = "PCF files (*.pcf)|*.pcf"}
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim result As Results = ExportPcf(dialog.FileName)
            If result <> Results.Success AndAlso result <> Results.None Then Messages.ErrorMsg("The PCF file could not be written: " & result.ToString())
        End Using
    End Sub

End Class
