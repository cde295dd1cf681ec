Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports IxviLin.Common.Core
Imports IxviLin.Common.Core.Enums
Imports PleEngine

''' <summary>
''' Which tables PCL_CopySecondary copies from the secondary project.
''' </summary>
Public Enum PleCopyOptions
    AllTables = 0
    INPUTOnly = 1
End Enum

''' <summary>
''' The calls the PCL compiler, the PCL executor and My.MyApplication make on the program: the open
''' project and its tables, the PLE variables, and the calculation engine (stubs/PleEngine). Table
''' rows count from 1.
''' </summary>
Public Module ModPCLCalls

    ''' <summary>PLE variables set by scripts (SETPLEVAR, the TST... test variables).</summary>
    Private ReadOnly _variables As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
    Private _secondary As DataSet = Nothing
    Private _schema As DataSet = Nothing

#Region "Project"
    ''' <summary>The main window, which holds the open project.</summary>
    Private Function MainWindow() As FormMain
        Dim main As FormMain = Application.OpenForms.OfType(Of FormMain)().FirstOrDefault()
        If main Is Nothing Then Throw New InvalidOperationException("The IxviLin main window is not open.")
        Return main
    End Function

    ''' <summary>The open project's tables; an error when no project is open.</summary>
    Private Function Tables() As DataSet
        Dim open As Project = MainWindow().Project
        If open Is Nothing Then Throw New InvalidOperationException("No IxviLin project is open.")
        Return open.Tables
    End Function

    ''' <summary>
    ''' Opens the project in the main window, dropping unsaved changes of the one open (PCL saves
    ''' with SAVE); the project already open stays as it is.
    ''' </summary>
    Public Sub PCL_OpenProject(fileName As String)
        Dim main As FormMain = MainWindow()
        If main.Project IsNot Nothing AndAlso String.Equals(main.Project.FullPath, Path.GetFullPath(fileName), StringComparison.OrdinalIgnoreCase) Then Return
        main.CloseProject(False)
        main.OpenProject(fileName)
    End Sub

    Public Sub PCL_OpenNewProject(fileName As String)
        MainWindow().CloseProject(False)
        MainWindow().NewProject(fileName)
    End Sub

    ''' <summary>Opens the project the next ones are derived from: it becomes the open project.</summary>
    Public Sub PCL_OpenParent(fileName As String)
        PCL_OpenProject(fileName)
    End Sub

    ''' <summary>Reads a second project beside the open one, for PCL_CopySecondary.</summary>
    Public Sub PCL_OpenSecondary(fileName As String)
        _secondary = Project.Open(fileName).Tables
    End Sub

    ''' <summary>
    ''' Replaces the open project's tables by the secondary project's: its input tables only
    ''' (TableOfTables IoType), or all tables but TableOfTables.
    ''' </summary>
    Public Sub PCL_CopySecondary(options As PleCopyOptions)
        If _secondary Is Nothing Then Throw New InvalidOperationException("No secondary project is open.")
        CopyTables(_secondary, Tables(), options = PleCopyOptions.INPUTOnly)
    End Sub

    Private Sub CopyTables(source As DataSet, target As DataSet, inputOnly As Boolean)
        For Each from As DataTable In source.Tables
            If from.TableName.Equals("TableOfTables", StringComparison.OrdinalIgnoreCase) Then Continue For
            If inputOnly AndAlso Not IsPLEInputTable(from.TableName) Then Continue For
            Dim table As DataTable = target.Tables(from.TableName)
            If table Is Nothing Then Continue For
            For Each row As DataRow In table.Rows.Cast(Of DataRow).ToList()
                row.Delete()
            Next
            For Each row As DataRow In from.Rows
                If row.RowState <> DataRowState.Deleted Then table.Rows.Add(row.ItemArray)
            Next
        Next
    End Sub

    Public Sub PCL_SaveProject()
        MainWindow().SaveProject()
    End Sub

    ''' <summary>Saves the open project's tables as a new project file, which becomes the open one.</summary>
    Public Sub PCL_SaveProjectAs(fileName As String)
        Dim copy As Project = Project.Create(fileName)
        CopyTables(Tables(), copy.Tables, False)
        copy.Save()
        MainWindow().CloseProject(False)
        MainWindow().OpenProject(fileName)
    End Sub

    ''' <summary>Closes the open project without saving (PCL saves with SAVE).</summary>
    Public Sub PCL_CloseProject()
        MainWindow().CloseProject(False)
    End Sub

    ''' <summary>Writes the open project's tables (schema and rows) as XML.</summary>
    Public Sub PCL_Serialize(fileName As String)
        Tables().WriteXml(fileName, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Ends the program as File > Exit does: the open windows close, the main window last, once the
    ''' code running now (a PCL run, the busy dialog) is back in the program's message loop.
    ''' </summary>
    Public Sub PCL_ExitPle()
        EventLogger.LogInfo("PCL_ExitPle")
        For Each window As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            window.BeginInvoke(New MethodInvoker(AddressOf window.Close))
        Next
    End Sub
#End Region

#Region "Tables"
    ''' <summary>The open project's table; an error when the project has none of that name.</summary>
    Public Function GetPleTable(tableName As String) As DataTable
        Dim table As DataTable = Tables().Tables(tableName)
        If table Is Nothing Then Throw New ArgumentException("The project has no table " & tableName & ".")
        Return table
    End Function

    Private Function Rows(tableName As String) As DataRow()
        Return GetPleTable(tableName).Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Deleted).ToArray()
    End Function

    ''' <summary>
    ''' The value in the row (a number), or over the column's numbers: MIN, MAX or EXT (the value
    ''' farthest from zero), or the row number where ROWMIN, ROWMAX or ROWEXT is found.
    ''' </summary>
    Public Function PCL_ReadTable(tableName As String, columnName As String, row As Object) As Object
        Dim all As DataRow() = Rows(tableName)
        If Not TypeOf row Is String Then Return all(CInt(row) - 1)(columnName)
        Dim numbers = all.Select(Function(r, i) New With {.Row = i + 1, .Value = r(columnName)}).
                          Where(Function(x) Not IsDBNull(x.Value)).ToList()
        If numbers.Count = 0 Then Return DBNull.Value
        Dim mode As String = CStr(row).ToUpperInvariant()
        Dim key As Func(Of Object, Double)
        Select Case mode.Replace("ROW", "")
            Case "MIN" : key = Function(v) -CDbl(v)
            Case "MAX" : key = Function(v) CDbl(v)
            Case "EXT" : key = Function(v) Math.Abs(CDbl(v))
            Case Else : Throw New ArgumentException("Unknown row " & CStr(row) & ".")
        End Select
        Dim found = numbers.OrderByDescending(Function(x) key(x.Value)).ThenBy(Function(x) x.Row).First()
        Return If(mode.StartsWith("ROW"), CObj(found.Row), found.Value)
    End Function

    Public Function PCL_ReadOutputTableValue(tableName As String, columnName As String, row As Integer) As Object
        Return PCL_ReadTable(tableName, columnName, row)
    End Function

    ''' <summary>Writes the value to the row; False (and a log line naming the PCL file) when it can't.</summary>
    Public Function PCL_WriteTable(tableName As String, columnName As String, row As Integer, value As Object, pclFile As String) As Boolean
        Try
            Rows(tableName)(row - 1)(columnName) = If(value, DBNull.Value)
            Return True
        Catch ex As Exception
            EventLogger.LogError("PCL_WriteTable (" & pclFile & "): " & ex.Message)
            Return False
        End Try
    End Function

    Public Function PCL_GetRowNumber(tableName As String) As Integer
        Return Rows(tableName).Length
    End Function

    ''' <summary>
    ''' Adds a row (integer key columns get the next number) and returns its number; 0 when it can't.
    ''' </summary>
    Public Function PCL_AddTableRow(tableName As String, pclFile As String) As Integer
        Try
            Dim table As DataTable = GetPleTable(tableName)
            Dim row As DataRow = table.NewRow()
            For Each key As DataColumn In table.PrimaryKey
                If Not key.AutoIncrement AndAlso key.DataType Is GetType(Integer) Then
                    row(key) = Rows(tableName).Select(Function(r) CInt(r(key))).DefaultIfEmpty(0).Max() + 1
                End If
            Next
            table.Rows.Add(row)
            Return Rows(tableName).Length
        Catch ex As Exception
            EventLogger.LogError("PCL_AddTableRow (" & pclFile & "): " & ex.Message)
            Return 0
        End Try
    End Function

    Public Function PCL_DelTableRow(tableName As String, row As Integer, pclFile As String) As Boolean
        Try
            Rows(tableName)(row - 1).Delete()
            Return True
        Catch ex As Exception
            EventLogger.LogError("PCL_DelTableRow (" & pclFile & "): " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>Checks that the open project has the table and logs its row count.</summary>
    Public Sub PCL_TestTable(tableName As String)
        EventLogger.LogInfo("PCL_TestTable " & tableName & ": " & PCL_GetRowNumber(tableName) & " rows")
    End Sub

    ''' <summary>
    ''' The open project's tables, or before one is open those of a new project (the schema), for
    ''' the compiler's checks.
    ''' </summary>
    Private Function Known() As DataSet
        Dim main As FormMain = Application.OpenForms.OfType(Of FormMain)().FirstOrDefault()
        If main IsNot Nothing AndAlso main.Project IsNot Nothing Then Return main.Project.Tables
        If _schema Is Nothing Then
            Dim file As String = Path.GetTempFileName()
            _schema = Project.Create(file).Tables
            IO.File.Delete(file)
        End If
        Return _schema
    End Function

    Private Function TableInfo(tableName As String) As DataRow
        Dim tables As DataTable = Known().Tables("TableOfTables")
        If tables Is Nothing Then Return Nothing
        Return tables.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) r.RowState <> DataRowState.Deleted AndAlso
                                                             String.Equals(Project.TableNameOf(r), tableName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>TableOfTables.Toggle holds a toggable table's toggle type (PCL ToggleTypes), else Null or 0 (the soil model's NoToggle).</summary>
    Public Function PCL_IsTableToggable(tableName As String) As Boolean
        Dim info As DataRow = TableInfo(tableName)
        Return info IsNot Nothing AndAlso Not IsDBNull(info("Toggle")) AndAlso CInt(info("Toggle")) <> 0
    End Function

    Public Function PCL_GetToggleStatus(tableName As String) As Boolean
        Dim info As DataRow = TableInfo(tableName)
        Return info IsNot Nothing AndAlso Not IsDBNull(info("Toggle")) AndAlso CInt(info("Toggle")) > 0
    End Function

    Public Sub PCL_ToggleTable(tableName As String, toggleType As Integer)
        TableInfo(tableName)("Toggle") = toggleType
    End Sub

    ''' <summary>TableOfTables.IoType "I" marks an input table.</summary>
    Public Function IsPLEInputTable(tableName As String) As Boolean
        Dim info As DataRow = TableInfo(tableName)
        Return info IsNot Nothing AndAlso String.Equals(TryCast(info("IoType"), String), "I", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' True when the project's schema has the table (an input table unless includeOutput) and the
    ''' column, whose name as the project spells it is returned in pleName.
    ''' </summary>
    Public Function IsPLETableColumn(tableName As String, columnName As String, ByRef pleName As String, includeOutput As Boolean) As Boolean
        Dim table As DataTable = Known().Tables(tableName)
        If table Is Nothing Then Return False
        If Not includeOutput AndAlso Not IsPLEInputTable(tableName) Then Return False
        If String.IsNullOrEmpty(columnName) Then Return True
        If Not table.Columns.Contains(columnName) Then Return False
        pleName = table.Columns(columnName).ColumnName
        Return True
    End Function
#End Region

#Region "PLE variables"
    ''' <summary>
    ''' Reads a PLE variable (name padded to six characters or not): one set by a script, the
    ''' program's version, the run's date and time, or a column of the project's Info table.
    ''' Returns 0, or -1 when it has no value.
    ''' </summary>
    Public Function PCL_GetPleVariable(name As String, ByRef value As Double, ByRef text As String) As Integer
        name = name.Trim().ToUpperInvariant()
        If _variables.TryGetValue(name, value) Then Return 0
        Select Case name
            Case "PLVRSN"
                text = GetType(ModPCLCalls).Assembly.GetName().Version.ToString()
            Case "RUNDAT"
                text = Date.Now.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            Case "RUNTIM"
                text = Date.Now.ToString("HH:mm:ss", CultureInfo.InvariantCulture)
            Case Else
                Dim info As DataTable = Known().Tables("Info")
                If info Is Nothing OrElse info.Select().Length = 0 OrElse Not info.Columns.Contains(name) Then Return -1
                Dim found As Object = info.Select()(0)(name)
                If IsDBNull(found) Then Return -1
                If TypeOf found Is String Then text = CStr(found) Else value = CDbl(found)
        End Select
        Return 0
    End Function

    Public Sub PCL_SetPleVariable(name As String, value As Double)
        _variables(name.Trim()) = value
    End Sub
#End Region

#Region "Calculation engine"
    Public Sub PCL_Process(functionNumber As Integer)
        Engine.Process(functionNumber)
    End Sub

    Public Sub PCL_SetBack(functionNumber As Integer)
        Engine.SetBack(functionNumber)
    End Sub

    Public Sub PCL_UnLock(functionNumber As Integer)
        Engine.UnLock(functionNumber)
    End Sub

    Public Sub PCL_SetErrorLevel(level As Integer)
        Engine.SetErrorLevel(level)
    End Sub

    Public Sub PCL_SetAnalysisType(analysisType As Integer, analysisOption As Integer)
        Engine.SetAnalysisType(analysisType, analysisOption)
    End Sub

    Public Sub PCL_SetModelOption(name As String, modelOption As Integer, choice As Integer)
        Engine.SetModelOption(name, modelOption, choice)
    End Sub

    Public Sub PCL_Phase(phase As Integer)
        Engine.Phase(phase)
    End Sub

    Public Function PCL_GetLastFunction(ByRef functionNumber As Integer) As Integer
        Return Engine.GetLastFunction(functionNumber)
    End Function

    Public Sub PCL_ExtendCDM(extend As Boolean)
        Engine.ExtendCDM(extend)
    End Sub
#End Region

#Region "Program"
    ''' <summary>
    ''' Writes the wait state to the shared status vector (allocated here on first use);
    ''' WaitState.Nothing (0) makes the program's messages go to the log instead of dialogs.
    ''' </summary>
    Public Sub PCL_WaitOn(state As WaitState)
        If StatusVectorContainer.StatusVector = IntPtr.Zero Then
            StatusVectorContainer.StatusVector = Marshal.AllocHGlobal(33 * 4)
            Marshal.Copy(New Integer(32) {}, 0, StatusVectorContainer.StatusVector, 33)
        End If
        StatusVectorContainer.WriteStatusVector(StatusVectorContainer.StatWaitOn, CInt(state))
    End Sub

    Public Sub PCL_DoEvents()
        Application.DoEvents()
    End Sub

    ''' <summary>A value as PCL shows it in the log and verbose panes.</summary>
    Public Function PCL_VerboseFormat(value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        If TypeOf value Is Double OrElse TypeOf value Is Single OrElse TypeOf value Is Decimal Then
            Return CDbl(value).ToString("G10", CultureInfo.InvariantCulture)
        End If
        Return CStr(value)
    End Function

    ''' <summary>Asks the key module whether the licence holds the module (it refuses here).</summary>
    Public Function PCL_CheckHardwarekeyModul(modul As Char) As Boolean
        Return InstanceContainer.KeyModule IsNot Nothing AndAlso InstanceContainer.KeyModule.IsLicensed(CStr(modul))
    End Function
#End Region

End Module
