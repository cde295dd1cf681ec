' Runs a list of already parsed script commands one at a time, dispatching each by its ID to a
' handler that mostly forwards its parameters to PCL_ helper routines for projects, Ple variables,
' tables and an Excel workbook. ProcessCommands walks the list with _commandIndex and advances it
' before each handler runs, so the while, if, elseif and else handlers can redirect execution by
' overwriting it with the CommandIndex held by a PointingCommand. Nested ifs are tracked on the
' _breakIfs stack. Script variables live in the shared PCLVariables dictionary, and the shared
' flags and VerboseValues are read or filled between commands. Results are echoed to
' PclControlForm text boxes, print output goes to a .log file beside the script, and an exception
' ends the run after writing a .EXCEPTION file.
Imports System.IO
Imports IxviLin.App.Core
Imports IxviLin.Common.Core.Enums
Imports IxviLin.Utils.Excel

Public Class PCLExecutor
	Implements IDisposable
	''' <summary>
	''' This is set only by the first constructor.
	''' </summary>
	Private ReadOnly _fileName As String = Nothing
	''' <summary>
	''' Base path of the running script, set by ProcessCommands; the .log and .EXCEPTION files are
	''' named by appending to it, so it must be set before any print command or error.
	''' </summary>
	Private _phFileName As String = Nothing
	''' <summary>
	''' Parsed commands, executed in list order except where flow-control handlers move
	''' _commandIndex.
	''' </summary>
	Private ReadOnly _commandList As List(Of Command) = Nothing
	''' <summary>
	''' Source text for each command, indexed in step with _commandList and shown in the verbose
	''' pane before the command runs.
	''' </summary>
	Private ReadOnly _stringsVerbose As List(Of String) = Nothing
	''' <summary>
	''' Index of the next command to run; ProcessCommands increments it before calling the handler,
	''' so a handler that assigns it fully decides what runs next.
	''' </summary>
	Private _commandIndex As Integer
	''' <summary>
	''' Shared by every instance in the assembly, so the second constructor replaces the dictionary
	''' seen by all executors.
	''' </summary>
	Friend Shared PCLVariables As Dictionary(Of String, Object) = Nothing
	''' <summary>
	''' One entry per open if block: True while no branch of that block has run yet, False once one
	''' has, so later elseif and else branches are skipped.
	''' </summary>
	Private ReadOnly _breakIfs As List(Of Boolean) 'used to invert break conditions for execution of if-iteration
	''' <summary>
	''' Polled by the main loop and the wait loop; setting it stops the run after the current
	''' command.
	''' </summary>
	Friend Shared PCLAbort As Boolean = False
	Friend Shared WaitAbort As Boolean = False
	Friend Shared PausePCL As Boolean = False
	Private _resultLog As StreamWriter = Nothing
	Private _outputException As StreamWriter = Nothing
	Private _isVerbose As Boolean = True
	Friend Shared VerboseValues As String = Nothing
	''' <summary>
	''' Splitter position saved while the verbose pane is hidden, so it can be restored when verbose
	''' output is turned back on.
	''' </summary>
	Private _distVerbose As Integer
  Private _disposedValue As Boolean

  Friend Sub New(fileName As String)
		_fileName = fileName
		_breakIfs = New List(Of Boolean)
	End Sub

	''' <summary>
	''' Holds the parsed commands, their source texts and the variable store; ProcessCommands needs
	''' these, since only this constructor fills _commandList.
	''' </summary>
	Friend Sub New(ByRef commandList As List(Of Command), ByRef pclVars As Dictionary(Of String, Object), ByRef strverbose As List(Of String))
		_breakIfs = New List(Of Boolean)
		_commandList = commandList
		PCLVariables = pclVars
		_stringsVerbose = strverbose
	End Sub

  ' IDisposable
  Protected Overridable Sub Dispose(disposing As Boolean)
    ' Guards against a second dispose; only the result log is released here.
    If Not Me._disposedValue Then
      If disposing Then
        If _resultLog IsNot Nothing Then
          _resultLog.Dispose()
        End If
      End If
    End If
    Me._disposedValue = True
  End Sub

  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  Protected Friend Sub ProcessCommands(filename As String)

		' Stored first because the log and exception file names are built from it.
		_phFileName = filename
		' Resets wait state and ExtendCDM before the first command so each run starts from the
		' same settings whatever a previous script set.
		PCL_WaitOn(WaitState.Nothing)
		PCL_ExtendCDM(True)

		PCLAbort = False
		PausePCL = False
		VerboseValues = Nothing

		PclControlForm.Form.textPclMessage.Text = Nothing
		PclControlForm.Form.textVerbose.Text = Nothing
		PclControlForm.Form.textVerboseValues.Text = Nothing
		' Records the current splitter position so a later verbose-off command can restore it.
		_distVerbose = PclControlForm.Form.SplitContainer1.SplitterDistance
		Try

			' Stops when the list is exhausted or when a handler, the form or a failed table row
			' delete sets PCLAbort.
			While _commandIndex < _commandList.Count And Not PCLAbort
				' A pause request blocks here for up to an hour, or until the wait is cancelled or
				' the run aborted; PCLWaitSeconds clears PausePCL afterwards, so each request
				' pauses once.
				If PausePCL Then PCLWaitSeconds(3600)
				If _isVerbose Then
					' The source line is shown before the command runs, so if it throws, the
					' failing line is the last one visible.
					PclControlForm.Form.textVerbose.Text &= vbCrLf & _stringsVerbose(_commandIndex)
					PclControlForm.Form.textVerboseValues.Text &= vbCrLf
					ScrollToEnd()
				End If
				Dim cmd As Command = _commandList(_commandIndex)
				' Advanced before dispatch so jump handlers can overwrite it without the loop
				' undoing their change.
				_commandIndex += 1
				ProcessCommand(cmd)
				If _isVerbose Then
					' Appends whatever the handler left in VerboseValues, then clears it so the
					' next command starts empty.
					PclControlForm.Form.textVerboseValues.Text &= VerboseValues
					ScrollToEnd()
					VerboseValues = Nothing
				End If
			End While

		Catch ex As Exception
			' Any exception from any command ends the whole run; the message is written to the
			' .EXCEPTION file, overwriting an earlier one.
			If IsNothing(_outputException) Then
				_outputException = New StreamWriter(_phFileName & ".EXCEPTION", False)
			End If
			_outputException.WriteLine("Unable to continue the PCL process!" & vbCrLf & "Error: " & ex.Message)
			_outputException.Close()
			PclControlForm.Form.textVerboseValues.Text &= "FAILED"
			ScrollToEnd()
			' When the run was already aborting, the Excel workbook is closed as well.
			If PCLAbort Then PCL_CloseExcel(Nothing)
			PclControlForm.Form.userMessage.Text = "PCL Exception: " & ex.Message
			PclControlForm.Form.userMessage.ForeColor = Color.Red
		End Try
		ScrollToEnd()
		' Runs after success or failure, restoring the buttons for selecting and starting another
		' script.
		With PclControlForm.Form
			.AbortPCL.Enabled = False
			.SelectPCL.Enabled = True
			.ProcessPCL.Enabled = True
		End With
		' The result log exists only if a print command ran; closing it here flushes it before the
		' user is told to open it.
		If Not IsNothing(_resultLog) Then
			_resultLog.Close()
			IxviLin.Common.UI.Messages.InfoMsg("Please refer to " & _phFileName & ".log for results")
		End If
	End Sub

	''' <summary>
	''' Moves the caret to the end of both verbose boxes and scrolls to it, so the newest lines stay
	''' visible.
	''' </summary>
	Private Sub ScrollToEnd()
		PclControlForm.Form.textVerbose.SelectionStart = PclControlForm.Form.textVerbose.Text.Length
		PclControlForm.Form.textVerboseValues.SelectionStart = PclControlForm.Form.textVerboseValues.Text.Length
		PclControlForm.Form.textVerbose.ScrollToCaret()
		PclControlForm.Form.textVerboseValues.ScrollToCaret()
	End Sub

	Private Sub ScrollToEndMessage()
		PclControlForm.Form.textPclMessage.SelectionStart = PclControlForm.Form.textPclMessage.Text.Length
		PclControlForm.Form.textPclMessage.ScrollToCaret()
	End Sub

	''' <summary>
	''' Maps each command ID to its handler; IDs with no case are ignored. Print and pri share one
	''' handler, and message uses it with output to the form instead of the log.
	''' </summary>
	Private Function ProcessCommand(ByRef what As Command) As Boolean
		Select Case what.ID
			Case CommandID.verbose
				ProCommandVerbose(what)
			Case CommandID.open
				ProCommandOpen(what)
			Case CommandID.opennew
				ProCommandOpenNew(what)
			Case CommandID.openparent
				ProCommandOpenParent(what)
			Case CommandID.opensecondary
				ProCommandOpenSecondary(what)
			Case CommandID.prepareverify
				ProCommandPrepareVerify(what)
			Case CommandID.copyinputsecondary
				ProCommandCopyInputSecondary()
			Case CommandID.copyallsecondary
				ProCommandCopyAllSecondary()
			Case CommandID.serialize
				ProCommandSerialize(what)
			Case CommandID.getpleoutputcell
				ProCommandGetPleOutputCell(what)
			Case CommandID.setphase
				ProCommandSetPhase(what)
			Case CommandID.setanalysis
				ProCommandSetAnalysis(what)
			' All of these IDs go to one handler that derives the option number from the ID value.
			Case CommandID.bendangle, CommandID.geometrymodel, CommandID.sectionmodel, CommandID.materialmodel, CommandID.soilring, CommandID.soilmodel, CommandID.ovalisationredis, CommandID.loadingredis
				ProCommandSetModelOption(what)
			Case CommandID.pri, CommandID.print
				ProCommandPrint(what, CommandID.print)
			Case CommandID.message
				ProCommandPrint(what, CommandID.message)
			Case CommandID.assign
				ProCommandAssign(what)
			Case CommandID.[while]
				ProCommandWhile(what)
			Case CommandID.endwhile
				ProCommandEndWhile(what)
			Case CommandID.[if]
				ProCommandIf(what)
			Case CommandID.elseif
				ProCommandElseIf(what)
			Case CommandID.[else]
				ProCommandElse(what)
			Case CommandID.endif
				ProCommandEndIf(what)
			Case CommandID.equalstring
				ProCommandEqualString(what)
			Case CommandID.toggletable
				ProCommandToggleTable(what)
			Case CommandID.setback
				ProCommandSetBack(what)
			Case CommandID.unlock
				ProCommandUnLock(what)
			Case CommandID.addtablerow
				ProCommandAddTableRow(what)
			Case CommandID.deltablerow
				ProCommandDelTableRow(what)
			Case CommandID.process
				ProCommandProcess(what)
			Case CommandID.rownumber
				ProCommandRowNumber(what)
			Case CommandID.test
				ProCommandTest(what)
			Case CommandID.save
				ProCommandSave()
			Case CommandID.saveas
				ProCommandSaveAs(what)
			Case CommandID.waiton
				ProCommandWaitOn(what)
			Case CommandID.wait
				ProCommandWait(what)
			Case CommandID.getplevar
				ProCommandGetPleVar(what)
			Case CommandID.setplevar
				ProCommandSetPleVar(what)
			Case CommandID.lastfunction
				ProCommandLastFunction(what)
			Case CommandID.extendcdm
				ProCommandExtendCDM(what)
			Case CommandID.seterrorlevel
				ProCommandSetErrorLevel(what)
			Case CommandID.close
				ProCommandClose()
			Case CommandID.exitple
				ProCommandExitPle()
			Case CommandID.exitpcl
				ProCommandExitPCL()
			Case CommandID.xlopenworkbook
				ProCommandOpenExcel(what)
			Case CommandID.xlopensheet
				ProCommandOpenSheet(what)
			Case CommandID.xlremoverows
				ProCommandRemoveRows(what)
			Case CommandID.XLExportColumn
				ProCommandExportColumn(what)
			Case CommandID.XLExportValue
				ProCommandExportValue(what)
			Case CommandID.XLImportValue
				ProCommandImportValue(what)
			Case CommandID.XLExportRow
				ProCommandExportRow(what)
			Case CommandID.XLCloseWorkbook
				ProCommandCloseExcel(what)
			Case CommandID.concatenate
				ProCommandConcatenate(what)
		End Select
	End Function

	Private Sub ProCommandOpen(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PclControlForm.Form.userMessage.Text = "Opening " & what.Parameters(0).Value.ToString
			PCL_OpenProject(what.Parameters(0).Value.ToString)
			PclControlForm.Form.userMessage.Text = "Opened " & what.Parameters(0).Value.ToString
		End If
	End Sub

	''' <summary>
	''' Runs a fixed verification sequence and needs exactly four parameters: the file to generate,
	''' the existing file, and the serialize targets for the generated and the existing file; with
	''' another count only the status messages change.
	''' </summary>
	Private Sub ProCommandPrepareVerify(ByRef what As Command)
		Dim fileGenerating As String
		Dim fileOpened As String
		Dim fileSerialized As String
		Dim fileSerialized0 As String
		PclControlForm.Form.userMessage.Text = "Processing preparing verification ..."
		If what.Parameters.Count = 4 Then
			fileGenerating = what.Parameters(0).Value.ToString
			fileOpened = what.Parameters(1).Value.ToString
			fileSerialized = what.Parameters(2).Value.ToString
			fileSerialized0 = what.Parameters(3).Value.ToString

			PclControlForm.Form.textVerbose.Text &= vbCrLf & "¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯¯"
			PclControlForm.Form.textVerboseValues.Text &= vbCrLf
			VerbosePrepareVerification("Do not wait ")
			' After each step a set PCLAbort triggers PCL_ExitPle.
			PCL_WaitOn(WaitState.Nothing)
			If PCLAbort Then PCL_ExitPle()
			VerbosePrepareVerification("Opening " & vbTab & vbTab & fileOpened)
			PCL_OpenProject(fileOpened)
			If PCLAbort Then PCL_ExitPle()
			' MATCON is read from the existing project while it is open, to be written into the
			' generated project after its secondary data has been copied.
			Dim valMATCON As Double = GetMATCON()

			VerbosePrepareVerification("Saving " & vbTab & vbTab & fileOpened)
			PCL_SaveProject()
			If PCLAbort Then PCL_ExitPle()
			VerbosePrepareVerification("Serializing " & vbTab & fileSerialized0)
			PCL_Serialize(fileSerialized0)
			If PCLAbort Then PCL_ExitPle()
			VerbosePrepareVerification("Closing " & vbTab & vbTab & fileOpened)
			PCL_CloseProject()
			If PCLAbort Then PCL_ExitPle()

			VerbosePrepareVerification(vbCrLf & "Generating " & vbTab & fileGenerating)
			' The generated project is built by opening the existing file as secondary and copying
			' from it.
			PCL_OpenNewProject(fileGenerating)
			If PCLAbort Then PCL_ExitPle()

			VerbosePrepareVerification("Do not wait ")
			PCL_WaitOn(WaitState.Nothing)
			VerbosePrepareVerification("Open secondary  " & vbTab & fileOpened)
			PCL_OpenSecondary(fileOpened)
			If PCLAbort Then PCL_ExitPle()
			VerbosePrepareVerification("Copy secondary")
			PCL_CopySecondary(1)
			If PCLAbort Then PCL_ExitPle()

			SetMATCON(valMATCON)
			VerbosePrepareVerification("Processing " & vbTab & fileGenerating)
			PCL_Process(600)
			If PCLAbort Then PCL_ExitPle()
			VerbosePrepareVerification("Saving " & vbTab & vbTab & fileGenerating)
			PCL_SaveProject()
			If PCLAbort Then PCL_ExitPle()
			VerbosePrepareVerification("Serializing " & vbTab & fileSerialized)
			PCL_Serialize(fileSerialized)
			If PCLAbort Then PCL_ExitPle()
			VerbosePrepareVerification("Closing " & vbTab & vbTab & fileGenerating)
			PCL_CloseProject()
			VerbosePrepareVerification(vbCrLf & "Exit IxviLin")
			PCL_ExitPle()
		End If
		PclControlForm.Form.userMessage.Text = "Preparing verification finished"
	End Sub

	''' <summary>
	''' Reads the Ple variable MATCON and returns its numeric value only when the status code is
	''' exactly 0; any other status gives 0.0. The name is already six characters, matching the
	''' padding used in ProCommandGetPleVar.
	''' </summary>
	Private Function GetMATCON() As Double
		Dim StringName As String = "MATCON"
		Dim VarType As Double
		Dim StringValue As String = Nothing
		Dim StatusCode As Integer = PCL_GetPleVariable(StringName, VarType, StringValue)
		If StatusCode = 0 Then
			Return VarType
		Else
			Return 0.0
		End If
	End Function

	''' <summary>
	''' Writes the value to the Ple variable TSTTNO only when it is positive, so the 0.0 returned by
	''' a failed GetMATCON leaves that variable unchanged.
	''' </summary>
	Private Sub SetMATCON(valMATCON As Double)
		Dim StringName As String = "TSTTNO"
		If valMATCON > 0 Then
			PCL_SetPleVariable(StringName, valMATCON)
		End If
	End Sub

	Public Sub VerbosePrepareVerification(strPrepare As String)
		PclControlForm.Form.textVerbose.Text &= vbCrLf & strPrepare
		PclControlForm.Form.textVerboseValues.Text &= vbCrLf
		ScrollToEnd()
	End Sub

	Private Sub ProCommandOpenNew(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PclControlForm.Form.userMessage.Text = "Opening " & what.Parameters(0).Value.ToString
			PCL_OpenNewProject(what.Parameters(0).Value.ToString)
			PclControlForm.Form.userMessage.Text = "Opened " & what.Parameters(0).Value.ToString
		End If
	End Sub

	Private Sub ProCommandOpenParent(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PCL_OpenParent(what.Parameters(0).Value.ToString)
		End If
	End Sub

	Private Sub ProCommandOpenSecondary(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PCL_OpenSecondary(what.Parameters(0).Value.ToString)
		End If
	End Sub

	''' <summary>
	''' Without a parameter, Nothing is passed to PCL_OpenExcel.
	''' </summary>
	Private Sub ProCommandOpenExcel(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PCL_OpenExcel(what.Parameters(0).Value.ToString)
		Else
			PCL_OpenExcel(Nothing)
		End If
	End Sub

	Private Sub ProCommandOpenSheet(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			Dim shName As String
			' ShNumber is passed as 0 alongside the sheet name.
			Dim ShNumber As Integer = 0
			shName = what.Parameters(0).Value.ToString
			PCL_OpenExcelSheet(shName, ShNumber)

		End If
	End Sub

	''' <summary>
	''' Parameter 0 must be a table cell reference to supply table and column names; otherwise both
	''' stay Nothing. Parameters 1 and 2 are required, while title and row range default when their
	''' entries are Nothing, e.g. column 3 with no title gives "Col3" and rows 0 to 0.
	''' </summary>
	Private Sub ProCommandExportColumn(ByRef what As Command)
		Dim TableName As String = Nothing
		Dim ColumnName As String = Nothing
		If what.Parameters.Count > 0 Then
			If TypeOf what.Parameters(0) Is CellContent Then
				Dim tmpCell As CellContent = what.Parameters(0)
				TableName = tmpCell.TableName
				ColumnName = tmpCell.ColumnName
			Else
				Dim tmpParam As PCLVariable = TryCast(what.Parameters(0), PCLVariable)
			End If
			Dim VariableName As String = what.Parameters(1).Value.ToString
			Dim ColumnNumber As Integer = what.Parameters(2).Value
			Dim ColumnTitle As String
			If Not IsNothing(what.Parameters(3)) Then
				ColumnTitle = what.Parameters(3).Value.ToString
			Else
				ColumnTitle = "Col" & ColumnNumber
			End If
			Dim RowFirst As Integer
			If Not IsNothing(what.Parameters(4)) Then
				RowFirst = what.Parameters(4).Value
			Else
				RowFirst = 0
			End If
			Dim RowLast As Integer
			If Not IsNothing(what.Parameters(5)) Then
				RowLast = what.Parameters(5).Value
			Else
				RowLast = 0
			End If
			PCL_ExportColumn(GetPleTable(TableName), ColumnName, VariableName, ColumnNumber, ColumnTitle, RowFirst, RowLast)
		End If
	End Sub

	''' <summary>
	''' Parameter 0 is the value; title defaults to Nothing and column and row to 0 when their
	''' entries are Nothing.
	''' </summary>
	Private Sub ProCommandExportValue(ByRef what As Command)
		Dim Value As Object = what.Parameters(0).Value
		Dim Column As Integer
		Dim Row As Integer
		Dim Title As String
		If Not IsNothing(what.Parameters(1)) Then
			Title = what.Parameters(1).Value.ToString
		Else
			Title = Nothing
		End If
		If Not IsNothing(what.Parameters(2)) Then
			Column = what.Parameters(2).Value
		Else
			Column = 0
		End If
		If Not IsNothing(what.Parameters(3)) Then
			Row = what.Parameters(3).Value
		Else
			Row = 0
		End If
		PCL_ExportValue(Value, Title, Column, Row)
	End Sub

	''' <summary>
	''' Unlike exporting, column and row default to 1 here. The value is read back from Value after
	''' PCL_ImportValue and stored into the variable or table cell named by parameter 0.
	''' </summary>
	Private Sub ProCommandImportValue(ByRef what As Command)
		Dim Value As Object = Nothing
		Dim Title As String
		Dim Column As Integer
		Dim Row As Integer
		If Not IsNothing(what.Parameters(1)) Then
			Title = what.Parameters(1).Value.ToString
		Else
			Title = Nothing
		End If
		If Not IsNothing(what.Parameters(2)) Then
			Column = what.Parameters(2).Value
		Else
			Column = 1
		End If
		If Not IsNothing(what.Parameters(3)) Then
			Row = what.Parameters(3).Value
		Else
			Row = 1
		End If
		PCL_ImportValue(Value, Title, Column, Row)
		If TypeOf what.Parameters(0) Is PCLVariable Then
			PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = Value
			' The verbose text is replaced only when parameter 1 is a Constant or PCLVariable;
			' otherwise the existing text is kept and just prefixed with "Assign".
			If TypeOf what.Parameters(1) Is Constant Or TypeOf what.Parameters(1) Is PCLVariable Then
				VerboseValues = PCL_VerboseFormat(Value)
			End If
			VerboseValues = "Assign " & VerboseValues
		ElseIf TypeOf what.Parameters(0) Is CellContent Then
			Dim myCell As CellContent = what.Parameters(0)
			PCL_WriteTable(myCell.TableName, myCell.ColumnName, myCell.RowNumber, Value, _phFileName)
		End If
	End Sub

	''' <summary>
	''' Compares parameters 1 and 2 ignoring case and stores 1 when equal, else 0, in the variable
	''' or table cell named by parameter 0; e.g. "Abc" and "ABC" give 1. A Nothing value stays
	''' Nothing, and VB string equality treats it as equal to an empty string.
	''' </summary>
	Private Sub ProCommandEqualString(ByRef what As Command)
		Dim Par1 As String = If(what.Parameters(1).Value Is Nothing, Nothing, CStr(what.Parameters(1).Value).ToLower)
		Dim Par2 As String = If(what.Parameters(2).Value Is Nothing, Nothing, CStr(what.Parameters(2).Value).ToLower)
		Dim Value As Integer = If(Par1 = Par2, 1, 0)
		If TypeOf what.Parameters(0) Is PCLVariable Then
			PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = Value
		ElseIf TypeOf what.Parameters(0) Is CellContent Then
			Dim myCell As CellContent = what.Parameters(0)
			PCL_WriteTable(myCell.TableName, myCell.ColumnName, myCell.RowNumber, Value, _phFileName)
		End If
	End Sub

	''' <summary>
	''' Table name and row title are required; the row range defaults to 0 and 0 when its entries
	''' are Nothing.
	''' </summary>
	Private Sub ProCommandExportRow(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			Dim TableName As String = what.Parameters(0).Value.ToString
			Dim RowTitle As String = what.Parameters(1).Value.ToString
			Dim RowFirst As Integer
			Dim RowLast As Integer
			If Not IsNothing(what.Parameters(2)) Then
				RowFirst = what.Parameters(2).Value
			Else
				RowFirst = 0
			End If
			If Not IsNothing(what.Parameters(3)) Then
				RowLast = what.Parameters(3).Value
			Else
				RowLast = 0
			End If
			PCL_ExportRow(GetPleTable(TableName), RowTitle, RowFirst, RowLast)
		End If
	End Sub

	''' <summary>
	''' Sheet name and first row are read only when there is at least one parameter, and the last
	''' row only when there are more than two; anything missing is passed as Nothing or 0.
	''' </summary>
	Private Sub ProCommandRemoveRows(ByRef what As Command)
		Dim First As Integer = 0
		Dim Last As Integer = 0
		Dim Sheetname As String = Nothing
		If what.Parameters.Count > 0 Then
			Sheetname = what.Parameters(0).Value.ToString
			If Not IsNothing(what.Parameters(1)) Then
				First = what.Parameters(1).Value
			End If
		End If
		If what.Parameters.Count > 2 Then
			If Not IsNothing(what.Parameters(2)) Then Last = what.Parameters(2).Value
		End If
		PCL_RemoveRows(Sheetname, First, Last)
	End Sub

	Private Sub ProCommandCloseExcel(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PCL_CloseExcel(what.Parameters(0).Value.ToString)
		Else
			PCL_CloseExcel(Nothing)
		End If
	End Sub

	Private Sub ProCommandSetPhase(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PCL_Phase(CType(what.Parameters(0), KeyParameter(Of ProjectPhase)).Key)
		End If
	End Sub

	''' <summary>
	''' The second parameter is read as a NEN3650AnalysisOption key for nen3650 analysis and as a
	''' true/false wall-bend flag (1 or 0) for any other type; with one parameter the option is
	''' passed as -1.
	''' </summary>
	Private Sub ProCommandSetAnalysis(ByRef what As Command)
		Dim AnalysisOptionKey As NEN3650AnalysisOption
		Dim AnaType As AnalysisType
		Dim TmpText As String
		Dim AnalOpt As String
		Dim valOption As Integer = -1

		If what.Parameters.Count > 0 Then
			AnaType = CType(what.Parameters(0), KeyParameter(Of AnalysisType)).Key
			TmpText = AnaType.ToString
			AnalOpt = "Set analysis to " & TmpText
			Dim valAnalysisType As Integer = what.Parameters(0).Value
			If what.Parameters.Count > 1 Then
				If AnaType = AnalysisType.nen3650 Then
					AnalysisOptionKey = CType(what.Parameters(1), KeyParameter(Of NEN3650AnalysisOption)).Key
					TmpText = AnalysisOptionKey.ToString
					AnalOpt &= " (" & TmpText & ")"
					valOption = AnalysisOptionKey
				Else
					If what.Parameters(1).Value Then
						AnalOpt &= " (Include Wallbend-Stresses)"
						valOption = 1
					Else
						AnalOpt &= " (No Wallbend-Stresses)"
						valOption = 0
					End If
				End If
			End If
			PCL_SetAnalysisType(valAnalysisType, valOption)

		End If
	End Sub

	Private Sub ProCommandWaitOn(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PCL_WaitOn(CType(what.Parameters(0), KeyParameter(Of WaitState)).Key)
		End If
	End Sub

	''' <summary>
	''' Turning verbose off saves the splitter position and collapses the verbose pane to 1 pixel;
	''' turning it on restores the saved position.
	''' </summary>
	Private Sub ProCommandVerbose(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			_isVerbose = what.Parameters(0).Value
			If _isVerbose Then
				PclControlForm.Form.SplitContainer1.SplitterDistance = _distVerbose
				PclControlForm.Form.SplitContainer1.Refresh()
			Else
				_distVerbose = PclControlForm.Form.SplitContainer1.SplitterDistance
				PclControlForm.Form.SplitContainer1.SplitterDistance = 1
				PclControlForm.Form.SplitContainer1.Refresh()
			End If

		End If
	End Sub


	''' <summary>
	''' With a Constant as parameter 1 the Ple variable name is taken as given and the return type
	''' defaults to "2"; otherwise the name is the upper-cased PleVariables enum name and parameter
	''' 2 must give the return type. The result goes to the script variable in parameter 0.
	''' </summary>
	Private Sub ProCommandGetPleVar(ByRef what As Command)
		Dim StringName As String
		Dim VarType As Double
		Dim StringValue As String = Nothing
		Dim ReturnType As String
		If what.Parameters.Count > 0 Then
			If TypeOf (what.Parameters(1)) Is Constant Then
				StringName = what.Parameters(1).Value
				If what.Parameters.Count > 2 Then
					ReturnType = what.Parameters(2).Value
				Else
					ReturnType = "2"
				End If
			Else
				StringName = UCase([Enum].GetName(GetType(PleVariables), what.Parameters(1).Value))
				ReturnType = what.Parameters(2).Value
			End If
			VerboseValues = StringName & " = "
			' Names are padded to six characters before lookup, e.g. "ABC" becomes "ABC   ".
			StringName = StringName.PadRight(6)
			Dim StatusCode As Integer = PCL_GetPleVariable(StringName, VarType, StringValue)
			If StatusCode >= 0 Then
				' The string return type is converted for comparison: 1 stores a rounded Integer,
				' 2 a Double, 6 the string value; any other code stores nothing but still leaves
				' the name in the verbose text.
				Select Case ReturnType
					Case 1
						PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = CInt(VarType)
						VerboseValues &= CInt(VarType).ToString
					Case 2
						PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = VarType
						VerboseValues &= VarType.ToString
					Case 6
						PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = StringValue
						VerboseValues &= StringValue
				End Select
			Else
				' A negative status stores the text " NOT FOUND" in the variable, so later script
				' code can test for it.
				PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = " NOT FOUND"
				VerboseValues &= "NOT FOUND!"
			End If
		End If
	End Sub

	''' <summary>
	''' Needs exactly two parameters, the first a Constant with the Ple variable name; otherwise a
	''' message is added to the verbose text and nothing is set. The second value is converted to
	''' Double.
	''' </summary>
	Private Sub ProCommandSetPleVar(ByRef what As Command)
		Dim StringName As String
		Dim VarType As Double
		If what.Parameters.Count = 2 Then
			If TypeOf what.Parameters(0) Is Constant Then
				StringName = what.Parameters(0).Value
			Else
				VerboseValues &= " First parameter of SetPleVar should be a Ple variable name."
				Exit Sub
			End If
			VarType = what.Parameters(1).Value
			PCL_SetPleVariable(StringName, VarType)
			If Not TypeOf what.Parameters(1) Is CellContent Then
				VerboseValues &= VarType
			End If
		End If
	End Sub

	Private Sub ProCommandLastFunction(ByRef what As Command)
		Dim outValue As Integer
		If what.Parameters.Count > 0 Then
			VerboseValues = "Last function processed successfully = "
			Dim StatusCode As Integer = PCL_GetLastFunction(outValue)
			If StatusCode >= 0 Then
				' The status value is divided by 1000 and rounded back to Integer with banker's
				' rounding, e.g. 12500 becomes 12 and 13500 becomes 14.
				outValue = outValue / 1000
				PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = outValue
				VerboseValues &= CInt(outValue).ToString
			Else
				PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = " NOT FOUND"
				VerboseValues &= "could not be determined !!!"
			End If
		End If
	End Sub

	''' <summary>
	''' Needs exactly four parameters: the target variable, then table name and column (both
	''' upper-cased) and the row number.
	''' </summary>
	Private Sub ProCommandGetPleOutputCell(ByRef what As Command)
		Dim Value As Object
		If what.Parameters.Count = 4 Then
			Dim TableName As String = UCase(what.Parameters(1).Value)
			Dim Column As String = UCase(what.Parameters(2).Value)
			Dim Row As Integer = what.Parameters(3).Value
			Value = PCL_ReadOutputTableValue(TableName, Column, Row)
			PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = Value
		End If
	End Sub

	Private Sub ProCommandExtendCDM(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PCL_ExtendCDM(CType(what.Parameters(0), KeyParameter(Of TrueFalse)).Key = TrueFalse.[true])
		End If
	End Sub

	Private Sub ProCommandSetModelOption(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			' The option number is the command ID's integer value minus 29, e.g. an ID whose value
			' is 31 gives 2; this relies on the order of the model-option IDs in CommandID.
			Dim valOption As Integer = CType(what.ID, Integer) - 29
			Dim valChoice As Integer = what.Parameters(0).Value
			PCL_SetModelOption(what.ID.ToString, valOption, valChoice)
		End If
	End Sub

	''' <summary>
	''' This and the next three handlers expect at least one parameter and pass its value unchecked.
	''' </summary>
	Private Sub ProCommandSetBack(ByRef what As Command)
		PCL_SetBack(what.Parameters(0).Value)
	End Sub

	Private Sub ProCommandUnLock(ByRef what As Command)
		PCL_UnLock(what.Parameters(0).Value)
	End Sub

	Private Sub ProCommandSetErrorLevel(ByRef what As Command)
		PCL_SetErrorLevel(what.Parameters(0).Value)
	End Sub

	Private Sub ProCommandProcess(ByRef what As Command)
		PCL_Process(what.Parameters(0).Value)
	End Sub

	''' <summary>
	''' Joins the formatted values of all parameters with no separator, skipping DBNull. Print
	''' output goes to a .log file, overwritten on its first use in a run and kept open until
	''' ProcessCommands ends; message output goes to the form's message box.
	''' </summary>
	Private Sub ProCommandPrint(ByRef what As Command, Optional ByVal actualCommandID As CommandID = CommandID.print)
		Dim printString As String = Nothing
		If what.Parameters.Count > 0 Then
			For Each param As IParameter In what.Parameters
				If Not IsDBNull(param.Value) Then printString &= PCL_VerboseFormat(param.Value)
			Next
			If actualCommandID = CommandID.print Then
				If IsNothing(_resultLog) Then
					_resultLog = New StreamWriter(_phFileName & ".log", False)
				End If
				_resultLog.WriteLine(printString)
			Else
				PclControlForm.Form.textPclMessage.Text &= printString & vbCrLf
				ScrollToEndMessage()

			End If
		End If
	End Sub

	''' <summary>
	''' Joins the raw values of parameters 1 onward, unformatted unlike print, into the variable in
	''' parameter 0; it does nothing if that parameter is not a variable or no values follow.
	''' </summary>
	Private Sub ProCommandConcatenate(ByRef what As Command)
		Dim printString As String = Nothing
		If TypeOf what.Parameters(0) Is PCLVariable And what.Parameters.Count > 1 Then
			For i As Integer = 1 To what.Parameters.Count - 1
				Dim param As IParameter = what.Parameters(i)
				printString &= param.Value
			Next
			PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = printString
		End If
	End Sub


	Private Sub ProCommandTest(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			For Each param As IParameter In what.Parameters
				PCL_TestTable(param.Value.ToString)
			Next
		End If
	End Sub

	Private Sub ProCommandToggleTable(ByRef what As Command)
		Dim TableName As String = what.Parameters(0).Value.ToString
		Dim ToggleStatus As Boolean = PCL_GetToggleStatus(TableName)
		Dim ShowHide As Integer = CType(what.Parameters(1), KeyParameter(Of ToggleTypes)).Key
		PCL_ToggleTable(TableName, ShowHide)
	End Sub

	''' <summary>
	''' Stores parameter 1's value into the variable or table cell named by parameter 0. Any
	''' exception is swallowed, so a failing assignment does not stop the run.
	''' </summary>
	Private Sub ProCommandAssign(ByRef what As Command)
		Try
			If TypeOf what.Parameters(0) Is PCLVariable Then
				PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = what.Parameters(1).Value
				If TypeOf what.Parameters(1) Is Constant Or TypeOf what.Parameters(1) Is PCLVariable Then
					VerboseValues = PCL_VerboseFormat(what.Parameters(1).Value)
				End If
				VerboseValues = "Assign " & VerboseValues
			ElseIf TypeOf what.Parameters(0) Is CellContent Then
				Dim myCell As CellContent = what.Parameters(0)
				If PCL_WriteTable(myCell.TableName, myCell.ColumnName, myCell.RowNumber, what.Parameters(1).Value, _phFileName) Then
					VerboseValues = "Assign " & PCL_VerboseFormat(what.Parameters(1).Value)
				Else
					VerboseValues = "FAILED!"
				End If
			End If
		Catch
		End Try
	End Sub

	Private Sub ProCommandRowNumber(ByRef what As Command)
		Dim nRows As Integer = PCL_GetRowNumber(what.Parameters(1).Value)
		If TypeOf what.Parameters(0) Is PCLVariable Then
			PCLVariables(CType(what.Parameters(0), PCLVariable).Name) = nRows
			VerboseValues = "Number of rows: " & nRows
		ElseIf TypeOf what.Parameters(0) Is CellContent Then
			Dim myCell As CellContent = TryCast(what.Parameters(0), CellContent)
		End If
	End Sub

	''' <summary>
	''' Parameter 0 names the table; the new row number is stored into parameter 1 when it is a
	''' variable, and a value of 0 or less is reported as failure.
	''' </summary>
	Private Sub ProCommandAddTableRow(ByRef what As Command)
		Dim nRow As Integer = PCL_AddTableRow(what.Parameters(0).Value, _phFileName)
		If TypeOf what.Parameters(1) Is PCLVariable Then
			PCLVariables(CType(what.Parameters(1), PCLVariable).Name) = nRow
		ElseIf TypeOf what.Parameters(0) Is CellContent Then
			Dim myCell As CellContent = TryCast(what.Parameters(0), CellContent)
		End If
		If nRow > 0 Then
			VerboseValues = "Added row: " & nRow
		Else
			VerboseValues = "Adding row failed !!!"
		End If
	End Sub

	''' <summary>
	''' A failed delete sets PCLAbort, so the main loop stops after this command.
	''' </summary>
	Private Sub ProCommandDelTableRow(ByRef what As Command)
		Dim nRow As Integer = what.Parameters(1).Value
		Dim isOk As Boolean = PCL_DelTableRow(what.Parameters(0).Value, nRow, _phFileName)
		If Not isOk Then
			VerboseValues = "Delete tablerow failed !!!, PCL aborted."
			PCLAbort = True
		Else
			VerboseValues = "Row " & nRow & " deleted."
		End If
	End Sub

	''' <summary>
	''' When the condition is false, execution jumps to the stored index, leaving the loop; when
	''' true it falls through into the body.
	''' </summary>
	Private Sub ProCommandWhile(ByRef what As Command)
		If Not what.Parameters(0).Value Then
			_commandIndex = CType(what, PointingCommand).CommandIndex
		End If
		VerboseValues = "While " & VerboseValues
	End Sub

	Private Sub ProCommandEndWhile(ByRef what As Command)
		' Jumps unconditionally to the stored index minus one, e.g. a stored index of 5 makes the
		' command at index 4 run next, so the loop condition is tested again.
		_commandIndex = CType(what, PointingCommand).CommandIndex - 1
	End Sub

	''' <summary>
	''' A false condition jumps to the stored index minus one and pushes True, marking that no
	''' branch has run yet; a true condition pushes False. If evaluating the condition throws, False
	''' is pushed without a jump, so the body runs.
	''' </summary>
	Private Sub ProCommandIf(ByRef what As Command)
		Try
			If Not what.Parameters(0).Value Then
				_commandIndex = CType(what, PointingCommand).CommandIndex - 1
				_breakIfs.Add(True)
			Else
				_breakIfs.Add(False)
			End If
		Catch
			_breakIfs.Add(False)
		End Try
		VerboseValues = "If " & VerboseValues
	End Sub

	''' <summary>
	''' While no branch has run, a false condition jumps on and a true one marks the block as
	''' handled and runs its body; once a branch has run, every elseif jumps. With no open if, Last
	''' throws and ends the run.
	''' </summary>
	Private Sub ProCommandElseIf(ByRef what As Command)
		If _breakIfs.Last Then
			If Not what.Parameters(0).Value Then
				_commandIndex = CType(what, PointingCommand).CommandIndex - 1
			Else
				_breakIfs(_breakIfs.Count - 1) = False
			End If
		Else
			_commandIndex = CType(what, PointingCommand).CommandIndex - 1
		End If
		VerboseValues = "ElseIf " & VerboseValues
	End Sub

	Private Sub ProCommandElse(ByRef what As Command)
		' The else body runs only when no earlier branch of the block ran.
		If Not _breakIfs.Last Then _commandIndex = CType(what, PointingCommand).CommandIndex - 1
	End Sub

	Private Sub ProCommandEndIf(ByRef what As Command)
		' Pops the entry for the innermost block, so each if needs its own endif for the stack to
		' stay in step.
		_breakIfs.RemoveAt(_breakIfs.Count - 1)
	End Sub

	Private Sub ProCommandClose()
		PCL_CloseProject()
	End Sub

	Private Sub ProCommandSave()
		PCL_SaveProject()
	End Sub

	Private Sub ProCommandCopyInputSecondary()
		PCL_CopySecondary(PleCopyOptions.INPUTOnly)
	End Sub

	Private Sub ProCommandCopyAllSecondary()
		PCL_CopySecondary(PleCopyOptions.AllTables)
	End Sub

	Private Sub ProCommandSerialize(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PclControlForm.Form.userMessage.Text = "Serializing " & what.Parameters(0).Value.ToString & " ..."
			PCL_Serialize(what.Parameters(0).Value.ToString)
			PclControlForm.Form.userMessage.Text = "Serializing " & what.Parameters(0).Value.ToString & " done"
		End If
	End Sub

	Private Sub ProCommandExitPle()
		PCL_ExitPle()
	End Sub

	Private Sub ProCommandExitPCL()
		PCLAbort = True
	End Sub

	Private Sub ProCommandSaveAs(ByRef what As Command)
		If what.Parameters.Count > 0 Then
			PCL_SaveProjectAs(what.Parameters(0).Value.ToString)
		End If
	End Sub

	Private Sub ProCommandWait(ByRef what As Command)
		Dim Seconds As Integer = what.Parameters(0).Value
		PCLWaitSeconds(Seconds)
	End Sub
	''' <summary>
	''' Blocks the script for the given seconds while PCL_DoEvents keeps the form responsive, so the
	''' cancel and abort buttons can set WaitAbort or PCLAbort. The countdown is recomputed from the
	''' deadline each pass, e.g. 10 seconds shows 10, 9 and so on down to 0.
	''' </summary>
	Private Sub PCLWaitSeconds(Seconds As Integer)
		PclControlForm.Form.PausePCL.Visible = False
		PclControlForm.Form.AbortWait.Visible = True
		PclControlForm.Form.Refresh()
		PclControlForm.Form.KeyPreview = True
		Dim tEnd As Date = Now.AddSeconds(Seconds)
		Do
			Seconds = DateDiff(DateInterval.Second, Now, tEnd)
			PclControlForm.Form.pclMessage.Text = "Waiting for " & Seconds & " seconds ..."
			PCL_DoEvents()
		Loop While Not WaitAbort AndAlso Not PCLAbort AndAlso tEnd >= Now
		' Both flags are cleared so a cancelled wait or finished pause does not affect the next
		' wait.
		WaitAbort = False
		PausePCL = False
		PclControlForm.Form.AbortWait.Visible = False
		PclControlForm.Form.PausePCL.Visible = True
		PclControlForm.Form.pclMessage.Text = "Executing PCL command file"
		PclControlForm.Form.Refresh()
	End Sub
End Class
