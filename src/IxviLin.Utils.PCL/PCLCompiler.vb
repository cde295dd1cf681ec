Option Explicit On
Imports System.IO
Imports IxviLin.Common.Utils
Imports IxviLin.Common.Core.Enums
Imports IxviLin.App.Core.ModPCLCalls
Imports IxviLin.HardwareKey.Utility
Imports IxviLin.Utils.Excel.RangeConstants

Public Class PCLCompiler
    Implements IDisposable

    ''' <summary>
    ''' Path of the PCL source file read by Compile; the error log is written beside it under the
    ''' same path plus ".err".
    ''' </summary>
    Private ReadOnly _fileName As String
    ''' <summary>
    ''' Replacement texts for the placeholders %1, %2 and %3, by position; Nothing or a too-short
    ''' array leaves the unmatched placeholders in the line as plain text.
    ''' </summary>
    Private ReadOnly _parameters As String()

    ''' <summary>
    ''' Filled only with names a parser has taken as an assignment target (through AddPCLVariable),
    ''' each with Nothing as value; reading a name not yet in it produces a "not yet declared"
    ''' warning, so the order of lines in the file matters.
    ''' </summary>
    Friend PCLVariables As Dictionary(Of String, Object) = Nothing ' Key contains full name of PCL variable
    ''' <summary>
    ''' Accepted commands in file order, without comments, remarks or rejected lines; every
    ''' CommandIndex set by Compile is a 0-based position in this list.
    ''' </summary>
    Friend CommandList As List(Of Command) = Nothing
    ''' <summary>
    ''' Holds one verbose source line for each entry of CommandList at the same index, taken before
    ''' %n substitution, with tabs expanded to four blanks and trailing blanks removed.
    ''' </summary>
    Friend StringsVerbose As List(Of String) = Nothing                ' Contains the converted PCL commands

    ''' <summary>
    ''' Created on the first call to WriteErrorToOutput, so it stays Nothing when a file compiles
    ''' without any message; Compile tests it to decide whether to write the closing summary.
    ''' </summary>
    Private _outputLog As StreamWriter = Nothing
    ''' <summary>
    ''' Counts every physical line read, including blank and comment lines, so that messages can
    ''' name the line in the file; it is set to zero only at construction.
    ''' </summary>
    Private _currentLineNumber As Integer = 0
    ''' <summary>
    ''' Set by WriteErrorToOutput and cleared before each line, it tells Compile that a parser has
    ''' already logged a specific reason, so the generic "Command not recognized" is not added on
    ''' top.
    ''' </summary>
    Private _errMesGiven As Boolean

#Region " IDisposable Support "
    ' Prevent calls to methods after disposing
    Private _disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only the first Dispose does work; later calls just set the flag again.
        If Not Me._disposedValue Then
            ' The writer is a managed object, so it is released only on the explicit Dispose path,
            ' where disposing is True.
            If disposing Then
                ' N.B. important to discard all objects (streams) in order to release objects instancenames.
                If Not _outputLog Is Nothing Then _outputLog.Dispose()
            End If
        End If
        Me._disposedValue = True
    End Sub

    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime that a finalizer run is unnecessary once Dispose has cleaned up.
        GC.SuppressFinalize(Me)
    End Sub

#End Region


    ''' <summary>
    ''' Only stores the arguments; no file is touched until Compile runs, so a missing file shows up
    ''' there.
    ''' </summary>
    Friend Sub New(fileName As String, Optional ByRef parameters As String() = Nothing)
        _fileName = fileName
        _parameters = parameters
    End Sub


    ''' <summary>
    ''' Returns False when any line was rejected (its parser returned Nothing or threw), when the
    ''' if/while structure does not balance, or when reading stopped on an exception. Messages
    ''' logged for lines that were still accepted, such as the "???" warnings, leave it True. It
    ''' recreates PCLVariables, CommandList and StringsVerbose, so each call compiles from scratch,
    ''' and it also writes to the form and may pause before returning.
    ''' </summary>
    Protected Friend Function Compile() As Boolean
        ' Returns true if all the commands are converted (and no syntax problems have been detected)
        PCLVariables = New Dictionary(Of String, Object)
        CommandList = New List(Of Command)
        StringsVerbose = New List(Of String)
        Dim errMessage As String
        Dim strOneOrLess As String
        Dim blnSyntax As Boolean = True
        Dim pclCommand As Command
        ' Stack of open control commands (if, while, elseif, else) whose CommandIndex still waits
        ' for the position of their closing or next branch command; its top is the innermost open
        ' block.
        Dim listEndCommands As New List(Of PointingCommand)
        ' Kept equal to CommandList.Count after each Add, so while a line is handled it already
        ' holds the position of the command that will follow it.
        Dim cmdIndex As Integer = 0
        Dim line As String

        StringsVerbose.Clear()
        ' The reader is created outside the Try, so a missing or locked file throws straight out
        ' of Compile before the form is cleared or any log is written.
        Dim reader As StreamReader = New StreamReader(_fileName)
        ' remove all previous messages
        PclControlForm.Form.textPclMessage.Text = Nothing
        PclControlForm.Form.textVerbose.Text = Nothing
        PclControlForm.Form.textVerboseValues.Text = Nothing
        PclControlForm.Form.userMessage.Text = Nothing
        Try
            Dim str As String
            ' Peek returns -1 at the end of the stream, so the loop reads every line, including a
            ' last line without a line break.
            While (reader.Peek() >= 0)
                str = reader.ReadLine()
                line = str
                ' skipSemicolon returns the trimmed executable text and, through its ByRef
                ' argument, overwrites str with the verbose form of the same line; both come from
                ' the raw text, so str never contains the %n substitutions made below.
                line = skipSemicolon(line, str)
                ' Counted before any test, so blank and comment lines still advance the number
                ' used in messages.
                _currentLineNumber += 1 ' increment line number for error logging
                _errMesGiven = False
                ' Empty results (blank lines and lines holding only a ';' comment) are skipped
                ' entirely and get no entry in CommandList or StringsVerbose.
                If line.Length > 0 Then
                    ' Substitution happens after comment stripping, so a ';' inside a parameter
                    ' value is not treated as a comment. Example: with parameters
                    ' {"'C:\p\a.plex'"} the line "open %1" becomes "open 'C:\p\a.plex'"; with an
                    ' empty array the %1 text stays and is parsed as written.
                    If (line.Contains("%1") AndAlso Not IsNothing(_parameters)) Then
                        If (_parameters.Length > 0) Then line = line.Replace("%1", _parameters(0))
                    End If
                    If (line.Contains("%2") AndAlso Not IsNothing(_parameters)) Then
                        If (_parameters.Length > 1) Then line = line.Replace("%2", _parameters(1))
                    End If
                    If (line.Contains("%3") AndAlso Not IsNothing(_parameters)) Then
                        If (_parameters.Length > 2) Then line = line.Replace("%3", _parameters(2))
                    End If
                    ' Parsers use Substring and parse calls that can throw on short or malformed
                    ' lines; catching here keeps one bad line from ending the whole compile.
                    Try
                        pclCommand = GetCommand(line)
                    Catch ex As Exception
                        ' A parser that throws rejects its line like one that returns Nothing.
                        WriteErrorToOutput(line & vbCrLf & ">>>       " & ex.Message)
                        pclCommand = Nothing
                    End Try
                    ' A Nothing command marks the line as rejected; it is not added to
                    ' CommandList, so the positions of the following commands stay consistent.
                    If IsNothing(pclCommand) Then
                        ' If the parser already explained the failure, only that message stands.
                        If _errMesGiven = False Then
                            errMessage = line & vbCrLf & ">>>       Command not recognized"
                            WriteErrorToOutput(errMessage)
                        End If
                        _errMesGiven = False
                        ' The red status text is set only on the first error; later errors just
                        ' add messages.
                        If blnSyntax Then
                            PclControlForm.Form.pclMessage.Text = "Error(s) in PCL command file"
                            PclControlForm.Form.pclMessage.Appearance.ForeColor = System.Drawing.Color.Red
                            PclControlForm.Form.pclMessage.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                            PclControlForm.Form.Refresh()
                            blnSyntax = False
                        End If
                    ElseIf pclCommand.ID <> CommandID.comment AndAlso pclCommand.ID <> CommandID.remark Then
                        ' Incremented before the Add below, so while this line is handled cmdIndex
                        ' equals the position of the next command.
                        cmdIndex += 1
                        StringsVerbose.Add(str)
                        ' A closing or branching command resolves the innermost open command.
                        ' Endwhile and endif end a block, while else and elseif end the previous
                        ' branch and, being PointingCommand objects, open a new one further down.
                        If pclCommand.ID = CommandID.endwhile Or pclCommand.ID = CommandID.endif Or pclCommand.ID = CommandID.else Or pclCommand.ID = CommandID.elseif Then
                            If pclCommand.ID = CommandID.endwhile Then
                                ' set command index to execute when a logical statement is true on its corresponding while command
                                If listEndCommands.Count > 0 Then
                                    ' Endwhile jumps back to the first command of the loop body.
                                    ' Example: with "while" at position 0, "print" at 1,
                                    ' "endwhile" at 2 and "print" at 3, the endwhile gets 0 + 1 =
                                    ' 1.
                                    CType(pclCommand, PointingCommand).CommandIndex = CommandList.IndexOf(listEndCommands.Last) + 1
                                Else
                                    errMessage = line & vbCrLf & ">>>       No accompanying WHILE statement for ENDWHILE"
                                    WriteErrorToOutput(errMessage)
                                    blnSyntax = False
                                End If
                            End If
                            ' set command index to execute when a logical statement is false or when while loop is end reached
                            If listEndCommands.Count > 0 Then
                                ' The open command gets the position after the current one. In the
                                ' example above the while gets 3; in if(0) … else(2) … endif(4),
                                ' the if gets 3 and the else later gets 5.
                                listEndCommands.Last.CommandIndex = cmdIndex
                                ' Popping after linking keeps the enclosing block on top, so
                                ' nested blocks resolve from the inside out.
                                listEndCommands.RemoveAt(listEndCommands.Count - 1)
                            Else
                                errMessage = line & vbCrLf & ">>>       No accompanying WHILE statement for ENDWHILE"
                                WriteErrorToOutput(errMessage)
                                blnSyntax = False
                            End If
                        End If
                        ' Endwhile is never pushed because it needs no later target; every other
                        ' PointingCommand, including else and elseif, is pushed so that the next
                        ' branch or end command can set its target.
                        If Not pclCommand.ID = CommandID.endwhile Then
                            If TypeOf pclCommand Is PointingCommand Then
                                ' Only control statement commands like if, while, case, elseif do hold some information
                                ' to find the next command to execute.
                                ' This information must be resolved in the next command, or within the immediate
                                ' start command, if the endcommand immediately follows.
                                listEndCommands.Add(CType(pclCommand, PointingCommand))
                            End If
                        End If
                        ' The command is added even when the block checks above found a mismatch;
                        ' the result is still False through blnSyntax.
                        CommandList.Add(pclCommand)
                    End If
                End If
            End While
        Catch exc As Exception
            ' Any exception not caught per line, such as an I/O failure on ReadLine, ends the
            ' read; the remaining lines are not compiled, and the reason goes to the form, not to
            ' the .err log.
            PclControlForm.Form.textVerboseValues.Text &= "Unable to continue the PCL process!" & vbCrLf & "Error: " & exc.Message
            PclControlForm.Form.userMessage.Text = "PCL Exception: " & exc.Message
            PclControlForm.Form.userMessage.ForeColor = System.Drawing.Color.Red
            blnSyntax = False
        End Try
        ' Reached both after a normal end of file and after an exception handled above.
        reader.Close()

        ' Anything still on the stack is an if, while, elseif or else without its closing command.
        If listEndCommands.Count > 0 Then
            errMessage = ">>>       Missing endif/endwhile!" & """"
            WriteErrorToOutput(errMessage)
            blnSyntax = False
        End If

        ' The summary, the log close and the pause happen only when at least one message was
        ' written.
        If Not IsNothing(_outputLog) Then
            ' Example: for "C:\p\run.pcl" with only warnings, the log ends with "Please refer to
            ' 'C:\p\run.pcl.err' for syntax warnings."
            strOneOrLess = vbCrLf & "Please refer to '" & _fileName & ".err' for syntax"
            If blnSyntax Then
                strOneOrLess = strOneOrLess & " warnings."
                WriteErrorToOutput(strOneOrLess)
            Else
                strOneOrLess = strOneOrLess & " errors" & " and warnings." & vbCrLf & vbCrLf & "ERRORS IN PCL COMMANDS !!!"
                WriteErrorToOutput(strOneOrLess)
            End If
            ' Closing flushes the .err file so it can be opened while the program keeps running.
            Me._outputLog.Close()

            ' Pauses with a fixed delay of 3000 through RunTimeUtils.Wait before the status label
            ' is reset, so the error styling stays visible for that time.
            IxviLin.Common.Utils.RunTimeUtils.Wait(3000)

            ' The label returns to the default black, non-bold prompt whatever the outcome.
            PclControlForm.Form.pclMessage.Text = "Please select a PCL command file"
            PclControlForm.Form.pclMessage.Appearance.ForeColor = System.Drawing.Color.Black
            PclControlForm.Form.pclMessage.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
        End If


        Return blnSyntax

    End Function

    Private Sub WriteErrorToOutput(errorLine As String)
        If (errorLine.IndexOf(vbCrLf) > 0) Then
            errorLine = "line " & CStr(_currentLineNumber) & ": " & vbCrLf & errorLine
        End If
        ' The log is opened on first use with append set to False, so the first message of a run
        ' replaces any .err left from an earlier run.
        If IsNothing(_outputLog) Then
            Me._outputLog = New StreamWriter(_fileName & ".err", False)
        End If
        Me._outputLog.WriteLine(errorLine)
        PclControlForm.Form.textPclMessage.Text &= errorLine & vbCrLf
        ' Any message, warning or error, sets the flag that Compile uses to suppress its generic
        ' message.
        Me._errMesGiven = True

    End Sub

    ''' <summary>
    ''' Scans left to right for a ';' that is not inside a pair of single quotes; a quote pair found
    ''' before the next ';' moves the search past its closing quote. Example: "print 'a;b' ; note"
    ''' finds ';' at 8 inside the string from 6 to 10, restarts at 11, finds ';' at 12 with no quote
    ''' before it, and returns "print 'a;b'".
    ''' </summary>
    Private Function skipSemicolon(pclLine As String, ByRef verboseLine As String) As String
        ' Returns pclLine, truncated from semicolon outside a string
        ' If pclLine starts with a ';' or ''', an empty verboseLine is returned.
        ' Similarly when the semicolon or ''' comment only contains blanks
        ' The verboseLine will differ when levels (tabs) are provided.
        ' Currently, tabs are replaced by four blanks.
        Dim lenStr As Integer = pclLine.Length
        ' An empty line is returned as is, with an identical verbose text.
        If lenStr <= 0 Then
            verboseLine = pclLine
            Return pclLine
        End If
        ' Replace TAB by 4 blanks
        pclLine = pclLine.Replace(vbTab, "    ")
        ' Search start; after each quoted string it moves past the closing quote.
        Dim ikar As Integer = 0
        ' lenStr is the length before tab expansion; expansion only lengthens the line, so every
        ' index within this bound is valid.
        While ikar < lenStr    ' find end of string
            Dim ndxSemicolon As Integer = pclLine.IndexOf(";", ikar)
            ' No ';' from here on means no comment, so only the trailing blanks are removed.
            If ndxSemicolon < 0 Then
                Return skipSemicolonBlanks(-1, pclLine, verboseLine)
            End If
            Dim ndxQuote As Integer = pclLine.IndexOf("'", ikar)
            ' A ';' that comes before the next quote, or with no quote at all, starts the comment.
            If ndxQuote < 0 Or ndxQuote > ndxSemicolon Then
                Return skipSemicolonBlanks(ndxSemicolon, pclLine, verboseLine)
            End If
            ' Search for the end of the string
            Dim ndxEndQuote As Integer = pclLine.IndexOf("'", ndxQuote + 1)
            ' The search starts after the opening quote, so any closing quote found has an index
            ' of at least 1.
            If ndxEndQuote > 0 Then
                ' Continuing after the closing quote keeps a ';' inside the string from being
                ' taken as a comment.
                ikar = ndxEndQuote + 1
            Else
                ' something is wrong in the string, assume it is meant as comment
                Return skipSemicolonBlanks(ndxSemicolon - 1, pclLine, verboseLine)
            End If
        End While
        ' Reached when the last quoted string ends at the end of the line, so there is nothing to
        ' cut.
        Return skipSemicolonBlanks(-1, pclLine, verboseLine)

    End Function

    ''' <summary>
    ''' ikar is the cut position, or -1 for no cut. The verbose text keeps its leading blanks, so
    ''' the source indentation shows in verbose output, while the returned command text is trimmed
    ''' on both sides. Example: "    x = 1 ; set" with ikar 10 gives the verbose "    x = 1" and the
    ''' command "x = 1".
    ''' </summary>
    Private Function skipSemicolonBlanks(ikar As Integer, pclLine As String, ByRef verboseLine As String) As String
        ' Truncates the semicolon and any preceding blanks and sets verboseLine without any trailing blanks.
        ' If no semi colon is found, just trailing blanks will be removed.
        If ikar >= 0 Then pclLine = pclLine.Substring(0, ikar)
        verboseLine = pclLine.TrimEnd(" "c) ' verboseLine contains tabs for verbose logging.
        Return pclLine.Trim() ' no need to restore tabs in executed commands. 
    End Function
    ''' <summary>
    ''' Picks the parser from the first blank-separated word, compared in lower case against the
    ''' names of CommandID, so matching relies on the member names being lower case. A first word
    ''' that is not a command name turns the line into an assignment by inserting "assign " in
    ''' front, so "x = 3" is parsed as "assign x = 3". A variable whose name equals a command word,
    ''' such as "print = 3", is parsed as that command instead.
    ''' </summary>
    Private Function GetCommand(pclLine As String) As Command
        Dim arrStr As String() = pclLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        ' A line left blank, for example after a %n placeholder was replaced by empty text, yields
        ' a comment, so Compile drops it.
        If arrStr.Length <= 0 Then Return New Command(CommandID.comment, Nothing)
        Dim strID As String = arrStr(0).ToLowerInvariant().Trim()
        If Not [Enum].GetNames(GetType(CommandID)).Contains(strID) Then
            strID = "assign"
            pclLine = pclLine.Insert(0, strID & " ")
        End If

        Dim cmdID As CommandID = [Enum].Parse(GetType(CommandID), strID)
        ' The short forms (ass, pri, mes, pro, com, c, rem, r) share the parser of their long
        ' form.
        Select Case cmdID
            Case CommandID.opennew
                Return GetCommandOpenNew(pclLine)
            Case CommandID.open
                Return GetCommandOpen(pclLine, CommandID.open)
            Case CommandID.openparent
                Return GetCommandOpenParent(pclLine)
            Case CommandID.opensecondary
                Return GetCommandOpenSecondary(pclLine)
            Case CommandID.copyinputsecondary
                Return GetCommandCopyInputSecondary(pclLine)
            Case CommandID.copyallsecondary
                Return GetCommandCopyAllSecondary(pclLine)
            Case CommandID.prepareverify
                Return GetCommandPrepareVerify(pclLine)
            Case CommandID.serialize
                Return GetCommandSerialize(pclLine)
            ' Both spellings lead to the same serialize parser.
            Case CommandID.serialise
                Return GetCommandSerialize(pclLine)
            Case CommandID.getpleoutputcell
                Return GetCommandGetPleOutputCell(pclLine)
            Case CommandID.while
                Return GetCommandWhile(pclLine, CommandID.while)
            Case CommandID.endwhile
                Return GetCommandEndWhile(pclLine)
            Case CommandID.if
                Return GetCommandIf(pclLine)
            Case CommandID.elseif
                Return GetCommandElseIf(pclLine)
            Case CommandID.else
                Return GetCommandElse(pclLine)
            Case CommandID.endif
                Return GetCommandEndIf(pclLine)
            Case CommandID.assign, CommandID.ass
                Return GetCommandAssign(pclLine)
            Case CommandID.print, CommandID.pri
                Return GetCommandPrint(pclLine)
            Case CommandID.message, CommandID.mes
                Return GetCommandMessage(pclLine)
            Case CommandID.setback
                Return GetCommandSetBack(pclLine, CommandID.setback)
            Case CommandID.unlock
                Return GetCommandUnLock(pclLine)
            Case CommandID.toggletable
                Return GetCommandToggleTable(pclLine)
            Case CommandID.addtablerow
                Return GetCommandAddTableRow(pclLine)
            Case CommandID.deltablerow
                Return GetCommandDelTableRow(pclLine)
            Case CommandID.process, CommandID.pro
                Return GetCommandProcess(pclLine)
            Case CommandID.lastfunction
                Return GetCommandLastFunction(pclLine)
            Case CommandID.test
                Return GetCommandTest(pclLine)
            Case CommandID.getplevar
                Return GetCommandGetPleVar(pclLine)
            Case CommandID.setplevar
                Return GetCommandSetPleVar(pclLine)
            Case CommandID.setphase
                Return GetCommandSetPhase(pclLine)
            Case CommandID.setanalysis
                Return GetCommandSetAnalysis(pclLine)
            Case CommandID.bendangle
                ' All model options share one parser, which receives the ID to know which option
                ' it sets.
                Return GetCommandModelOption(pclLine, cmdID)
            Case CommandID.geometrymodel
                Return GetCommandModelOption(pclLine, cmdID)
            Case CommandID.sectionmodel
                Return GetCommandModelOption(pclLine, cmdID)
            Case CommandID.materialmodel
                Return GetCommandModelOption(pclLine, cmdID)
            Case CommandID.soilring
                Return GetCommandModelOption(pclLine, cmdID)
            Case CommandID.soilmodel
                Return GetCommandModelOption(pclLine, cmdID)
            Case CommandID.ovalisationredis
                Return GetCommandModelOption(pclLine, cmdID)
            Case CommandID.loadingredis
                Return GetCommandModelOption(pclLine, cmdID)
            Case CommandID.save
                Return GetCommandSave(pclLine)
            Case CommandID.saveas
                Return GetCommandSaveAs(pclLine)
            Case CommandID.xlopenworkbook
                Return GetCommandXLOpenWorkbook(pclLine, CommandID.xlopenworkbook)
            Case CommandID.xlopensheet
                Return GetCommandXLOpenSheet(pclLine)
            Case CommandID.xlexportcolumn
                Return GetCommandXLExportColumn(pclLine)
            Case CommandID.xlexportrow
                Return GetCommandXLExportRow(pclLine)
            Case CommandID.xlexportvalue
                Return GetCommandXLExportValue(pclLine)
            Case CommandID.xlimportvalue
                Return GetCommandXLImportValue(pclLine)
            Case CommandID.xlimporttables
                Return GetCommandXLImportTables(pclLine)
            Case CommandID.xlremoverows
                Return GetCommandXLRemoveRows(pclLine)
            Case CommandID.xlcloseworkbook
                Return GetCommandXLCloseWorkbook(pclLine)
            Case CommandID.equalstring
                Return GetCommandEqualString(pclLine)
            Case CommandID.concatenate
                Return GetCommandConcatenate(pclLine)
            Case CommandID.rownumber
                Return GetCommandRowNumber(pclLine)
            Case CommandID.close
                Return GetCommandClose(pclLine)
            Case CommandID.seterrorlevel
                Return GetCommandSetErrorLevel(pclLine)
            Case CommandID.waiton
                Return GetCommandWaitOn(pclLine)
            Case CommandID.wait
                Return GetCommandWait(pclLine)
            Case CommandID.extendcdm
                Return GetCommandExtendCDM(pclLine)
            Case CommandID.exitple
                Return GetCommandExitPle(pclLine)
            Case CommandID.exitpcl
                Return GetCommandExitPCL(pclLine)
            Case CommandID.verbose
                Return GetCommandVerbose(pclLine)
            ' All comment and remark aliases are normalized to two IDs, which are the IDs Compile
            ' tests to drop these lines.
            Case CommandID.com, CommandID.c, CommandID.comment
                Return New Command(CommandID.comment, Nothing)
            Case CommandID.[rem], CommandID.r, CommandID.remark
                Return New Command(CommandID.remark, Nothing)
            ' Compile reports a CommandID with no parser here as "Command not recognized".
            Case Else
                ' All valid possible commands should be present
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Takes no parameters; it is a PointingCommand so that Compile can give it the position after
    ''' its matching endif or next branch.
    ''' </summary>
    Private Function GetCommandElse(pclLine As String) As Command
        ' Returns else command
        Return New PointingCommand(CommandID.else, Nothing)
    End Function

    ''' <summary>
    ''' Parses "target = operand {operator operand}" into Command(assign, [target, value]). The
    ''' value is the single operand or, when any arithmetic operator occurs, an Evaluation over all
    ''' operands and operators in left-to-right order. Example: "assign x = a + 2" gives [X,
    ''' Evaluation([A, 2], [plus])]. A leading sign becomes a zero operand, so "x = -5" gives
    ''' Evaluation([0, 5], [minus]). With "==" the target itself is the first operand, so "x == + 1"
    ''' gives Evaluation([X, 1], [plus]).
    ''' </summary>
    Private Function GetCommandAssign(pclLine As String) As Command
        Dim msg As String
        ' Assign is the only command that allows arithmatic operators,
        ' but it cannot have logical operators.
        ' A double '=' also adds the assigned item as first operand of the right side.
        Dim arithmaticOperator As ArithmaticOperators
        Dim arrOperators As New List(Of ArithmaticOperators)
        Dim leftItem As IParameter = Nothing ' contains left term of an assign command. If it is set, this implies a (double) assign
        Dim lastInsertValue As IParameter
        Dim listParameters As New List(Of IParameter)
        Dim arrParametersExec As New List(Of IParameter)
        Dim nkar As Integer
        Dim lenStr As Integer
        Dim blnValid As Boolean = True
        ' SkipBlanks skips the command word ("assign" or the inserted prefix) and returns where
        ' the target starts.
        nkar = SkipBlanks(pclLine, 1)
        lenStr = pclLine.Length

        ' errStr is the text after the command word and is quoted in every message of this
        ' command.
        Dim errStr = pclLine.Substring(nkar).Trim()

        ' Each pass consumes at most one operator and one operand; lenStr is reset to the length
        ' of the remaining text so that nkar, the end of the last token, is compared with the same
        ' string.
        While nkar < lenStr
            pclLine = pclLine.Substring(nkar).Trim()
            nkar = 0
            If IsArithmaticOperator(pclLine, arithmaticOperator, nkar) Then
                ' A sign right after "=" has no left operand, so a constant 0 is put in front;
                ' after "==" the target already fills that place. lenStr is passed as the position
                ' argument here and is reassigned below before it is read.
                If Not IsNothing(leftItem) AndAlso arrParametersExec.Count = 0 Then
                    arrParametersExec.Add(GetParameter("0", lenStr))
                End If
                arrOperators.Add(arithmaticOperator)
                ' Operators are one character, so one character is cut.
                pclLine = pclLine.Substring(1).Trim()
                nkar = 0
            End If
            Dim logicalOperator As LogicalOperators = LogicalOperators.eq
            ' A logical operator is logged and skipped so the rest of the line can still be
            ' checked for more messages.
            If IsLogicalOperator(pclLine, logicalOperator, nkar) Then
                msg = errStr & vbCrLf & ">>>       Logical operators not allowed in ASSIGN command"
                WriteErrorToOutput(msg)
                ' wrong input -> what to do one has no idea about intention
                blnValid = False
                pclLine = pclLine.Substring(nkar).Trim()
                nkar = 0
            End If
            lenStr = pclLine.Length
            ' nkar returns the end of the operand within the current text.
            lastInsertValue = GetParameter(pclLine, nkar)

            ' Only scalar operands may appear; a bare table name is rejected.
            If IsNothing(lastInsertValue) OrElse Not TypeOf (lastInsertValue) Is ScalarParameter Then
                msg = errStr & vbCrLf & ">>>       Invalid parameter in ASSIGN command"
                WriteErrorToOutput(msg)
                blnValid = False
            End If
            ' The first operand of the line is the assignment target.
            If IsNothing(leftItem) Then
                leftItem = lastInsertValue
                ' Only a PCL variable or a table cell can receive a value; this case returns at
                ' once because the rest of the line means nothing without a valid target.
                If Not TypeOf (lastInsertValue) Is PCLVariable AndAlso Not TypeOf (lastInsertValue) Is CellContent Then
                    msg = errStr & vbCrLf & ">>>       Only a PCL variable or a PLE table can be assigned"
                    WriteErrorToOutput(msg)
                    Return Nothing
                End If
                pclLine = pclLine.Substring(nkar).Trim()
                ' An assignment with nothing after the target makes this Substring throw, and
                ' Compile then reports the exception for the line.
                If Not (pclLine.Substring(0, 1) = "=") Then
                    msg = errStr & vbCrLf & ">>>       Missing = sign in assign statement"
                    WriteErrorToOutput(msg)
                    Return Nothing
                End If
                'remove first =
                pclLine = pclLine.Substring(1).Trim()
                ' if we have a double assignment
                If pclLine.Substring(0, 1) = "=" Then
                    ' The target becomes the first operand, so "x == + 1" means x + 1.
                    arrParametersExec.Add(leftItem)
                    'remove second =
                    pclLine = pclLine.Substring(1)
                End If
                ' The target is registered before the right side is read, so "x = x + 1" draws no
                ' "not yet declared" warning even on its first use.
                If TypeOf (lastInsertValue) Is PCLVariable Then AddPCLVariable(lastInsertValue)
                nkar = 0
                lenStr = pclLine.Length
            Else
                ' Each operand after the first must be preceded by an operator, so the two counts
                ' must be equal before adding. Example: "x = a b" has 1 operand and 0 operators
                ' when it reaches b.
                If arrParametersExec.Count <> arrOperators.Count Then
                    msg = errStr & vbCrLf & ">>>       Unable to interpret right side of assignment"
                    WriteErrorToOutput(msg)
                    blnValid = False
                End If
                arrParametersExec.Add(lastInsertValue)
                ' An unassigned variable only draws a warning; the command is still accepted.
                If TypeOf (lastInsertValue) Is PCLVariable AndAlso Not IsPCLVariable(lastInsertValue) Then
                    msg = errStr & vbCrLf & "???       Warning, PCL variable " & CType(lastInsertValue, PCLVariable).Name & " is not yet declared"
                    WriteErrorToOutput(msg)
                End If
            End If


        End While
        ' All errors collected above are reported before the command is dropped.
        If Not blnValid Then Return Nothing
        listParameters.Clear()
        listParameters.Add(leftItem)
        ' With operators, the operands are copied into a ScalarParameter list for Evaluation;
        ' every entry here has passed the scalar test, because a failing operand already cleared
        ' blnValid.
        If arrOperators.Count > 0 Then
            Dim listScalar As List(Of ScalarParameter) = New List(Of ScalarParameter)
            For Each parameter As ScalarParameter In arrParametersExec
                listScalar.Add(parameter)
            Next
            lastInsertValue = New Evaluation(listScalar, arrOperators)   'left-right order is standard
            listParameters.Add(lastInsertValue)
        Else
            ' Without operators there is a single right-hand operand; after "==" with no operator,
            ' that operand is the target itself.
            listParameters.Add(arrParametersExec(0))
        End If
        Return New Command(CommandID.assign, listParameters)

    End Function

    ''' <summary>
    ''' Parses "concatenate target = operand operand …" into [target, operand, …], with the operands
    ''' listed without operators. Example: "concatenate s = 'a' b" gives [S, "a", B]. Unlike assign,
    ''' the target must be a PCL variable and "==" is rejected.
    ''' </summary>
    Private Function GetCommandConcatenate(pclLine As String) As Command
        ' Concatenates values into a PCL variable
        Dim msg As String
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nextIsLeftValue As Boolean = True
        Dim nkar As Integer
        Dim lenStr As Integer
        Dim blnValid As Boolean = True
        nkar = SkipBlanks(pclLine, 1)
        lenStr = pclLine.Length
        Dim errStr = pclLine.Substring(nkar).Trim()

        While nkar < lenStr
            pclLine = pclLine.Substring(nkar).Trim()
            nkar = 0
            ' Operators are logged and cut from the text so the following operand can still be
            ' checked.
            If Not OperatorAtIndexNotAllowed(pclLine, 0, CommandID.concatenate) Then blnValid = False
            lenStr = pclLine.Length
            lastInsertValue = GetParameter(pclLine, nkar)
            If IsNothing(lastInsertValue) OrElse Not TypeOf (lastInsertValue) Is ScalarParameter Then
                msg = errStr & vbCrLf & ">>>       Invalid parameter in CONCATENATE command"
                WriteErrorToOutput(msg)
                blnValid = False
            End If
            ' The first operand is the target, and the '=' is required right after it.
            If nextIsLeftValue Then
                listParameters.Add(lastInsertValue)
                If Not TypeOf (lastInsertValue) Is PCLVariable Then
                    msg = errStr & vbCrLf & ">>>       Only a PCL variable can be Concatenated"
                    WriteErrorToOutput(msg)
                    Return Nothing
                End If
                pclLine = pclLine.Substring(nkar).Trim()
                If Not (pclLine.Substring(0, 1) = "=") Then
                    msg = errStr & vbCrLf & ">>>       Missing = sign in concatenate command"
                    WriteErrorToOutput(msg)
                    Return Nothing
                End If
                'remove first =
                pclLine = pclLine.Substring(1).Trim()
                ' if we have a double assignment
                If pclLine.Substring(0, 1) = "=" Then
                    msg = errStr & vbCrLf & ">>>       == sign not allowed in concatenate command"
                    WriteErrorToOutput(msg)
                    Return Nothing
                End If
                ' Registering the target means later reads of it draw no warning.
                If TypeOf (lastInsertValue) Is PCLVariable Then AddPCLVariable(lastInsertValue)
                nkar = 0
                lenStr = pclLine.Length
                ' From here on every operand is a value to append.
                nextIsLeftValue = False
            Else
                listParameters.Add(lastInsertValue)
                ' Undeclared source variables only draw a warning.
                If TypeOf (lastInsertValue) Is PCLVariable AndAlso Not IsPCLVariable(lastInsertValue) Then
                    msg = errStr & vbCrLf & "???       Warning, PCL variable " & CType(lastInsertValue, PCLVariable).Name & " is not yet declared"
                    WriteErrorToOutput(msg)
                End If
            End If
        End While
        If Not blnValid Then
            Return Nothing
        Else

            Return New Command(CommandID.concatenate, listParameters)
        End If
    End Function

    ''' <summary>
    ''' Examines only the first character of pclline and strips at most one arithmetic operator
    ''' followed by one logical operator, so "+= a" loses both. cmdID is used only in the message
    ''' text. A negative literal such as -5 in this first position is reported as an operator. ikar
    ''' is ByRef: a variable passed in is set to the operator length, while a literal 0 is passed
    ''' through a temporary.
    ''' </summary>
    Private Function OperatorAtIndexNotAllowed(ByRef pclline As String, ByRef ikar As Integer, cmdID As CommandID) As Boolean
        ' Returns True if no arithmatic or logical operator has been found from the start of the pclLine
        ' if one is found, the ikar and pclline will be reset.
        Dim msg As String
        Dim errstr As String
        Dim arithmaticOperator As New ArithmaticOperators
        Dim logicalOperator As New LogicalOperators
        Dim returnValue = True
        ' errstr is taken before anything is cut, so the messages show the operator.
        errstr = pclline.Substring(ikar).Trim()
        If IsArithmaticOperator(pclline, arithmaticOperator, ikar) Then
            msg = errstr & vbCrLf & ">>>       Arithmatic operators not allowed in " & cmdID.ToString().ToUpper & " command"
            WriteErrorToOutput(msg)
            returnValue = False
            pclline = pclline.Substring(ikar).Trim()
        End If
        If IsLogicalOperator(pclline, logicalOperator, ikar) Then
            msg = errstr & vbCrLf & ">>>       Logical operators not allowed in " & cmdID.ToString().ToUpper & " command"
            WriteErrorToOutput(msg)
            returnValue = False
            pclline = pclline.Substring(ikar).Trim()
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Parses "rownumber target table" into [PCL variable, table name or PCL variable]; the target
    ''' is registered as assigned. Example: "rownumber n [PIPE]" gives [N, TableName PIPE].
    ''' </summary>
    Private Function GetCommandRowNumber(pclLine As String) As Command
        ' Counts rows with a value or a formula
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid = True

        nkar = SkipBlanks(pclLine, 1)
        errStr = pclLine.Substring(nkar).Trim()
        listParameters.Clear()
        pclLine = pclLine.Substring(nkar).Trim()
        ' blnValid starts from the operator check, and parsing continues so the later parameters
        ' are also checked.
        blnValid = OperatorAtIndexNotAllowed(pclLine, 0, CommandID.rownumber)
        lastInsertValue = GetParameter(pclLine, nkar)
        If IsNothing(lastInsertValue) OrElse Not TypeOf (lastInsertValue) Is PCLVariable Then
            msg = errStr & vbCrLf & ">>>       First parameter in ROWNUMBER command must be a PCL variable"
            WriteErrorToOutput(msg)
            blnValid = False
        Else
            listParameters.Add(lastInsertValue)
            AddPCLVariable(lastInsertValue)
        End If
        ' nkar still holds the end of the first parameter.
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        lastInsertValue = GetParameter(pclLine, nkar)
        ' And binds tighter than OrElse, so this reads: missing, or neither a table name nor a PCL
        ' variable.
        If IsNothing(lastInsertValue) OrElse (Not TypeOf (lastInsertValue) Is TableName) And Not TypeOf (lastInsertValue) Is PCLVariable Then
            msg = errStr & vbCrLf & ">>>       Second parameter in ROWNUMBER command must be a Ple table name or a valid PCL variable"
            WriteErrorToOutput(msg)
            blnValid = False
        Else
            listParameters.Add(lastInsertValue)
        End If

        If Not blnValid Then Return Nothing

        Return New Command(CommandID.rownumber, listParameters)

    End Function

    ''' <summary>
    ''' Parses "addtablerow table target" into [table name or PCL variable, PCL variable]; the
    ''' second parameter is registered as assigned. The messages here quote the remaining text
    ''' rather than the whole argument list.
    ''' </summary>
    Private Function GetCommandAddTableRow(pclLine As String) As Command
        ' Adds a new row to a PLE table
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim msg As String
        Dim lenStr As Integer
        Dim blnValid = True

        nkar = SkipBlanks(pclLine, 1)
        lenStr = pclLine.Length
        listParameters.Clear()
        pclLine = pclLine.Substring(nkar).Trim()
        blnValid = OperatorAtIndexNotAllowed(pclLine, 0, CommandID.addtablerow)
        lastInsertValue = GetParameter(pclLine, nkar)
        If IsNothing(lastInsertValue) OrElse (Not TypeOf (lastInsertValue) Is TableName) And Not TypeOf (lastInsertValue) Is PCLVariable Then
            msg = pclLine & vbCrLf & ">>>       First parameter in ADDTABLEROW command must be a Ple table name or a valid PCL variable"
            WriteErrorToOutput(msg)
            blnValid = False
        Else
            listParameters.Add(lastInsertValue)
        End If

        pclLine = pclLine.Substring(nkar).Trim()
        ' An empty remainder is treated as a missing parameter instead of being passed to
        ' GetParameter, which reads its first character.
        If pclLine.Length <= 0 Then
            lastInsertValue = Nothing
        Else
            lastInsertValue = GetParameter(pclLine, nkar)
        End If
        If IsNothing(lastInsertValue) OrElse Not TypeOf (lastInsertValue) Is PCLVariable Then
            msg = pclLine & vbCrLf & ">>>       Second parameter in ADDTABLEROW command must be a PCL variable"
            WriteErrorToOutput(msg)
            blnValid = False
        Else
            listParameters.Add(lastInsertValue)
            ' Registration keeps later reads of this variable free of warnings.
            AddPCLVariable(lastInsertValue)
        End If

        If Not blnValid Then Return Nothing

        Return New Command(CommandID.addtablerow, listParameters)

    End Function


    ''' <summary>
    ''' Parses "deltablerow table row", where the table must be a table name or PCL variable and the
    ''' row an integer or a PCL variable. Example: "deltablerow [T] 3" and "deltablerow [T] '3'"
    ''' both pass, because the test is Integer.TryParse on the parameter's text, while 2.5 fails.
    ''' </summary>
    Private Function GetCommandDelTableRow(pclLine As String) As Command
        ' Deletes a row from a PLE table. 
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        Dim lenStr As Integer
        Dim blnValid = True

        nkar = SkipBlanks(pclLine, 1)
        lenStr = pclLine.Length
        ' errStr keeps the whole line, including the command word.
        errStr = pclLine
        listParameters.Clear()

        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        ' nkar is a variable here, so an operator changes it; GetParameter then sets it again.
        blnValid = OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.deltablerow)
        lastInsertValue = GetParameter(pclLine, nkar)
        If IsNothing(lastInsertValue) OrElse (Not TypeOf (lastInsertValue) Is TableName) And Not TypeOf (lastInsertValue) Is PCLVariable Then
            msg = errStr & vbCrLf & ">>>       First parameter in DELTABLEROW command must be a Ple table name or a valid PCL variable"
            WriteErrorToOutput(msg)
            Return Nothing
        Else
            listParameters.Add(lastInsertValue)
        End If

        pclLine = pclLine.Substring(nkar).Trim()
        If pclLine.Length <= 0 Then
            lastInsertValue = Nothing
        Else
            lastInsertValue = GetParameter(pclLine, nkar)
        End If
        ' A row that is not a variable is accepted only if its value reads as an integer.
        If IsNothing(lastInsertValue) OrElse Not TypeOf (lastInsertValue) Is PCLVariable Then
            Dim strRownr As String = If(IsNothing(lastInsertValue), "", lastInsertValue.Value.ToString())
            Dim intRownr As Integer = 0
            If Integer.TryParse(strRownr, intRownr) Then
                listParameters.Add(lastInsertValue)
                Return New Command(CommandID.deltablerow, listParameters)
            End If
            msg = errStr & vbCrLf & ">>>       Second parameter in DELTABLEROW command must be an integer or a PCL variable"
            WriteErrorToOutput(msg)
            Return Nothing
        Else
            ' A PCL variable used as a row number is registered too, so it draws no warning later.
            AddPCLVariable(lastInsertValue)
            listParameters.Add(lastInsertValue)
            Return New Command(CommandID.deltablerow, listParameters)
        End If

    End Function

    ''' <summary>
    ''' Builds a list of always six entries: the table cell [T(C)], the sheet, the column, then
    ''' fromrow, torow and step, with Nothing for each optional value left out. Example:
    ''' "xlexportcolumn [T(C)] 'S' 2" gives [cell, "S", 2, Nothing, Nothing, Nothing]; the fixed
    ''' count lets the executor read by position.
    ''' </summary>
    Private Function GetCommandXLExportColumn(pclLine As String) As Command
        ' Export Excel column: expects column as first parameter
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        nkar = SkipBlanks(pclLine, 1)
        errStr = pclLine.Trim()
        listParameters.Clear()
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If Not OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.rownumber) Then Return Nothing
        lastInsertValue = GetParameter(pclLine, nkar)
        ' TypeOf on Nothing is False, so an unparsable first parameter is reported here too.
        If Not TypeOf (lastInsertValue) Is CellContent Then
            msg = errStr & vbCrLf & ">>>       Requires [TableName(ColumnName)] as first parameter"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        lastInsertValue = GetParameter(pclLine, nkar)
        ' The sheet may be a quoted constant or a PCL variable.
        If TypeOf (lastInsertValue) IsNot Constant AndAlso TypeOf (lastInsertValue) IsNot PCLVariable Then
            msg = errStr & vbCrLf & ">>>       Second parameter in Export column command must be a valid sheet name as string"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        lastInsertValue = GetParameter(pclLine, nkar)
        ' The integer check applies only to kinds other than Constant and PCLVariable; a literal
        ' number is a Constant and passes directly.
        If TypeOf (lastInsertValue) IsNot Constant AndAlso TypeOf (lastInsertValue) IsNot PCLVariable Then
            Dim strCol As String = lastInsertValue.Value.ToString()
            Dim intCol As Integer = 0
            If Not Integer.TryParse(strCol, intCol) Then
                msg = errStr & vbCrLf & ">>>       Third parameter in Export column command must be a valid integer"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        ' Padding starts at the first missing optional value, and the remaining ones are not read.
        If pclLine.Length <= 0 Then
            listParameters.Add(Nothing) ' extra paramaters (fromrow, torow and step)
            listParameters.Add(Nothing) ' extra paramaters (fromrow, torow and step)
            listParameters.Add(Nothing) ' extra paramaters (fromrow, torow and step)
        Else
            lastInsertValue = GetParameter(pclLine, nkar)
            listParameters.Add(lastInsertValue)
            pclLine = pclLine.Substring(nkar).Trim()
            nkar = 0
            If pclLine.Length <= 0 Then
                listParameters.Add(Nothing) ' extra paramaters (torow and step)
                listParameters.Add(Nothing) ' extra paramaters (torow and step)
            Else
                lastInsertValue = GetParameter(pclLine, nkar)
                listParameters.Add(lastInsertValue)
                pclLine = pclLine.Substring(nkar).Trim()
                nkar = 0
                If pclLine.Length <= 0 Then
                    listParameters.Add(Nothing) 'extra parameter (step)
                Else
                    lastInsertValue = GetParameter(pclLine, nkar)
                    listParameters.Add(lastInsertValue)
                End If
            End If
        End If
        Return New Command(CommandID.xlexportcolumn, listParameters)
    End Function

    ''' <summary>
    ''' Builds a list of always four entries: table name, sheet, fromrow and torow. When the sheet
    ''' is left out, the text '' is parsed in its place and gives an empty constant. Example:
    ''' "xlexportrow [T]" gives [T, "", Nothing, Nothing].
    ''' </summary>
    Private Function GetCommandXLExportRow(pclLine As String) As Command
        ' Export Excel row: expects a table as first parameter
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        nkar = SkipBlanks(pclLine, 1)
        errStr = pclLine.Substring(nkar).Trim()
        listParameters.Clear()
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If Not OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.rownumber) Then Return Nothing
        lastInsertValue = GetParameter(pclLine, nkar)
        ' Only a table name without a column is accepted here.
        If Not TypeOf (lastInsertValue) Is TableName Then
            msg = errStr & vbCrLf & ">>>       First parameter in Export column command must be a Ple table"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        ' Parsing '' keeps the list shape without a separate branch.
        If pclLine.Length <= 0 Then
            pclLine = "''"
        End If
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) IsNot Constant AndAlso TypeOf (lastInsertValue) IsNot PCLVariable Then
            msg = errStr & vbCrLf & ">>>       Second parameter in Export column command must be a valid sheet name as string"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If pclLine.Length <= 0 Then
            listParameters.Add(Nothing) ' extra paramaters (fromrow, torow and step)
            listParameters.Add(Nothing) ' extra paramaters (fromrow, torow and step)
        Else
            ' The optional values are taken as parsed, without type checks.
            lastInsertValue = GetParameter(pclLine, nkar)
            listParameters.Add(lastInsertValue)
            pclLine = pclLine.Substring(nkar).Trim()
            If pclLine.Length <= 0 Then
                listParameters.Add(Nothing) ' extra paramaters (torow and step)
            Else
                lastInsertValue = GetParameter(pclLine, nkar)
                listParameters.Add(lastInsertValue)
            End If
        End If
        Return New Command(CommandID.xlexportrow, listParameters)
    End Function

    ''' <summary>
    ''' Builds a list of always four entries: value, sheet, column and row, with Nothing for each
    ''' one left out. In VB, comparing a String with Nothing is also True for the empty string, so
    ''' "pclLine = Nothing" means no text remains. Example: "xlexportvalue x 'S' 3 4" gives [X, "S",
    ''' 3, 4], and "xlexportvalue x" gives [X, Nothing, Nothing, Nothing].
    ''' </summary>
    Private Function GetCommandXLExportValue(pclLine As String) As Command
        ' Export Excel value: expects value as first parameter. It may contain ! sign
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        Dim strVBParameter As String
        Dim intParameter As Integer
        nkar = SkipBlanks(pclLine, 1)
        Dim lenStr = pclLine.Length
        errStr = pclLine.Substring(nkar).Trim()
        listParameters.Clear()
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If Not OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.xlexportvalue) Then Return Nothing
        lenStr = pclLine.Length
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) Is CellContent Then
            ' A table cell must name a column; a cell whose column text is empty is rejected.
            If CType(lastInsertValue, CellContent).ColumnName.ToString() = Nothing Then
                msg = errStr & vbCrLf & ">>>       Cell content in Export value command must have a valid column name"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        ElseIf TypeOf (lastInsertValue) IsNot PCLVariable AndAlso TypeOf (lastInsertValue) IsNot Constant Then
            msg = errStr & vbCrLf & ">>>       First parameter in Export value command must either be a Ple table value, a PCL variable or a constant"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If pclLine = Nothing Then
            listParameters.Add(Nothing) ' extra paramaters (col and row)
            listParameters.Add(Nothing) ' extra paramaters (col and row)
            listParameters.Add(Nothing) ' extra paramaters (col and row)
            Return New Command(CommandID.xlexportvalue, listParameters)
        End If
        lastInsertValue = GetParameter(pclLine, nkar)
        ' The sheet check accepts a constant or PCL variable as is; any other kind must read as an
        ' integer.
        If TypeOf (lastInsertValue) IsNot PCLVariable AndAlso TypeOf (lastInsertValue) IsNot Constant Then
            strVBParameter = lastInsertValue.Value.ToString()
            intParameter = 0
            If Not Integer.TryParse(strVBParameter, intParameter) Then
                msg = errStr & vbCrLf & ">>>       Second parameter in Export value command must be an (optional) sheetname"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If pclLine = Nothing Then
            listParameters.Add(Nothing) ' extra paramaters (col and row)
            listParameters.Add(Nothing) ' extra paramaters (col and row)
            Return New Command(CommandID.xlexportvalue, listParameters)
        End If
        lastInsertValue = GetParameter(pclLine, nkar)
        ' For column and row, anything but a PCL variable must read as an integer, so 'abc' fails
        ' and 3 passes.
        If TypeOf (lastInsertValue) IsNot PCLVariable Then
            strVBParameter = lastInsertValue.Value.ToString()
            intParameter = 0
            If Not Integer.TryParse(strVBParameter, intParameter) Then
                msg = errStr & vbCrLf & ">>>       Third parameter in Export value command must be a valid integer (Column)"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If pclLine = Nothing Then
            listParameters.Add(Nothing) ' extra parameter (row)
            Return New Command(CommandID.xlexportvalue, listParameters)
        End If
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) IsNot PCLVariable Then
            strVBParameter = lastInsertValue.Value.ToString()
            intParameter = 0
            If Not Integer.TryParse(strVBParameter, intParameter) Then
                msg = errStr & vbCrLf & ">>>       Fourth parameter in Export value command must be a valid integer (Row)"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        End If
        listParameters.Add(lastInsertValue)
        Return New Command(CommandID.xlexportvalue, listParameters)
    End Function


    ''' <summary>
    ''' Uses the same four-entry layout as xlexportvalue, but the first parameter receives the
    ''' imported value: it must be a table cell with a column or a PCL variable, and a variable is
    ''' registered as assigned.
    ''' </summary>
    Private Function GetCommandXLImportValue(pclLine As String) As Command
        ' Import Excel value: expects a Ple table value or a PCL variable as first parameter
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        Dim strVBParameter As String
        Dim intParameter As Integer
        nkar = SkipBlanks(pclLine, 1)
        errStr = pclLine.Substring(nkar).Trim()
        listParameters.Clear()
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If Not OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.xlexportvalue) Then Return Nothing
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) Is CellContent Then
            If CType(lastInsertValue, CellContent).ColumnName.ToString() = Nothing Then
                msg = errStr & vbCrLf & ">>>       Cell content in Import value command must have a valid column name"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        ElseIf TypeOf (lastInsertValue) Is PCLVariable Then
            AddPCLVariable(lastInsertValue)
        Else
            msg = errStr & vbCrLf & ">>>       First parameter in Import value command must either be a Ple table value or a PCL variable"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If pclLine = Nothing Then
            listParameters.Add(Nothing) ' extra paramaters (col and row)
            listParameters.Add(Nothing) ' extra paramaters (col and row)
            listParameters.Add(Nothing) ' extra paramaters (col and row)
            Return New Command(CommandID.xlimportvalue, listParameters)
        End If
        lastInsertValue = GetParameter(pclLine, nkar)
        ' Any sheet that is not a constant must read as an integer.
        If TypeOf (lastInsertValue) IsNot Constant Then
            strVBParameter = lastInsertValue.Value.ToString()
            intParameter = 0
            If Not Integer.TryParse(strVBParameter, intParameter) Then
                msg = errStr & vbCrLf & ">>>       Second parameter in Import value command must be an (optional) sheetname"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If pclLine = Nothing Then
            listParameters.Add(Nothing) ' extra paramaters (col and row)
            listParameters.Add(Nothing) ' extra paramaters (col and row)
            Return New Command(CommandID.xlimportvalue, listParameters)
        End If
        lastInsertValue = GetParameter(pclLine, nkar)
        ' Column and row follow the same integer rule as in xlexportvalue.
        If TypeOf (lastInsertValue) IsNot PCLVariable Then
            strVBParameter = lastInsertValue.Value.ToString()
            intParameter = 0
            If Not Integer.TryParse(strVBParameter, intParameter) Then
                msg = errStr & vbCrLf & ">>>       Third parameter in Import value command must be a valid integer (Column)"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If pclLine = Nothing Then
            listParameters.Add(Nothing) ' extra parameter (row)
            Return New Command(CommandID.xlimportvalue, listParameters)
        End If
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) IsNot PCLVariable Then
            strVBParameter = lastInsertValue.Value.ToString()
            intParameter = 0
            If Not Integer.TryParse(strVBParameter, intParameter) Then
                msg = errStr & vbCrLf & ">>>       Fourth parameter in Import value command must be a valid integer (Row)"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        End If
        listParameters.Add(lastInsertValue)
        Return New Command(CommandID.xlimportvalue, listParameters)
    End Function

    ''' <summary>
    ''' Parses a list of table names, each in square brackets, into [table, table, …]; each name
    ''' must be accepted by IsPLEInputTable. Example: "xlimporttables [A] [B]" gives [A, B]. The
    ''' nkar &gt;= 1 guard makes a bare "xlimporttables" produce a command with an empty list.
    ''' </summary>
    Private Function GetCommandXLImportTables(pclLine As String) As Command
        ' Reads a Datatable from Excel. The first row (or cell equal to tableName) should contain the name of the tables that 
        ' should be imported in the PLE project
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar, lenstr As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid As Boolean = True
        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1)           'first item must contain valid tablename
        lenstr = pclLine.Length
        listParameters.Clear()

        While nkar >= 1 And nkar < lenstr
            pclLine = pclLine.Substring(nkar).Trim()
            If Not OperatorAtIndexNotAllowed(pclLine, 0, CommandID.xlimporttables) Then blnValid = False
            lenstr = pclLine.Length
            ' GetParameter sets nkar to the end of the token in the current text, which is where
            ' the next pass cuts.
            lastInsertValue = GetParameter(pclLine, nkar)
            ' Or evaluates both sides, which does no harm here because TypeOf on Nothing is simply
            ' False.
            If IsNothing(lastInsertValue) Or Not TypeOf (lastInsertValue) Is TableName Then
                msg = errStr & vbCrLf & ">>>       Invalid tablename in xlImportTables command" &
                                    vbCrLf & ">>>       [tablename] should be embraced by square parentheses"
                WriteErrorToOutput(msg)
                blnValid = False
            ElseIf Not IsPLEInputTable(lastInsertValue.Value.ToString()) Then
                msg = errStr & vbCrLf & ">>>       " & lastInsertValue.Value.ToString.ToUpperInvariant & " is no PLE INPUT table"
                WriteErrorToOutput(msg)
                blnValid = False
            Else
                ' Only valid names are listed; any invalid one makes the whole command Nothing
                ' once all names have been checked.
                listParameters.Add(lastInsertValue)
            End If
        End While
        If Not blnValid Then Return Nothing
        Return New Command(CommandID.xlimporttables, listParameters)
    End Function


    ''' <summary>
    ''' Parses "equalstring target a b" into [PCL variable, value, value], where each value may be a
    ''' table cell with a column, a PCL variable or a constant. The target is registered as
    ''' assigned. Example: "equalstring r 'yes' ans" gives [R, "yes", ANS].
    ''' </summary>
    Private Function GetCommandEqualString(pclLine As String) As Command
        ' Compares strings: expects a PCL variable and two values to compare
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid As Boolean = True
        nkar = SkipBlanks(pclLine, 1)
        Dim lenStr = pclLine.Length
        errStr = pclLine.Substring(nkar).Trim()
        listParameters.Clear()
        pclLine = pclLine.Substring(nkar).Trim()
        ' Only the first character is checked, and a False result still lets the other parameters
        ' be checked before the command is dropped.
        blnValid = OperatorAtIndexNotAllowed(pclLine, 0, CommandID.xlexportvalue)
        lenStr = pclLine.Length
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) Is PCLVariable Then
            AddPCLVariable(lastInsertValue)
        Else
            msg = errStr & vbCrLf & ">>>       First parameter in EqualString command must be a PCL variable"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        ' GetParameter sets nkar, so no reset is needed between parameters.
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) Is CellContent Then
            If CType(lastInsertValue, CellContent).ColumnName.ToString() = Nothing Then
                msg = errStr & vbCrLf & ">>>       Cell content in EqualString command must have a valid column name"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        ElseIf TypeOf (lastInsertValue) IsNot PCLVariable AndAlso TypeOf (lastInsertValue) IsNot Constant Then
            msg = errStr & vbCrLf & ">>>       Second parameter in EqualString command must either be a Ple table value, a PCL variable or a constant"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) Is CellContent Then
            If CType(lastInsertValue, CellContent).ColumnName.ToString() = Nothing Then
                msg = errStr & vbCrLf & ">>>       Cell content in Export value command must have a valid column name"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        ElseIf TypeOf (lastInsertValue) IsNot PCLVariable AndAlso TypeOf (lastInsertValue) IsNot Constant Then
            msg = errStr & vbCrLf & ">>>       Third parameter in EqualString command must either be a Ple table value, a PCL variable or a constant"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        If Not blnValid Then Return Nothing

        Return New Command(CommandID.equalstring, listParameters)
    End Function

    ''' <summary>
    ''' Builds a list of always three entries: the sheet, then two optional values passed on
    ''' unchecked. Example: "xlremoverows 'S'" gives ["S", Nothing, Nothing].
    ''' </summary>
    Private Function GetCommandXLRemoveRows(pclLine As String) As Command
        ' Removes rows from the selected sheet or all sheets
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        nkar = SkipBlanks(pclLine, 1)
        errStr = pclLine.Substring(nkar).Trim()
        listParameters.Clear()
        pclLine = pclLine.Substring(nkar).Trim()
        If Not OperatorAtIndexNotAllowed(pclLine, 0, CommandID.rownumber) Then Return Nothing
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) IsNot Constant AndAlso TypeOf (lastInsertValue) IsNot PCLVariable Then
            msg = errStr & vbCrLf & ">>>       First parameter in remove rows command must be a valid sheet name as string"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        If pclLine.Length <= 0 Then
            listParameters.Add(Nothing)
            listParameters.Add(Nothing)
        Else
            lastInsertValue = GetParameter(pclLine, nkar)
            listParameters.Add(lastInsertValue)
            pclLine = pclLine.Substring(nkar).Trim()
            If pclLine.Length <= 0 Then
                listParameters.Add(Nothing)
            Else
                lastInsertValue = GetParameter(pclLine, nkar)
                listParameters.Add(lastInsertValue)
            End If
        End If
        Return New Command(CommandID.xlremoverows, listParameters)
    End Function

    ''' <summary>
    ''' Builds four entries: a PCL variable that receives the cell, then the table, the column and
    ''' the row, each a constant or a PCL variable. Every PCL variable among them is registered as
    ''' assigned, including those that are only read. Example: "getpleoutputcell v 'T' 'C' 3" gives
    ''' [V, "T", "C", 3].
    ''' </summary>
    Private Function GetCommandGetPleOutputCell(pclLine As String) As Command
        ' Reads protected PLE Output cell. PCL command syntax: GETPLEOUTPUTCELL [pcl variable syntax]
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        Dim lenStr As Integer
        Dim blnValid = True

        nkar = SkipBlanks(pclLine, 1)
        lenStr = pclLine.Length
        errStr = pclLine.Substring(nkar).Trim()
        listParameters.Clear()
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        blnValid = OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.xlexportvalue)
        lenStr = pclLine.Length
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) Is PCLVariable Then
            AddPCLVariable(lastInsertValue)
        Else
            msg = errStr & vbCrLf & ">>>       First parameter in GetPleOutputCell command must be a PCL variable"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) Is PCLVariable Then
            AddPCLVariable(lastInsertValue)
        ElseIf TypeOf (lastInsertValue) IsNot Constant Then
            msg = errStr & vbCrLf & ">>>       Second parameter in GetPleOutputCell command must either be a PCL variable or a constant containing a valid tablename"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) Is PCLVariable Then
            AddPCLVariable(lastInsertValue)
        ElseIf TypeOf (lastInsertValue) IsNot Constant Then
            msg = errStr & vbCrLf & ">>>       Third parameter in GetPleOutputCell command must either be a PCL variable or a constant containing a valid columnname"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        lastInsertValue = GetParameter(pclLine, nkar)
        If TypeOf (lastInsertValue) Is PCLVariable Then
            AddPCLVariable(lastInsertValue)
        ElseIf TypeOf (lastInsertValue) IsNot Constant Then
            msg = errStr & vbCrLf & ">>>       Fourth parameter in GetPleOutputCell command must either be a PCL variable or a constant containing a valid rownumber"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        If Not blnValid Then Return Nothing

        Return New Command(CommandID.getpleoutputcell, listParameters)
    End Function


    ''' <summary>
    ''' Parses one or more table names, each in square brackets, and checks each with
    ''' CheckPLETableColumn without a column; the result lists them in order.
    ''' </summary>
    Private Function GetCommandTest(pclLine As String) As Command
        ' Tests tables with a default selection.

        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar, lenstr As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid As Boolean = True
        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1)           'first item must contain valid tablename
        lenstr = pclLine.Length

        While nkar < lenstr
            pclLine = pclLine.Substring(nkar).Trim()
            nkar = 0
            If Not OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.test) Then blnValid = False
            lenstr = pclLine.Length
            lastInsertValue = GetParameter(pclLine, nkar)
            If IsNothing(lastInsertValue) Or Not TypeOf (lastInsertValue) Is TableName Then
                msg = errStr & vbCrLf & ">>>       Invalid tablename in TEST command" &
                                    vbCrLf & ">>>       [tablename] should be embraced by square parentheses"
                WriteErrorToOutput(msg)
                blnValid = False
            ElseIf Not CheckPLETableColumn(lastInsertValue.Value.ToString(), Nothing) Then
                msg = errStr & vbCrLf & ">>>       " & UCase(lastInsertValue.Value.ToString) & " is no PLE table"
                WriteErrorToOutput(msg)
                blnValid = False
            End If
            ' The parameter is listed even when it is invalid, but any failure returns Nothing
            ' after the loop.
            listParameters.Add(lastInsertValue)
        End While
        If Not blnValid Then Return Nothing

        Return New Command(CommandID.test, listParameters)

    End Function

    ''' <summary>
    ''' Builds [table name, toggle kind]; the table must exist and PCL_IsTableToggable must not
    ''' return false. The kind is either a quoted keyword, stored as a KeyParameter, or a PCL
    ''' variable passed on unchecked. Only a quoted word is a Constant: 'X-P' loses its dash and is
    ''' lowercased to "xp" before the ToggleTypes lookup, while an unquoted word is parsed as a PCL
    ''' variable.
    ''' </summary>
    Private Function GetCommandToggleTable(pclLine As String) As Command
        ' Toggles a PLE table with a Node, Element, X-P, AX-L or AX-LP keyword.
        ' An X-P table is only valid if a PIPE is in the path.
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar, lenstr As Integer
        Dim errStr As String
        Dim msg As String
        Dim strVBParameter As String
        Dim blnValid As Boolean = True
        Dim toggletype As ToggleTypes
        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1)           'first item must contain valid tablename
        lenstr = pclLine.Length
        pclLine = pclLine.Substring(nkar).Trim()
        ' Here an operator ends the command at once.
        If Not OperatorAtIndexNotAllowed(pclLine, 0, CommandID.toggletable) Then Return Nothing
        lenstr = pclLine.Length
        lastInsertValue = GetParameter(pclLine, nkar)
        If IsNothing(lastInsertValue) Or Not TypeOf (lastInsertValue) Is TableName Then
            msg = errStr & vbCrLf & ">>>       Invalid tablename in TOGGELTABLE command" & vbCrLf & ">>>       [tablename] should be embraced by square parentheses"
            WriteErrorToOutput(msg)
            Return Nothing
        ElseIf Not CheckPLETableColumn(lastInsertValue.Value.ToString(), Nothing) Then
            msg = errStr & vbCrLf & ">>>       " & lastInsertValue.Value.ToString.ToUpperInvariant & " is no PLE table"
            WriteErrorToOutput(msg)
            Return Nothing
        ElseIf PCL_IsTableToggable(lastInsertValue.Value.ToString()) = TrueFalse.false Then
            msg = errStr & vbCrLf & ">>>       " & lastInsertValue.Value.ToString.ToUpperInvariant & " cannot be toggled"
            WriteErrorToOutput(msg)
            Return Nothing
        Else
            listParameters.Add(lastInsertValue)
        End If
        pclLine = pclLine.Substring(nkar).Trim()
        ' A missing second parameter falls through to the shared message below.
        If pclLine.Length < 1 Then
            blnValid = False
        Else
            lastInsertValue = GetParameter(pclLine, nkar)
            If TypeOf (lastInsertValue) Is Constant Then
                strVBParameter = lastInsertValue.Value.ToString()
                strVBParameter = strVBParameter.Replace("-", "").ToLower()
                ' Only exact member names of ToggleTypes match after the dash removal and
                ' lowercasing.
                If Not [Enum].GetNames(GetType(ToggleTypes)).Contains(strVBParameter) Then
                    blnValid = False
                Else
                    toggletype = [Enum].Parse(GetType(ToggleTypes), strVBParameter)   'string is converted to Pcl enum value
                    listParameters.Add(New KeyParameter(Of ToggleTypes)(toggletype))
                End If
            ElseIf TypeOf (lastInsertValue) Is PCLVariable Then
                listParameters.Add(lastInsertValue)
            Else
                blnValid = False
            End If
        End If
        If Not blnValid Then
            msg = errStr & vbCrLf & ">>>        second parameter should be Node, Element, X-P, AX-L, AX-LP, Identifier or Default"
            WriteErrorToOutput(msg)
            Return Nothing
        End If

        Return New Command(CommandID.toggletable, listParameters)

    End Function

    ''' <summary>
    ''' Lists every parameter on the line, of any kind, for output; unknown PCL variables only draw
    ''' a warning.
    ''' </summary>
    Private Function GetCommandPrint(pclLine As String) As Command
        ' writes parameters to the output
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar, lenstr As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid As Boolean = True

        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1) 'no items, just print a blank line
        lenstr = pclLine.Length
        While nkar < lenstr
            pclLine = pclLine.Substring(nkar).Trim()
            ' The literal 0 is passed through a temporary, so the call changes only the text,
            ' while a found operator still invalidates the command.
            If Not OperatorAtIndexNotAllowed(pclLine, 0, CommandID.print) Then blnValid = False
            lenstr = pclLine.Length
            lastInsertValue = GetParameter(pclLine, nkar)
            If IsNothing(lastInsertValue) Then
                msg = errStr & vbCrLf & ">>>      Invalid parameter in PRINT command"
                WriteErrorToOutput(msg)
                blnValid = False
            End If
            listParameters.Add(lastInsertValue)
            If TypeOf (lastInsertValue) Is PCLVariable AndAlso Not IsPCLVariable(lastInsertValue) Then
                msg = errStr & vbCrLf & "???       Warning, PCL variable " & CType(lastInsertValue, PCLVariable).Name & " is not yet declared"
                WriteErrorToOutput(msg)
            End If


        End While
        If Not blnValid Then Return Nothing
        Return New Command(CommandID.print, listParameters)

    End Function

    ''' <summary>
    ''' Parses like print but is stricter: a PCL variable that is not yet assigned rejects the
    ''' command, even though its message is shaped like a warning. The nkar &gt;= 1 guard gives a
    ''' bare "message" an empty parameter list.
    ''' </summary>
    Private Function GetCommandMessage(pclLine As String) As Command
        ' writes parameters to the message window
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar, lenstr As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid As Boolean = True

        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1)
        lenstr = pclLine.Length
        While nkar >= 1 And nkar < lenstr
            pclLine = pclLine.Substring(nkar).Trim()
            If Not OperatorAtIndexNotAllowed(pclLine, 0, CommandID.message) Then blnValid = False
            lenstr = pclLine.Length
            lastInsertValue = GetParameter(pclLine, nkar)
            If IsNothing(lastInsertValue) Then
                msg = errStr & vbCrLf & ">>>       Invalid parameter in MESSAGE command"
                WriteErrorToOutput(msg)
                Return Nothing
            Else
                listParameters.Add(lastInsertValue)
                If TypeOf (lastInsertValue) Is PCLVariable AndAlso Not IsPCLVariable(lastInsertValue) Then
                    msg = errStr & vbCrLf & "???       Warning, PCL variable " & CType(lastInsertValue, PCLVariable).Name & " is not yet declared"
                    WriteErrorToOutput(msg)
                    Return Nothing
                End If
            End If
        End While
        If Not blnValid Then Return Nothing
        Return New Command(CommandID.message, listParameters)

    End Function
    ''' <summary>
    ''' The open variants differ only in the ID; for every ID but open, GetCommandOpen requires the
    ''' file itself to exist.
    ''' </summary>
    Private Function GetCommandOpenParent(pclLine As String) As Command
        Return GetCommandOpen(pclLine, CommandID.openparent)
    End Function

    Private Function GetCommandOpenNew(pclLine As String) As Command
        Return GetCommandOpen(pclLine, CommandID.opennew)
    End Function

    Private Function GetCommandOpenSecondary(pclLine As String) As Command
        Return GetCommandOpen(pclLine, CommandID.opensecondary)
    End Function

    ''' <summary>
    ''' Takes exactly one sheet name, either a quoted constant or a PCL variable; any further text
    ''' is ignored.
    ''' </summary>
    Private Function GetCommandXLOpenSheet(pclLine As String) As Command
        ' reads sheet parameterdocument and adds to parameters
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid As Boolean = True
        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1)
        Dim lenStr As Integer = pclLine.Length
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        blnValid = OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.open)
        lenStr = pclLine.Length
        lastInsertValue = GetParameter(pclLine, nkar)
        If IsNothing(lastInsertValue) Then
            msg = errStr & vbCrLf & ">>>       OPEN Excel Sheet requires a valid sheet name as string"
            WriteErrorToOutput(msg)
            Return Nothing
        Else
            listParameters.Add(lastInsertValue)
            If Not TypeOf (lastInsertValue) Is Constant AndAlso Not TypeOf (lastInsertValue) Is PCLVariable Then
                msg = errStr & vbCrLf & ">>>       OPEN Excel Sheet requires a valid sheet name as string"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        End If
        If listParameters.Count <= 0 Then
            msg = errStr & vbCrLf & ">>>       OPEN Excel Sheet requires a valid sheet name as string"
            WriteErrorToOutput(msg)
            blnValid = False
        End If
        If Not blnValid Then Return Nothing
        Return New Command(CommandID.xlopensheet, listParameters)
    End Function

    ''' <summary>
    ''' The file argument is optional, and a missing one gives a command with an empty list. A PCL
    ''' variable is accepted with a warning, since its value is unknown at compile time. A constant
    ''' must have an existing directory part, checked by IsValidPath, which logs its own message.
    ''' The same rules serve xlcloseworkbook through actualCommandID.
    ''' </summary>
    Private Function GetCommandXLOpenWorkbook(pclLine As String, Optional actualCommandID As CommandID = CommandID.xlopenworkbook) As Command
        ' reads open file parameterdocument and adds to parameters
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid As Boolean = True
        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1)
        ' SkipBlanks returns 0 when the line has no blank, which means there is no argument.
        If nkar <= 0 Then Return New Command(actualCommandID, listParameters)
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        blnValid = OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.open)
        lastInsertValue = GetParameter(pclLine, nkar)
        ' An argument that GetParameter cannot parse gives the same parameterless command,
        ' although the parser's own message is still logged.
        If IsNothing(lastInsertValue) Then
            Return New Command(actualCommandID, listParameters)
        Else
            listParameters.Add(lastInsertValue)
            If TypeOf (lastInsertValue) Is PCLVariable Then
                msg = errStr & vbCrLf & ">>>       OPEN Excel filename as PCL variable cannot be checked"
                WriteErrorToOutput(msg)
            ElseIf Not TypeOf (lastInsertValue) Is Constant Then
                msg = errStr & vbCrLf & ">>>       OPEN Excel requires a valid Path\FileName as string"
                WriteErrorToOutput(msg)
                Return Nothing
            ElseIf Not IsValidPath(lastInsertValue.Value.ToString()) Then
                Return Nothing
            End If
        End If
        If Not blnValid Then Return Nothing
        Return New Command(actualCommandID, listParameters)

    End Function

    Private Function GetCommandXLCloseWorkbook(pclLine As String) As Command
        ' Closes an Excel DataWorkbook
        Return GetCommandXLOpenWorkbook(pclLine, CommandID.xlcloseworkbook)
    End Function
    ''' <summary>
    ''' Takes one path. A PCL variable is accepted with a warning. A constant naming no existing
    ''' file is accepted for open when its directory exists, and rejected for opennew, openparent
    ''' and opensecondary.
    ''' </summary>
    Private Function GetCommandOpen(pclLine As String, Optional actualCommandID As CommandID = CommandID.open) As Command
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid As Boolean = True
        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1)
        Dim lenStr As Integer = pclLine.Length
        If listParameters.Count > 0 Then
            msg = pclLine & vbCrLf & ">>>       The OPEN command only allows one (PathFile) parameter"
            WriteErrorToOutput(msg)
            Return Nothing
        ElseIf nkar > 0 Then ' SkipBlanks returns 0 when there is no argument
            pclLine = pclLine.Substring(nkar).Trim()
            ' For a quoted path the last character is taken as the closing quote and replaced,
            ' so 'C:\p\a' becomes 'C:\p\a.plex'. The test is case-sensitive.
            If pclLine.StartsWith("'") AndAlso pclLine.EndsWith(".plex'") = False Then
                pclLine = pclLine.Substring(0, pclLine.Length - 1) & ".plex'"
            End If
            nkar = 0
            blnValid = OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.open)
            lenStr = pclLine.Length
            lastInsertValue = GetParameter(pclLine, nkar)
            If IsNothing(lastInsertValue) Then
                msg = errStr & vbCrLf & ">>>       Invalid parameter in OPEN command"
                WriteErrorToOutput(msg)
                blnValid = False
            End If
            listParameters.Add(lastInsertValue)
            If TypeOf (lastInsertValue) Is PCLVariable Then
                msg = errStr & vbCrLf & "???       Opening a project defined by a PCL variable cannot be checked"
                WriteErrorToOutput(msg)
            ElseIf Not TypeOf (lastInsertValue) Is Constant Then
                msg = errStr & vbCrLf & ">>>       OPEN requires a valid Path\FileName as string"
                WriteErrorToOutput(msg)
                Return Nothing
            ElseIf Not File.Exists(lastInsertValue.Value.ToString()) Then
                If actualCommandID = CommandID.open Then
                    If IsValidPath(lastInsertValue.Value.ToString()) Then
                    Else
                        Return Nothing
                    End If
                Else
                    msg = lastInsertValue.Value.ToString() & vbCrLf & ">>>       PLE project (Path\File) cannot be found"
                    WriteErrorToOutput(msg)
                    Return Nothing
                End If
            End If
        End If
        ' The list is empty here only when the line had no argument.
        If listParameters.Count <= 0 Then
            msg = errStr & vbCrLf & ">>>       The OPEN command requires a PathFile name"
            WriteErrorToOutput(msg)
            blnValid = False
        End If
        If Not blnValid Then Return Nothing
        Return New Command(actualCommandID, listParameters)

    End Function

    ''' <summary>
    ''' Takes one required path, and a quoted path gets ".plex'" added as in open. Only the
    ''' directory part must exist, as checked by IsValidPath. A PCL variable is accepted with a
    ''' warning.
    ''' </summary>
    Private Function GetCommandSaveAs(pclLine As String) As Command
        ' reads saveas file parameterdocument and adds to parameters
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid As Boolean = True
        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1)
        Dim lenStr As Integer = pclLine.Length
        ' No blank in the line means no path was given.
        If nkar <= 0 Then
            msg = errStr & vbCrLf & ">>>       The SAVEAS command requires a Path\File name"
            WriteErrorToOutput(msg)
            Return Nothing
        End If

        pclLine = pclLine.Substring(nkar).Trim()
        blnValid = OperatorAtIndexNotAllowed(pclLine, 0, CommandID.saveas)
        lenStr = pclLine.Length
        ' Same extension rule as in GetCommandOpen.
        If pclLine.StartsWith("'") AndAlso pclLine.EndsWith(".plex'") = False Then
            pclLine = pclLine.Substring(0, pclLine.Length - 1) & ".plex'"
        End If
        lastInsertValue = GetParameter(pclLine, nkar)
        If IsNothing(lastInsertValue) Then
            msg = errStr & vbCrLf & ">>>       Invalid parameter in SAVEAS command"
            WriteErrorToOutput(msg)
            blnValid = False
        End If

        listParameters.Add(lastInsertValue)
        If TypeOf (lastInsertValue) Is PCLVariable Then
            msg = errStr & vbCrLf & "???       SaveAs project defined by a PCL variable cannot be checked"
            WriteErrorToOutput(msg)
        ElseIf Not TypeOf (lastInsertValue) Is Constant Then
            msg = errStr & vbCrLf & ">>>       SAVEAS requires a valid Path as string"
            WriteErrorToOutput(msg)
            Return Nothing
        ElseIf Not IsValidPath(lastInsertValue.Value.ToString()) Then
            Return Nothing
        End If

        If listParameters.Count <= 0 Then
            msg = errStr & vbCrLf & ">>>       The SAVEAS command requires a Path\File name"
            WriteErrorToOutput(msg)
            blnValid = False
        End If
        If Not blnValid Then Return Nothing
        Return New Command(CommandID.saveas, listParameters)

    End Function

    ''' <summary>
    ''' The second word, lowercased, must be the name of a ProjectPhase member; further words are
    ''' ignored, and the result is a single KeyParameter.
    ''' </summary>
    Private Function GetCommandSetPhase(pclLine As String) As Command
        ' Sets a phase property to sections.
        Dim prophase As ProjectPhase
        Dim strPhase As String
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim arrStrings As String()
        Dim msg As String
        arrStrings = pclLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        If arrStrings.Length <= 1 Then
            msg = pclLine & vbCrLf & ">>>       SETPHASE requires a valid property"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        strPhase = arrStrings(1).ToLower().Trim
        If Not [Enum].GetNames(GetType(ProjectPhase)).Contains(strPhase) Then
            msg = pclLine & vbCrLf & ">>>       SETPHASE requires a prescribed parameter"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        prophase = [Enum].Parse(GetType(ProjectPhase), strPhase)   'string is converted to Pcl enum value
        listParameters.Add(New KeyParameter(Of ProjectPhase)(prophase))
        Return New Command(CommandID.setphase, listParameters)

    End Function

    ''' <summary>
    ''' Stores the level as a numeric constant, clamped to 0…255 with a warning. Example:
    ''' "seterrorlevel 300" logs a warning and stores 255, "-4" stores 0, and "abc" rejects the
    ''' command.
    ''' </summary>
    Private Function GetCommandSetErrorLevel(pclLine As String) As Command
        ' Sets setErrorlevel. It should have an integer parameter
        Dim rightOperand As IParameter
        Dim strValue As String
        Dim errorlevel As Integer = 0
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim arrStrings As String()
        Dim msg As String
        arrStrings = pclLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        If arrStrings.Length <= 1 Then
            msg = pclLine & vbCrLf & ">>>       SETERRORLEVEL requires one integer as parameter"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        strValue = arrStrings(1).ToLowerInvariant.Trim()
        If Integer.TryParse(strValue, errorlevel) Then
            If errorlevel < 0 Then
                msg = pclLine & vbCrLf & "???       SETERRORLEVEL requires an integer between 0 and 255 (SET TO zero)"
                WriteErrorToOutput(msg)
                strValue = "0"
            ElseIf errorlevel > 255 Then
                msg = pclLine & vbCrLf & "???       SETERRORLEVEL requires an integer between 0 and 255 (SET TO 255)"
                WriteErrorToOutput(msg)
                strValue = "255"
            End If
            ' GetParameter turns the chosen text into a numeric Constant.
            rightOperand = GetParameter(strValue, 0)
            listParameters.Add(rightOperand)
        Else
            msg = pclLine & vbCrLf & ">>>       SETERRORLEVEL requires an integer between 0 and 255 as parameter"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        Return New Command(CommandID.seterrorlevel, listParameters)

    End Function


    ''' <summary>
    ''' Maps the second word to one of two values of the option's enum by a short prefix; any other
    ''' word gives the second value without a message. Example: "geometrymodel nonlinear" gives
    ''' nonlinear, while "geometrymodel lin" and "geometrymodel xyz" both give linear. The chosen
    ''' value's integer is then checked against the licence rules, and a command that needs a
    ''' missing module is rejected.
    ''' </summary>
    Private Function GetCommandModelOption(pclLine As String, ByRef actualOption As CommandID) As Command
        ' command sets analysing model option
        Dim selectValue As Integer
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim arrStrings As String()
        Dim actualParameter As String
        Dim msg As String
        arrStrings = pclLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        If arrStrings.Length <= 1 Then
            msg = pclLine & "    >>>   Model options requires a valid property"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        ' Builds the rules table on first use.
        SetModelOptionLicenceRules()
        actualParameter = arrStrings(1).ToLower().Trim()
        Select Case actualOption
            Case CommandID.bendangle
                Dim paramvalue As BendAngle
                If actualParameter.StartsWith("lim") Then
                    paramvalue = BendAngle.limited
                Else
                    paramvalue = BendAngle.infinite
                End If
                selectValue = paramvalue
                listParameters.Add(New KeyParameter(Of BendAngle)(paramvalue))
            Case CommandID.geometrymodel
                Dim paramvalue As GeometryModel
                If actualParameter.StartsWith("non") Then
                    paramvalue = GeometryModel.nonlinear
                Else
                    paramvalue = GeometryModel.linear
                End If
                selectValue = paramvalue
                listParameters.Add(New KeyParameter(Of GeometryModel)(paramvalue))
            Case CommandID.sectionmodel
                Dim paramvalue As SectionModel
                If actualParameter.StartsWith("ova") Then
                    paramvalue = SectionModel.ovalizing
                Else
                    paramvalue = SectionModel.nonovalizing
                End If
                selectValue = paramvalue
                listParameters.Add(New KeyParameter(Of SectionModel)(paramvalue))
            Case CommandID.materialmodel
                Dim paramvalue As MaterialModel
                If actualParameter.StartsWith("non") Then
                    paramvalue = MaterialModel.nonlinear
                Else
                    paramvalue = MaterialModel.linear
                End If
                selectValue = paramvalue
                listParameters.Add(New KeyParameter(Of MaterialModel)(paramvalue))
            Case CommandID.soilring
                Dim paramvalue As SoilRingStiffening
                If actualParameter.StartsWith("app") Then
                    paramvalue = SoilRingStiffening.apply
                Else
                    paramvalue = SoilRingStiffening.ignore
                End If
                selectValue = paramvalue
                listParameters.Add(New KeyParameter(Of SoilRingStiffening)(paramvalue))
            Case CommandID.soilmodel
                Dim paramvalue As SoilModel
                ' Here the fragment may appear anywhere in the word, not only at its start.
                If actualParameter.Contains("uph") Then
                    paramvalue = SoilModel.upheaval
                Else
                    paramvalue = SoilModel.standard
                End If
                selectValue = paramvalue
                listParameters.Add(New KeyParameter(Of SoilModel)(paramvalue))
            Case CommandID.ovalisationredis
                Dim paramvalue As OvalizationRedistribution
                If actualParameter.StartsWith("all") Then
                    paramvalue = OvalizationRedistribution.allowed
                Else
                    paramvalue = OvalizationRedistribution.none
                End If
                selectValue = paramvalue
                listParameters.Add(New KeyParameter(Of OvalizationRedistribution)(paramvalue))
            Case CommandID.loadingredis
                Dim paramvalue As LoadingRedistribution
                If actualParameter.StartsWith("app") Then
                    paramvalue = LoadingRedistribution.apply
                Else
                    paramvalue = LoadingRedistribution.ignore
                End If
                selectValue = paramvalue
                listParameters.Add(New KeyParameter(Of LoadingRedistribution)(paramvalue))
            Case CommandID.else
                msg = pclLine & "   >>>   Model Option requires a valid property"
                WriteErrorToOutput(msg)
                Return Nothing
        End Select

        ' The licence check writes its own message, so nothing more is logged on failure.
        If CheckModelOptionLicenceRules(pclLine, actualOption, selectValue) Then
            Return New Command(actualOption, listParameters)
        Else
            _errMesGiven = True
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' For each option, the list of module characters that PCL_CheckHardwarekeyModul must all
    ''' accept before a non-zero option value passes; options without an entry, such as
    ''' loadingredis, need none.
    ''' </summary>
    Private _modeloptionLicenceRules As Dictionary(Of CommandID, List(Of Char))
    ''' <summary>
    ''' Built once per compiler instance, the first time a model option is parsed.
    ''' </summary>
    Private Sub SetModelOptionLicenceRules()
        ' Sets licence rules just once 
        If IsNothing(_modeloptionLicenceRules) Then
            _modeloptionLicenceRules = New Dictionary(Of CommandID, List(Of Char))(10)
            With _modeloptionLicenceRules
                .Add(CommandID.bendangle, New List(Of Char))
                .Item(CommandID.bendangle).AddRange({"Q"c, "R"c})
                .Add(CommandID.geometrymodel, New List(Of Char))
                .Item(CommandID.geometrymodel).AddRange(New Char() {"N"c})
                .Add(CommandID.sectionmodel, New List(Of Char))
                .Item(CommandID.sectionmodel).AddRange(New Char() {"N"c, "Q"c, "R"c})
                .Add(CommandID.materialmodel, New List(Of Char))
                .Item(CommandID.materialmodel).AddRange(New Char() {"M"c, "N"c, "Q"c, "R"c})
                .Add(CommandID.soilring, New List(Of Char))
                .Item(CommandID.soilring).AddRange(New Char() {"U"c, "N"c, "Q"c, "R"c})
                .Add(CommandID.soilmodel, New List(Of Char))
                .Item(CommandID.soilmodel).AddRange(New Char() {"N"c, "Z"c})
                .Add(CommandID.ovalisationredis, New List(Of Char))
                .Item(CommandID.ovalisationredis).AddRange(New Char() {"R"c})

            End With
        End If

    End Sub

    ''' <summary>
    ''' Collects every missing module into one message. Example: for sectionmodel with Q and R
    ''' missing, the log gets "&lt;line&gt;   &gt;&gt;&gt;   requires module(s) Q, R"; it has no
    ''' line break, so no "line N:" header is added.
    ''' </summary>
    Private Function CheckModelOptionLicenceRules(pclLine As String, actualOption As CommandID, idxOption As Integer) As Boolean
        ' Returns true if there is no conflict in different licences
        ' if a model property requires a particular licence module that is missing, it returns false
        ' and the missing modules are logged immediately

        Dim resultMessage As String = Nothing
        Dim returnValue As Boolean = True
        ' A zero option value needs no module.
        If idxOption = 0 Then Return True
        ' Options without an entry are always accepted.
        If _modeloptionLicenceRules.ContainsKey(actualOption) Then
            For Each modul As Char In _modeloptionLicenceRules(actualOption)
                If Not PCL_CheckHardwarekeyModul(modul) Then
                    If returnValue Then
                        resultMessage = pclLine & "   >>>   requires module(s) " & CStr(modul)
                        returnValue = False
                    Else
                        resultMessage &= ", " & CStr(modul)
                    End If
                End If
            Next
            If Not returnValue Then
                WriteErrorToOutput(resultMessage)
            End If
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' The second word is lowercased and stripped of dots before the AnalysisType lookup, so
    ''' "asme.b31.4" matches asmeb314. For nen3650, an optional third word must name an
    ''' NEN3650AnalysisOption member. For belgian and asmeb314, an optional third word containing
    ''' "incl" or "excl" adds a True or False constant. Other analysis types ignore extra words.
    ''' </summary>
    Private Function GetCommandSetAnalysis(pclLine As String) As Command
        ' Sets setanalysis parameterdocument '
        Dim strAnalysis As String
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim arrStrings As String()
        Dim msg As String
        arrStrings = pclLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        If arrStrings.Length <= 1 Then
            msg = pclLine & vbCrLf & ">>>       SETANALYSIS requires a valid property"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        strAnalysis = arrStrings(1).ToLower().Trim()
        strAnalysis = strAnalysis.Replace(".", "") 'cater for (A3621), ASME NC/NE etc.
        If Not [Enum].GetNames(GetType(AnalysisType)).Contains(strAnalysis) Then
            msg = pclLine & vbCrLf & ">>>       SETANALYSIS requires a prescribed parameter"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        Dim selectedAnalysis As AnalysisType = [Enum].Parse(GetType(AnalysisType), strAnalysis)   'string is converted to Pcl enum value
        listParameters.Add(New KeyParameter(Of AnalysisType)(selectedAnalysis))
        If selectedAnalysis = AnalysisType.nen3650 Then
            If arrStrings.Length > 2 Then
                strAnalysis = arrStrings(2).ToLowerInvariant().Trim()
                If Not [Enum].GetNames(GetType(NEN3650AnalysisOption)).Contains(strAnalysis) Then
                    msg = pclLine & vbCrLf & ">>>       NEN3650 requires a prescribed type of stress"
                    WriteErrorToOutput(msg)
                    Return Nothing
                End If
                Dim analysisOption As NEN3650AnalysisOption = [Enum].Parse(GetType(NEN3650AnalysisOption), strAnalysis)   'string is converted to Pcl enum value
                listParameters.Add(New KeyParameter(Of NEN3650AnalysisOption)(analysisOption))
            End If
        ElseIf (selectedAnalysis = AnalysisType.belgian Or selectedAnalysis = AnalysisType.asmeb314) AndAlso arrStrings.Length > 2 Then
            If arrStrings(2).ToLowerInvariant().Contains("incl") Then
                listParameters.Add(New Constant(True))
            ElseIf arrStrings(2).ToLowerInvariant().Contains("excl") Then
                listParameters.Add(New Constant(False))
            Else
                msg = pclLine & vbCrLf & ">>>       Second parameter should either contain 'incl' or 'excl'"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        End If
        Return New Command(CommandID.setanalysis, listParameters)
    End Function

    ''' <summary>
    ''' The comparison ignores case. A missing word silently selects WaitState.Nothing, while an
    ''' unknown word selects it with a warning, so the command is never rejected. Example: "waiton
    ''' xyz" logs a warning and stores Nothing.
    ''' </summary>
    Private Function GetCommandWaitOn(pclLine As String) As Command
        ' Sets waiton parameterdocument '
        Dim strWaiton As String
        Dim oWaitState As IxviLin.Common.Core.Enums.WaitState
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim arrStrings As String()
        Dim msg As String
        arrStrings = pclLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        If arrStrings.Length <= 1 Then
            strWaiton = System.Enum.GetName(GetType(IxviLin.Common.Core.Enums.WaitState), IxviLin.Common.Core.Enums.WaitState.[Nothing])
        Else
            strWaiton = arrStrings(1)
        End If
        If Not [Enum].GetNames(GetType(IxviLin.Common.Core.Enums.WaitState)).Contains(strWaiton, StringComparer.OrdinalIgnoreCase) Then
            msg = pclLine & vbCrLf & "???       WAITON requires a prescribed parameter, now set to 'Nothing'"
            WriteErrorToOutput(msg)
            strWaiton = System.Enum.GetName(GetType(IxviLin.Common.Core.Enums.WaitState), IxviLin.Common.Core.Enums.WaitState.[Nothing])
        End If
        oWaitState = [Enum].Parse(GetType(IxviLin.Common.Core.Enums.WaitState), strWaiton, True)   'string is converted to WaitState enum value
        listParameters.Add(New KeyParameter(Of IxviLin.Common.Core.Enums.WaitState)(oWaitState))
        Return New Command(CommandID.waiton, listParameters)
    End Function
    ''' <summary>
    ''' Takes a whole number of seconds as a numeric constant. A missing value becomes 3600 with a
    ''' warning, while a value that is not an integer, such as 1.5, rejects the command.
    ''' </summary>
    Private Function GetCommandWait(pclLine As String) As Command
        ' sets pause
        Dim strSeconds As String
        Dim IntSeconds As Integer
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim arrStrings As String()
        Dim msg As String
        arrStrings = pclLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        If arrStrings.Length <= 1 Then
            strSeconds = "3600"
            msg = pclLine & vbCrLf & "???       WAIT without seconds will wait for an hour!!!"
            WriteErrorToOutput(msg)
        Else
            If Not Integer.TryParse(arrStrings(1), IntSeconds) Then
                msg = pclLine & vbCrLf & "???       WAIT without valid number of seconds"
                WriteErrorToOutput(msg)
                Return Nothing
            Else
                ' The parsed integer is reformatted, so "007" is stored as 7.
                strSeconds = IntSeconds.ToString()
            End If
        End If
        lastInsertValue = GetParameter(strSeconds, 0)
        listParameters.Add(lastInsertValue)
        Return New Command(CommandID.wait, listParameters)
    End Function

    ''' <summary>
    ''' Only the exact word "off", in any case, disables; a missing word or anything else enables.
    ''' </summary>
    Private Function GetCommandVerbose(pclLine As String) As Command
        ' Enables or disables verbose logging
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim arrStrings As String()
        arrStrings = pclLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        If arrStrings.Length > 1 AndAlso arrStrings(1).Trim().ToLowerInvariant() = "off" Then
            listParameters.Add(New Constant(False))
        Else
            listParameters.Add(New Constant(True))
        End If
        Return New Command(CommandID.verbose, listParameters)
    End Function


    ''' <summary>
    ''' Builds [target, variable, type], where the target is a PCL variable that gets registered.
    ''' The rest of the line is searched for keywords in a fixed order, and the first hit decides.
    ''' Example: "getplevar n nodes" gives NNODES with type Int, while "getplevar n iteration time"
    ''' matches "iter" before "time" and gives NDISPL.
    ''' </summary>
    Private Function GetCommandGetPleVar(pclLine As String) As Command
        Dim nkar As Integer
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim errStr As String
        Dim strpleVariable As String
        Dim strVerboseValue As String = Nothing
        Dim strTypeVerboseValue As String = Nothing
        Dim strX As String = Nothing
        Dim strY As String = Nothing

        errStr = pclLine
        nkar = SkipBlanks(pclLine, 1)
        Dim lenStr As Integer = pclLine.Length
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0

        ' The Boolean result is ignored here, but the call still strips a leading operator.
        OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.concatenate)
        lenStr = pclLine.Length
        lastInsertValue = GetParameter(pclLine, nkar)
        If IsNothing(lastInsertValue) OrElse Not TypeOf (lastInsertValue) Is PCLVariable Then
            strpleVariable = errStr & vbCrLf & ">>>       A IxviLin variable can be only be assigned to a PCL variable"
            WriteErrorToOutput(strpleVariable)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        AddPCLVariable(lastInsertValue)
        ' Lowercasing makes the keyword search case-insensitive.
        pclLine = pclLine.Substring(nkar).ToLower.Trim()

        If pclLine.Contains("node") Then
            ' The enum is turned into its numeric text here and parsed back further down, which
            ' yields the same member.
            strX = CStr(CInt(PleVariables.NNODES))
            strY = CStr(CInt(PleTypeVariables.Int))
        ElseIf pclLine.Contains("element") Then
            strX = CStr(CInt(PleVariables.NMEMBR))
            strY = CStr(CInt(PleTypeVariables.Int))
        ElseIf pclLine.Contains("vers") Then
            strX = CStr(CInt(PleVariables.PLVRSN))
            strY = CStr(CInt(PleTypeVariables.Txt))
        ElseIf pclLine.Contains("force") Then
            strX = CStr(CInt(PleVariables.F_UNIT))
            strY = CStr(CInt(PleTypeVariables.Txt))
        ElseIf pclLine.Contains("length") Then
            strX = CStr(CInt(PleVariables.L_UNIT))
            strY = CStr(CInt(PleTypeVariables.Txt))
        ElseIf pclLine.Contains("locase") Then
            strX = CStr(CInt(PleVariables.LOADNM))
            strY = CStr(CInt(PleTypeVariables.Txt))
        ElseIf pclLine.Contains("warn") Then
            strX = CStr(CInt(PleVariables.LWARNG))
            strY = CStr(CInt(PleTypeVariables.Int))
        ElseIf pclLine.Contains("iter") Then
            strX = CStr(CInt(PleVariables.NDISPL))
            strY = CStr(CInt(PleTypeVariables.Int))
        ElseIf pclLine.Contains("date") Then
            strX = CStr(CInt(PleVariables.RUNDAT))
            strY = CStr(CInt(PleTypeVariables.Txt))
        ElseIf pclLine.Contains("time") Then
            strX = CStr(CInt(PleVariables.RUNTIM))
            strY = CStr(CInt(PleTypeVariables.Txt))
        ElseIf pclLine.Contains("disp") Then
            strX = CStr(CInt(PleVariables.VPLMAX))
            strY = CStr(CInt(PleTypeVariables.Val))
        Else
            ' Without any keyword, a free variable is allowed when KeyModule.IsLicensed("d#") is
            ' true. The rest of the line, uppercased, is parsed as a parameter, and an optional
            ' word starting with "str" adds the Txt type; otherwise the line is rejected.
            If (InstanceContainer.KeyModule.IsLicensed("d#")) Then
                lastInsertValue = GetParameter(pclLine.ToUpper(), nkar)
                'limited correctness check. It should be I, L or S as first letter, otherwise the IO will report errors
                listParameters.Add(lastInsertValue)
                ' The lowercased and uppercased texts have the same length, so the nkar returned
                ' for one cuts the other at the same place.
                pclLine = pclLine.Substring(nkar).ToLower.Trim()
                If pclLine.Length >= 3 Then
                    If pclLine.StartsWith("str") Then
                        strY = CStr(CInt(PleTypeVariables.Txt))
                        strTypeVerboseValue = CStr(CInt([Enum].Parse(GetType(PleTypeVariables), strY)))
                        listParameters.Add(New KeyParameter(Of PleTypeVariables)(CType(strTypeVerboseValue, PleTypeVariables)))
                    End If
                End If
                Return New Command(CommandID.getplevar, listParameters)
            Else
                strpleVariable = errStr & vbCrLf & ">>>       No correct description of IxviLin variable"
                WriteErrorToOutput(strpleVariable)
                Return Nothing
            End If

        End If
        ' Enum.Parse accepts the numeric text built above.
        strVerboseValue = CStr(CInt([Enum].Parse(GetType(PleVariables), strX)))
        listParameters.Add(New KeyParameter(Of PleVariables)(CType(strVerboseValue, PleVariables)))
        strTypeVerboseValue = CStr(CInt([Enum].Parse(GetType(PleTypeVariables), strY)))
        listParameters.Add(New KeyParameter(Of PleTypeVariables)(CType(strTypeVerboseValue, PleTypeVariables)))
        Return New Command(CommandID.getplevar, listParameters)
    End Function

    ''' <summary>
    ''' Requires the "d#" licence. The first parameter must be a quoted name of exactly six
    ''' characters beginning with TST, compared in upper case, while the stored constant keeps the
    ''' case as written. The second parameter may be of any kind, and a PCL variable there is
    ''' registered. Example: "setplevar 'tst001' 5" gives ["tst001", 5].
    ''' </summary>
    Private Function GetCommandSetPleVar(pclLine As String) As Command
        Dim lastInsertValue As IParameter = Nothing
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim errStr, msg, strVariableName As String
        Dim ikar As Integer = 0
        If Not InstanceContainer.KeyModule.IsLicensed("d#") Then
            msg = pclLine & vbCrLf & ">>>       SETPLEVAR: only available when the 'D' module is licensed."
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        errStr = pclLine
        ikar = SkipBlanks(pclLine, 1)
        pclLine = pclLine.Substring(ikar).Trim()
        ikar = 0
        lastInsertValue = GetParameter(pclLine, ikar)
        If TypeOf (lastInsertValue) Is Constant Then
            strVariableName = CStr(lastInsertValue.Value)
            strVariableName = strVariableName.Trim().ToUpper()
            If strVariableName.Length <> 6 Then
                msg = pclLine & vbCrLf & ">>>       SETPLEVAR: Ple variable should be 6 characters"
                WriteErrorToOutput(msg)
                Return Nothing
            ElseIf strVariableName.Substring(0, 3) <> "TST" Then
                msg = pclLine & vbCrLf & ">>>       SETPLEVAR: Ple variable should should start with ""TST"""
                WriteErrorToOutput(msg)
                Return Nothing
            End If
        Else
            msg = errStr & vbCrLf & ">>>       SETPLEVAR: first parameter should be a PLE variable"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        pclLine = pclLine.Substring(ikar).Trim()
        ' GetParameter sets ikar, so no reset is needed.
        lastInsertValue = GetParameter(pclLine, ikar)
        If IsNothing(lastInsertValue) Then
            msg = pclLine & vbCrLf & ">>>       SETPLEVAR requires any value as second parameter"
            WriteErrorToOutput(msg)
            Return Nothing
        Else
            If TypeOf (lastInsertValue) Is PCLVariable Then AddPCLVariable(lastInsertValue)
            listParameters.Add(lastInsertValue)
        End If
        Return New Command(CommandID.setplevar, listParameters)

    End Function

    ''' <summary>
    ''' Defaults to true; only a second word whose first letter is f, in any case, gives false.
    ''' Example: "extendcdm false" and "extendcdm f" give false, while "extendcdm no" gives true.
    ''' </summary>
    Private Function GetCommandExtendCDM(pclLine As String) As Command
        ' Extends CDM with default value
        Dim strTrueFalse As String
        Dim stateCDM As TrueFalse
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim arrStrings As String()
        arrStrings = pclLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        If arrStrings.Length <= 1 Then
            strTrueFalse = "true"
        Else
            If arrStrings(1).Substring(0, 1).ToLowerInvariant() = "f" Then
                strTrueFalse = "false"
            Else
                strTrueFalse = "true"
            End If
        End If
        stateCDM = [Enum].Parse(GetType(TrueFalse), strTrueFalse)   'string is converted to Pcl enum value
        listParameters.Add(New KeyParameter(Of TrueFalse)(stateCDM))
        Return New Command(CommandID.extendcdm, listParameters)
    End Function


    ''' <summary>
    ''' Any arguments are ignored.
    ''' </summary>
    Private Function GetCommandExitPle(pclLine As String) As Command
        ' Exits PLE with eoq files set to default values
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Return New Command(CommandID.exitple, listParameters)
    End Function

    ''' <summary>
    ''' Any arguments are ignored.
    ''' </summary>
    Private Function GetCommandExitPCL(pclLine As String) As Command
        ' Exits PLE and PCL
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Return New Command(CommandID.exitpcl, listParameters)
    End Function
    ''' <summary>
    ''' Takes one PCL variable and registers it as assigned.
    ''' </summary>
    Private Function GetCommandLastFunction(pclLine As String) As Command
        ' gets last processed function
        Dim errStr As String
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim ikar As Integer
        ikar = SkipBlanks(pclLine, 1)
        pclLine = pclLine.Substring(ikar).Trim()
        ikar = 0
        If Not OperatorAtIndexNotAllowed(pclLine, ikar, CommandID.lastfunction) Then Return Nothing
        lastInsertValue = GetParameter(pclLine, ikar)
        If IsNothing(lastInsertValue) OrElse Not TypeOf (lastInsertValue) Is PCLVariable Then
            errStr = pclLine & vbCrLf & ">>>       Last processed function number can only be assigned to a PCL variable"
            WriteErrorToOutput(errStr)
            Return Nothing
        End If
        listParameters.Add(lastInsertValue)
        AddPCLVariable(lastInsertValue)
        Return New Command(CommandID.lastfunction, listParameters)

    End Function

    ''' <summary>
    ''' Shares the setback parser; an invalid or missing number gives 600 instead of 100.
    ''' </summary>
    Private Function GetCommandProcess(pclLine As String) As Command
        Return GetCommandSetBack(pclLine, CommandID.process)
    End Function

    ''' <summary>
    ''' Takes the first digit anywhere in the line as the start of the function number and never
    ''' rejects the line. A number missing from the allowed list is replaced without a message by
    ''' 100 for setback or 600 for process. Example: "setback 31" keeps 31, "setback 7" gives 100,
    ''' and "process" gives 600. "setback 031" keeps 31 because the value is parsed to an integer
    ''' before the list test.
    ''' </summary>
    Private Function GetCommandSetBack(pclLine As String, Optional actualCommandID As CommandID = CommandID.setback) As Command
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim arrFunctions = New String() {"1", "2", "3", "4", "5", "6", "10", "20", "30", "31", "32", "33", "40", "41", "42", "50", "60", "61", "62", "100", "200",
                                    "300", "310", "320", "330", "400", "410", "420", "500", "600", "610", "620"}
        Dim cntIdx As Integer
        Dim strFunction As String
        Dim intFunction As Integer
        Dim blnValid = True
        pclLine.Trim()
        ' The command words setback, process and pro contain no digits, so the search lands on the
        ' argument.
        cntIdx = FindFirstDigit(pclLine)
        If cntIdx < 0 Then
            blnValid = False
        Else
            pclLine = pclLine.Substring(cntIdx).Trim()
        End If
        If blnValid Then
            ' A number such as 3.5 becomes a Double whose text fails Integer.TryParse, so it is
            ' replaced as well.
            lastInsertValue = GetParameter(pclLine, cntIdx)
            strFunction = CStr(lastInsertValue.Value)
            intFunction = 0
            If Integer.TryParse(strFunction, intFunction) Then
                If Not arrFunctions.Contains(lastInsertValue.Value.ToString()) Then
                    blnValid = False
                End If
            Else
                blnValid = False
            End If
        End If
        If Not blnValid Then
            If actualCommandID = CommandID.setback Then
                pclLine = "100"
            Else
                pclLine = "600"
            End If
            lastInsertValue = GetParameter(pclLine, cntIdx)
        End If
        listParameters.Add(lastInsertValue)
        Return New Command(actualCommandID, listParameters)
    End Function

    ''' <summary>
    ''' Works like setback, but a number outside the allowed list rejects the command instead of
    ''' being replaced.
    ''' </summary>
    Private Function GetCommandUnLock(pclLine As String) As Command
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim arrFunctions = New String() {"5", "50", "62", "500", "620"} 'Only unlock if modified settings
        Dim cntIdx As Integer
        Dim strFunction As String
        Dim intFunction As Integer
        Dim blnValid = True
        Dim errStr, msg As String
        errStr = pclLine.Trim()
        cntIdx = FindFirstDigit(pclLine)
        If cntIdx < 0 Then
            blnValid = False
        Else
            pclLine = pclLine.Substring(cntIdx).Trim()
        End If
        lastInsertValue = GetParameter(pclLine, cntIdx)
        strFunction = CStr(lastInsertValue.Value)
        intFunction = 0
        If Integer.TryParse(strFunction, intFunction) Then
            If Not arrFunctions.Contains(lastInsertValue.Value.ToString()) Then
                blnValid = False
            End If
        Else
            blnValid = False
        End If
        If Not blnValid Then
            msg = errStr & vbCrLf & ">>>       Only function numbers 5, 50, 62, 500, 620 are allowed"
            WriteErrorToOutput(msg)
            Return Nothing
        Else
            listParameters.Add(lastInsertValue)
            Return New Command(CommandID.unlock, listParameters)
        End If
    End Function

    ''' <summary>
    ''' Any arguments are ignored.
    ''' </summary>
    Private Function GetCommandClose(pclLine As String) As Command
        ' close project eoq files set to default values
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Return New Command(CommandID.close, listParameters)
    End Function

    ''' <summary>
    ''' Any arguments are ignored.
    ''' </summary>
    Private Function GetCommandSave(pclLine As String) As Command
        ' closes project eoq files are output to project directory
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Return New Command(CommandID.save, listParameters)
    End Function

    ''' <summary>
    ''' Takes one required path, and a PCL variable is accepted with a warning. A quoted constant
    ''' gets ".XML'" appended when it does not already end in .xml in any case; it is then parsed
    ''' again and must have an existing directory. Example: 'C:\out\res' becomes 'C:\out\res.XML'.
    ''' </summary>
    Private Function GetCommandSerialize(pclLine As String) As Command
        ' Serializes result output to indicated directory
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar As Integer
        Dim errStr, msg As String
        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1)
        If nkar <= 0 Then
            msg = errStr & vbCrLf & ">>>       Serialize requires a valid Path\File as string"
            WriteErrorToOutput(msg)
            Return Nothing
        End If
        pclLine = pclLine.Substring(nkar).Trim()
        nkar = 0
        If Not OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.serialize) Then Return Nothing
        lastInsertValue = GetParameter(pclLine, nkar)
        If IsNothing(lastInsertValue) Then
            msg = errStr & vbCrLf & ">>>       No Path\File parameter in Serialize command"
            WriteErrorToOutput(msg)
            Return Nothing
        Else
            If TypeOf (lastInsertValue) Is PCLVariable Then
                msg = errStr & vbCrLf & "???       Serialize project defined by a PCL variable cannot be checked"
                WriteErrorToOutput(msg)
            Else
                If Not TypeOf (lastInsertValue) Is Constant Then
                    msg = errStr & vbCrLf & ">>>       Serialize requires a valid Path as string"
                    WriteErrorToOutput(msg)
                    Return Nothing
                End If
                ' This test ignores case, unlike the ".plex'" test of open and saveas.
                If pclLine.ToUpperInvariant().EndsWith(".XML'") = False Then
                    ' The last character, taken as the closing quote, is replaced.
                    pclLine = pclLine.Substring(0, pclLine.Length - 1) & ".XML'"
                End If
                lastInsertValue = GetParameter(pclLine, nkar)
                If Not IsValidPath(lastInsertValue.Value.ToString()) Then
                    Return Nothing
                End If
            End If
            listParameters.Add(lastInsertValue)
            If listParameters.Count <= 0 Then
                msg = errStr & vbCrLf & ">>>       The Serialize command requires a Path\File name"
                WriteErrorToOutput(msg)
                Return Nothing
            End If
            Return New Command(CommandID.serialize, listParameters)
        End If
    End Function

    ''' <summary>
    ''' Lists every parameter on the line; exactly four are required, of any kind.
    ''' </summary>
    Private Function GetCommandPrepareVerify(pclLine As String) As Command
        ' Reads input data from prescribed file. 
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim nkar, lenstr As Integer
        Dim errStr As String
        Dim msg As String
        Dim blnValid As Boolean = True
        errStr = pclLine.Trim()
        nkar = SkipBlanks(pclLine, 1)           'first item must contain valid pathfolder
        lenstr = pclLine.Length

        While nkar < lenstr
            pclLine = pclLine.Substring(nkar).Trim()
            nkar = 0
            If Not OperatorAtIndexNotAllowed(pclLine, nkar, CommandID.open) Then blnValid = False
            lenstr = pclLine.Length
            lastInsertValue = GetParameter(pclLine, nkar)
            If IsNothing(lastInsertValue) Then
                msg = errStr & vbCrLf & ">>>       Invalid parameter in PREPAREVERIFY command"
                WriteErrorToOutput(msg)
                blnValid = False
            End If
            listParameters.Add(lastInsertValue)
        End While
        If listParameters.Count <> 4 Then
            msg = errStr & vbCrLf & ">>>       The PREPAREVERIFY command requires 4 paths"
            WriteErrorToOutput(msg)
            blnValid = False
        End If
        If Not blnValid Then Return Nothing

        Return New Command(CommandID.prepareverify, listParameters)

    End Function
    ''' <summary>
    ''' Takes no parameters.
    ''' </summary>
    Private Function GetCommandCopyInputSecondary(pclLine As String) As Command
        ' Copy input data secondary object to soil
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)

        Return New Command(CommandID.copyinputsecondary, listParameters)
    End Function
    Private Function GetCommandCopyAllSecondary(pclLine As String) As Command
        ' Copy all data secondary object to soil
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)

        Return New Command(CommandID.copyallsecondary, listParameters)
    End Function

    ''' <summary>
    ''' If shares the while parser; only the ID differs, and Compile uses it for linking.
    ''' </summary>
    Private Function GetCommandIf(pclLine As String) As Command
        ' Returns start if command
        Return GetCommandWhile(pclLine, CommandID.if)
    End Function

    Private Function GetCommandElseIf(pclLine As String) As Command
        ' Returns if else
        Return GetCommandWhile(pclLine, CommandID.elseif)
    End Function
    ''' <summary>
    ''' Accepts a condition of one operand, or of two operands joined by one logical operator, after
    ''' cutting off a trailing THEN or DO. With an operator the result holds one Evaluation;
    ''' otherwise it holds the single operand. Example: "if a &lt;= 3 then" is cut to "if a &lt;= 3"
    ''' and gives Evaluation([A, 3], [le]), while "while flag do" gives [FLAG].
    ''' </summary>
    Private Function GetCommandWhile(pclLine As String, Optional actualCommandID As CommandID = CommandID.while) As Command
        ' Returns start if or while command. The logical relation is stored as the parameter
        Dim logicalOperator As LogicalOperators
        Dim arrLogicalOperators As List(Of LogicalOperators) = New List(Of LogicalOperators)
        Dim lastInsertValue As IParameter
        Dim listParameters As List(Of IParameter) = New List(Of IParameter)
        Dim ikar As Integer
        Dim nkar, lenStr As Integer
        Dim blnLogFound As Boolean = False
        Dim blnOperandFound As Boolean = False
        Dim blnValid As Boolean = True


        ' Comparing in upper case ignores case, and THEN is tried before DO.
        ikar = pclLine.ToUpper().LastIndexOf("THEN")
        If ikar < 0 Then
            ikar = pclLine.ToUpper().LastIndexOf("DO")
        End If
        If ikar > 0 Then
            pclLine = pclLine.Substring(0, ikar - 1)
        End If

        nkar = SkipBlanks(pclLine, 1)
        lenStr = pclLine.Length
        While nkar < lenStr

            pclLine = pclLine.Substring(nkar).Trim()
            Dim arithmaticOperator As ArithmaticOperators = ArithmaticOperators.plus
            If IsArithmaticOperator(pclLine, arithmaticOperator, nkar) Then
                WriteErrorToOutput("Arithmatic operators not allowed in logical command" & vbCrLf & pclLine)
                blnValid = False
                pclLine = pclLine.Substring(nkar).Trim()
            End If

            If IsLogicalOperator(pclLine, logicalOperator, nkar) Then ' both = or ==
                arrLogicalOperators.Add(logicalOperator)
                pclLine = pclLine.Substring(nkar).Trim()
                ' blnLogFound means the first operand has been read and blnOperandFound the
                ' second, so an operator is valid only between the two operands.
                If Not blnLogFound Or blnOperandFound Then
                    WriteErrorToOutput("Just one logical operator allowed e.g. 'a <= b'" & vbCrLf & pclLine)
                    blnValid = False
                End If
            End If
            lenStr = pclLine.Length
            lastInsertValue = GetParameter(pclLine, nkar)
            ' Tables without a column and unparsable operands invalidate the condition, but
            ' parsing continues to collect further messages.
            If IsNothing(lastInsertValue) OrElse Not TypeOf (lastInsertValue) Is ScalarParameter Then
                blnValid = False
            End If
            listParameters.Add(lastInsertValue)
            ' A third operand, and any later one, is an error.
            If Not blnLogFound Then
                blnLogFound = True
            ElseIf Not blnOperandFound Then
                blnOperandFound = True
            Else
                WriteErrorToOutput("Only a simple logical expression allowed e.g. 'a <= b'" & vbCrLf & pclLine)
                blnValid = False
            End If
            If Not IsNothing(lastInsertValue) AndAlso TypeOf (lastInsertValue) Is PCLVariable AndAlso Not IsPCLVariable(lastInsertValue) Then
                ' This is a warning only; it has no line break, so no "line N:" header is added.
                WriteErrorToOutput("Warning, PCL variable " & CType(lastInsertValue, PCLVariable).Name & " is not yet declared.")
            End If
        End While
        ' Without an operator, the single operand stays in the list as the condition.
        If arrLogicalOperators.Count > 0 Then
            Dim strParameters As List(Of ScalarParameter) = New List(Of ScalarParameter)
            For Each parameter As ScalarParameter In listParameters
                strParameters.Add(parameter)
            Next
            lastInsertValue = New Evaluation(strParameters, arrLogicalOperators)
            listParameters.Clear()
            listParameters.Add(lastInsertValue)
        End If
        If Not blnValid Then Return Nothing
        Return New PointingCommand(actualCommandID, listParameters)

    End Function

    ''' <summary>
    ''' A plain Command, so Compile does not push it; it only closes the open if or else.
    ''' </summary>
    Private Function GetCommandEndIf(pclLine As String) As Command
        ' Returns end if command
        Return New Command(CommandID.endif, Nothing)

    End Function
    ''' <summary>
    ''' A PointingCommand, so Compile can store in it the jump back to the loop body.
    ''' </summary>
    Private Function GetCommandEndWhile(pclLine As String) As Command
        'Returns end while command
        Return New PointingCommand(CommandID.endwhile, Nothing)

    End Function

    ''' <summary>
    ''' Chooses the parameter kind by the first character and sets nkar to the index just after the
    ''' token in pclLine. A quote gives a string constant, @ and # give PLE variables, a sign, dot
    ''' or digit gives a number, [ gives a table or table cell, and anything else gives a PCL
    ''' variable. Example: "12.5+x" gives the constant 12.5 with nkar 4. pclLine must not be empty,
    ''' since its first character is read.
    ''' </summary>
    Private Function GetParameter(pclLine As String, ByRef nkar As Integer) As IParameter
        ' This function translates the text to a IParameter object, containing a concrete value and an expression to a value
        Dim leftToken As String
        Dim pclValue, pleColumn, pleRow As Object
        Dim typeDataItem As Integer = -1
        pclValue = Nothing
        pleColumn = Nothing
        pleRow = Nothing
        Dim pleColumns As Object() = Nothing
        leftToken = pclLine.Substring(0, 1)
        Select Case leftToken
            Case "'"
                ' definition of a String variable
                GetPCL_string(pclLine, nkar, typeDataItem, pclValue)
                Return New Constant(pclValue)
            Case "@"
                ' definition of a IxviLin string variable
                GetPCL_PLEvariable(pclLine, nkar, typeDataItem, pclValue)
                Return New PLEVariableReadOnly(CStr(pclValue))
            Case "#"
                ' definition of a IxviLin master variable
                GetPCL_PLEvariable(pclLine, nkar, typeDataItem, pclValue)
                Return New PLEVariable(CStr(pclValue))
            Case "-", "+", ".", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                ' definition of a value
                GetPCL_value(pclLine, nkar, typeDataItem, pclValue)
                Return New Constant(pclValue)
            Case "["
                If GetPCL_PLEtable(pclLine, nkar, typeDataItem, pclValue, pleColumn, pleRow, pleColumns) = False Then
                    Return Nothing
                End If
                ' Without a column, only the table name is returned.
                If IsNothing(pleColumn) Then
                    ' table name only parameter. This is only allowed if row is a user defined table only containing rownames
                    Return New TableName(pclValue.ToString())
                ElseIf (IsNumeric(pleRow)) Then
                    ' GetPCL_PLEtable has already converted a numeric row to Integer.
                    Return New CellContent(New TableName(CStr(pclValue)), New ColumnName(CStr(pleColumn)), New Constant(pleRow))
                ElseIf CStr(pleRow) = "MIN" Then
                    Return New CellContent(New TableName(CStr(pclValue)), New ColumnName(CStr(pleColumn)), New MinMaxValue(MinMax.min))
                ElseIf CStr(pleRow) = "MAX" Then
                    Return New CellContent(New TableName(CStr(pclValue)), New ColumnName(CStr(pleColumn)), New MinMaxValue(MinMax.max))
                ElseIf CStr(pleRow) = "EXT" Then
                    Return New CellContent(New TableName(CStr(pclValue)), New ColumnName(CStr(pleColumn)), New MinMaxValue(MinMax.ext))
                ElseIf CStr(pleRow) = "ROWMIN" Then
                    Return New CellContent(New TableName(CStr(pclValue)), New ColumnName(CStr(pleColumn)), New MinMaxValue(MinMax.rowmin))
                ElseIf CStr(pleRow) = "ROWMAX" Then
                    Return New CellContent(New TableName(CStr(pclValue)), New ColumnName(CStr(pleColumn)), New MinMaxValue(MinMax.rowmax))
                ElseIf CStr(pleRow) = "ROWEXT" Then
                    Return New CellContent(New TableName(CStr(pclValue)), New ColumnName(CStr(pleColumn)), New MinMaxValue(MinMax.rowext))
                Else
                    ' Any other row text names a PCL variable, which GetPCL_PLEtable has checked
                    ' was assigned on an earlier line.
                    Return New CellContent(New TableName(CStr(pclValue)), New ColumnName(CStr(pleColumn)), New PCLVariable(CStr(pleRow)))
                End If
            Case Else
                ' assume a PCL variable name
                Return GetPCL_variable(pclLine, nkar)
        End Select

    End Function
    ''' <summary>
    ''' The string runs from the opening quote to the next quote, so a quote cannot appear inside
    ''' it. Example: "'ab' c" gives "ab" with nkar 4, and "''" gives an empty string with nkar 2.
    ''' </summary>
    Private Function GetPCL_string(pclLine As String, ByRef nkar As Integer, ByRef typeDataItem As Integer, ByRef pclString As Object) As Boolean
        ' Retrieves the first pcl string and the index next input item
        typeDataItem = 0
        nkar = pclLine.IndexOf("'", 1)
        ' IndexOf from 1 returns -1 or a value of at least 1, so only a missing closing quote gets
        ' here.
        If nkar <= 0 Then
            WriteErrorToOutput("No ending quote found in string: " & pclLine)
            Return False
        End If
        pclString = pclLine.Substring(1, nkar - 1)
        nkar += 1 ' increment index, so it indicates the start of the next token
        Return True
    End Function

    ''' <summary>
    ''' The name runs from after the prefix to the next FindEndDataItem separator and is uppercased.
    ''' Example: "#tst001 + 1" gives TST001 with nkar 7. '#' names must be TST plus three
    ''' characters, while '@' names pass IsPLEVariable.
    ''' </summary>
    Private Function GetPCL_PLEvariable(pclLine As String, ByRef nkar As Integer, ByRef typeDataItem As Integer, ByRef pleVariable As Object) As Boolean
        ' Retrieves the first PLE variable and the index next input item
        Dim blnValid As Boolean = True
        typeDataItem = 3
        nkar = FindEndDataItem(pclLine.Substring(1))
        pleVariable = pclLine.Substring(1, nkar).ToUpperInvariant.Trim()
        nkar += 1 ' increment index, so it indicates the start of the next token
        If (pclLine.Substring(0, 1) = "@") Then
            If Not IsPLEVariable(pleVariable.ToString()) Then Return False
        ElseIf (pclLine.Substring(0, 1) = "#") Then
            If pleVariable.ToString().Substring(0, 3) <> "TST" Then
                blnValid = False
            ElseIf pleVariable.ToString.Length <> 6 Then
                blnValid = False
            End If
            If Not blnValid Then
                ' The parts are joined with vbCr, so WriteErrorToOutput adds no line header.
                WriteErrorToOutput("A '#' type PLE variable should always start with 'TST'" & vbCr &
                                   "followed by 3 characters" & vbCr & pleVariable & "is an invalid variable")
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Tries Integer first and Double second, so "12" becomes an Integer and "12.0" a Double.
    ''' Double.TryParse and CDbl use the current culture, so the decimal separator they accept
    ''' depends on it. Example: "1E-3+x" ends at 4 and gives 0.001.
    ''' </summary>
    Private Function GetPCL_value(pclLine As String, ByRef nkar As Integer, ByRef typeDataItem As Integer, ByRef pclValue As Object) As Boolean
        ' Retrieves the first pcl value (integer or double) and the index next input item
        typeDataItem = 1
        nkar = FindEndDataItem(pclLine) ' Searches for next special character for pcl token syntax
        Dim value As String = pclLine.Substring(0, nkar)

        Dim IntVal As Integer = 0
        If Integer.TryParse(value, IntVal) Then
            pclValue = CInt(value)

        Else

            Dim douVal As Double = 0
            If Double.TryParse(value, douVal) Then
                pclValue = CDbl(value)
            Else
                WriteErrorToOutput("ERROR value string " & value & " cannot be converted to a value.")
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Works on the text up to the first ']', which also sets nkar. The table name is what precedes
    ''' '('; the column ends at the first ',' or ')' before the ']', and a row follows the ','.
    ''' Example: "[pipe(sxx,3)] x" gives table PIPE, column SXX, row 3 and nkar 13; "[pipe(sxx)]"
    ''' gives no row, and "[pipe]" gives neither column nor row.
    ''' </summary>
    Private Function GetPCL_PLEtable(pclLine As String, ByRef nkar As Integer, ByRef typeDataItem As Integer, ByRef pleTable As Object,
                                     ByRef pleColumn As Object, ByRef pleRow As Object, ByRef pleColumns As Object()) As Boolean
        ' pleTable     optional pleColumn optional pleRow
        '  tablename        Name       [(                 )] Tableonly  User defined tables only contain rownames
        '  [tablename] (columnname [,rownr]) or min/max or tableset
        Dim pLEname As String = Nothing
        Dim intSelect As Integer
        Dim intX, intY, intZ As Integer
        Dim pclTableLine As String
        pclTableLine = pclLine

        typeDataItem = 5 'Must be the value for PLE Table
        nkar = pclLine.IndexOf("]"c)
        If nkar <= 0 Then
            WriteErrorToOutput("Erroneous table syntax in line: " & pclLine)
            Return False
        End If
        nkar += 1 ' increment index, so it indicates the start of the next token
        intSelect = pclTableLine.IndexOf("("c)
        If intSelect < 0 Then ' Just a table name without a column name
            ' Without '(' the name lies between '[' and ']'.
            pleTable = pclTableLine.Substring(1, nkar - 2).ToUpperInvariant.Trim()
        Else
            pleTable = pclTableLine.Substring(1, intSelect - 1).ToUpperInvariant.Trim()
            pclTableLine = pclTableLine.Substring(intSelect + 1).Trim()
            intZ = pclTableLine.IndexOf("]")
            intX = pclTableLine.IndexOf(",")
            ' Searching backwards from the ']' ignores any ')' after the bracket.
            intY = pclTableLine.LastIndexOf(")", intZ)
            If intX > 0 Then
                If intY > 0 Then
                    ' The nearer of ',' and ')' ends the column name.
                    If intX < intY Then
                        intSelect = intX
                    Else
                        intSelect = intY
                    End If
                Else
                    intSelect = intX
                End If
            Else
                intSelect = intY
            End If
            If intSelect < 0 Then
                WriteErrorToOutput("Erroneous table syntax in line:" & vbCrLf & pclLine)
                Return False
            End If
            pleColumn = pclTableLine.Substring(0, intSelect).ToUpperInvariant.Trim()
            ' A column ending on ',' rather than ')' means a row follows.
            If intSelect <> intY Then ' pleRow is specified
                pclTableLine = pclTableLine.Substring(intSelect + 1)
                intSelect = pclTableLine.IndexOf(")"c)
                If intSelect < 0 Then
                    WriteErrorToOutput("Erroneous table syntax in line:" & vbCrLf & pclLine)
                    Return False
                End If
                pleRow = pclTableLine.Substring(0, intSelect).ToUpperInvariant.Trim()
            Else
                pleRow = Nothing
            End If
        End If
        ' CheckPLETableColumn validates the names and may return a column name to use instead of
        ' the one written.
        If Not CheckPLETableColumn(pleTable.ToString(), pleColumn, pLEname) Then
            Return False
        End If
        If Not IsNothing(pLEname) AndAlso pLEname.Length > 0 Then pleColumn = pLEname
        If Not IsNothing(pleRow) Then
            Dim intRow As Integer = 0
            ' A numeric row is stored as an Integer so that GetParameter can tell it apart from a
            ' name.
            If Integer.TryParse(CStr(pleRow), intRow) Then
                pleRow = CInt(pleRow)
                Return True
            End If
            ' Non numeric row number
            ' only MIN/MAX/EXT/ROWMIN/ROWMAX/ROWEXT or an integer variable are allowed
            If pleRow.ToString() = "MIN" Or pleRow.ToString() = "MAX" Or pleRow.ToString() = "EXT" Or
               pleRow.ToString() = "ROWMIN" Or pleRow.ToString() = "ROWMAX" Or pleRow.ToString() = "ROWEXT" Then
                Return True
            End If
            ' A named row must be a PCL variable assigned on an earlier line.
            If Not IsPCLVariable(GetParameter(pleRow.ToString(), 0)) Then
                WriteErrorToOutput("A table row should either be an integer, a prescribed name or an existing PCL variabele:" & vbCrLf & pclLine)
                Return False
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' A variable name must begin with an ASCII letter and ends at the next separator; it is
    ''' uppercased, so x and X are the same variable. Example: "count+1" gives COUNT with nkar 5.
    ''' </summary>
    Private Function GetPCL_variable(pclLine As String, ByRef nkar As Integer) As IParameter
        ' Variable definition
        nkar = FindEndDataItem(pclLine)
        If (pclLine.Substring(0, 1) >= "A" And pclLine.Substring(0, 1) <= "Z") Or
            (pclLine.Substring(0, 1) >= "a" And pclLine.Substring(0, 1) <= "z") Then
            Return New PCLVariable(pclLine.Substring(0, nkar).ToUpperInvariant.Trim())
        Else
            WriteErrorToOutput("Any PCL variable should start with a character" & vbCrLf & pclLine)
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Looks up the name in PCLVariables, which holds only the targets seen so far in this compile;
    ''' any other parameter kind logs a system error and returns False.
    ''' </summary>
    Private Function IsPCLVariable(parameter As IParameter) As Boolean
        ' Returns true if variable is in the PCLVariable list
        If TypeOf (parameter) Is PCLVariable Then
            If PCLVariables.ContainsKey(CType(parameter, PCLVariable).Name) Then
                Return True
            Else
                Return False
            End If
        End If
        WriteErrorToOutput("System Error checking PCL variable")
        Return False
    End Function

    ''' <summary>
    ''' The check avoids the exception Dictionary.Add throws for a key that is already present; the
    ''' stored value stays Nothing.
    ''' </summary>
    Private Sub AddPCLVariable(ByRef parameter As IParameter)
        ' Adds the variable to the PCLVariable dictionary if it is not yet present
        If IsPCLVariable(parameter) = False Then
            PCLVariables.Add(CType(parameter, PCLVariable).Name, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Passes the column as a string and True as the last argument to IsPLETableColumn; through
    ''' tglNamePle it may hand back a replacement column name.
    ''' </summary>
    Private Function CheckPLETableColumn(tablenamePLE As String, Optional columnnamePLE As Object = Nothing, Optional ByRef tglNamePle As String = Nothing) As Boolean
        ' Returns true if the table (and column) exist in PLE
        Return IsPLETableColumn(tablenamePLE, CStr(columnnamePLE), tglNamePle, True)

    End Function

    ''' <summary>
    ''' Every name passes.
    ''' </summary>
    Private Function IsPLEVariable(variablenamePLE As String) As Boolean
        ' All PLE variables are accepted
        Return True

    End Function

    ''' <summary>
    ''' Only the directory part is checked, so the file itself need not exist. Example:
    ''' "C:\data\a.plex" checks "C:\data", while a text without a backslash, or with one only at
    ''' index 0, is checked as a whole.
    ''' </summary>
    Private Function IsValidPath(path As String) As Boolean
        ' Returns true if path is valid
        Dim idx As Integer
        idx = path.LastIndexOf("\")
        If idx > 0 Then
            path = path.Substring(0, idx)
        End If
        If Not Directory.Exists(path) Then
            Dim msg As String = path & vbCrLf & ">>>       is not an existing path"
            WriteErrorToOutput(msg)
            Return False

        End If
        Return True
    End Function


    ''' <summary>
    ''' Adds a one-element list holding ndxcmd to exeCommands and returns True; pclLine is not read.
    ''' </summary>
    Private Function cnvSAVEAS(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Sets save as path docment parameterdocument
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        ' The List constructor copies the entries, so the stored list does not depend on the local
        ' one.
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvSETERROR(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Sets Error window state parameterdocument
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvACTIVATE(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Sets Error window state to active parameterdocument
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvDEACTIVATE(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Sets Error window state to inactive parameterdocument
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvINTEGER(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Adds the command index to the executable commands
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvSETGEO(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Sets geometric model parameterdocument
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvSETFAS(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Sets first approximation model parameterdocument
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function


    Private Function cnvSETMAT(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Sets material parameterdocument
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvSETNEN(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Sets NEN parameterdocument
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvSETRED(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Sets redistributing load parameterdocument
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvMESSAGE(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Opens a wait message on the status window
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvINTERRUPT(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Creates interrupt file for IxviLin
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvDESTROY(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Destroys Temporary files for IxviLin
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvSETVAR(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Sets variables parameter screen to start values
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvRESTART(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Destroy IxviLin message file
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    Private Function cnvSETTTT(pclLine As String, ndxcmd As Integer, ByRef exeCommands As List(Of Object)) As Boolean
        ' Opens Message window
        Dim listParameters As List(Of Object) = New List(Of Object)

        listParameters.Clear()
        listParameters.Add(ndxcmd)
        exeCommands.Add(New List(Of Object)(listParameters))
        Return True
    End Function

    ''' <summary>
    ''' With indSkip 1, it skips the first word and the blanks after it and returns the index of the
    ''' next token, or 0 when the line has no blank at all; any other indSkip counts only leading
    ''' blanks. Example: "print  a" returns 7, "print" returns 0, and "print " returns 6, the full
    ''' length.
    ''' </summary>
    Private Function SkipBlanks(pclLine As String, indSkip As Integer) As Integer
        ' Returns the index of the first item after the (first) blanks
        Dim ikar As Integer = 0
        Dim lenStr As Integer

        If indSkip = 1 Then
            ikar = pclLine.IndexOf(" ")
            If ikar < 0 Then
                Return 0
            End If
        Else
            ikar = 0
        End If
        lenStr = pclLine.Length
        ' TrimStart removes all leading white space, not only blanks.
        pclLine = pclLine.Substring(ikar).TrimStart()
        Return lenStr - pclLine.Length
    End Function

    ''' <summary>
    ''' Returns -1 when the line holds no ASCII digit.
    ''' </summary>
    Private Function FindFirstDigit(pclLine As String) As Integer
        Dim arrDigits As Char() = New Char() {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c}

        Return pclLine.IndexOfAny(arrDigits)

    End Function

    ''' <summary>
    ''' Returns a 1-based position, unlike IndexOf, or -1. Example: "ab=c" with '=' gives 3.
    ''' </summary>
    Private Function FindFirstCharacter(pclLine As String, pclChar As Char) As Integer
        Dim arrChar As Char()
        Dim inx As Integer
        arrChar = pclLine.ToCharArray()
        For inx = 0 To arrChar.Length - 1
            If arrChar(inx) = pclChar Then
                Return inx + 1
            End If
        Next
        Return -1
    End Function


    ''' <summary>
    ''' Looks only at the first character and sets nkar to 1 on a hit, so the leading sign of a
    ''' number such as "-5" is reported as an operator too.
    ''' </summary>
    Private Function IsArithmaticOperator(pclLine As String, ByRef arithmaticOperator As ArithmaticOperators, ByRef nkar As Integer) As Boolean
        ' + addition 
        ' - subtract
        ' * multiply
        ' / division
        Select Case CChar(pclLine.Substring(0, 1))
            Case "+"c
                arithmaticOperator = ArithmaticOperators.plus
                nkar = 1
                Return True
            Case "-"c
                arithmaticOperator = ArithmaticOperators.minus
                nkar = 1
                Return True
            Case "*"c
                arithmaticOperator = ArithmaticOperators.multiply
                nkar = 1
                Return True
            Case "/"c
                arithmaticOperator = ArithmaticOperators.division
                nkar = 1
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Reads a one- or two-character operator: "&gt;=", "&lt;=" and "&lt;&gt;" set nkar to 2. After
    ''' '=' the second character is ignored, so "==" gives eq with nkar 1 and leaves the second '='
    ''' in the text. A character must follow the operator, since the second one is always read; a
    ''' line ending in a bare operator throws here, and Compile reports the exception.
    ''' </summary>
    Private Function IsLogicalOperator(pclLine As String, ByRef logicalOperator As LogicalOperators, ByRef nkar As Integer) As Boolean
        ' = equal
        ' < smaller than
        ' > greater than
        Dim tmpLogical As Char
        Dim blnLogical As Boolean = False
        tmpLogical = CChar(pclLine.Substring(0, 1))
        Select Case tmpLogical
            Case "="c 'equal
                logicalOperator = LogicalOperators.eq
                nkar = 1
                blnLogical = True
            Case "<"c 'smaller than
                logicalOperator = LogicalOperators.lt
                nkar = 1
                blnLogical = True
            Case ">"c 'greater than
                logicalOperator = LogicalOperators.gt
                nkar = 1
                blnLogical = True
        End Select
        If blnLogical Then
            tmpLogical = CChar(pclLine.Substring(1, 1))
            If logicalOperator <> LogicalOperators.eq And tmpLogical = "=" Then ' check for equal at second char 
                If logicalOperator = LogicalOperators.gt Then
                    logicalOperator = LogicalOperators.ge    ' >=
                End If
                If logicalOperator = LogicalOperators.lt Then
                    logicalOperator = LogicalOperators.le    ' <=
                End If
                nkar = 2
            ElseIf logicalOperator = LogicalOperators.lt And tmpLogical = ">" Then ' check for not equal at second char 
                logicalOperator = LogicalOperators.ne    ' <>
                nkar = 2
            End If
        End If
        Return blnLogical
    End Function

    ''' <summary>
    ''' Returns the index of the first separator, or the length when there is none. ']', ')', ','
    ''' and quotes are not separators, so they stay inside the token. A '+' or '-' goes through
    ''' CheckEpower so that an exponent or leading sign can stay part of a number. Example: "a=1"
    ''' gives 1.
    ''' </summary>
    Private Function FindEndDataItem(pclLine As String) As Integer
        ' Token syntax
        ' PCL-Variable = value
        ' PCL-Variable = 'string'
        ' PCL-Variable = #PLE-Variable
        ' PCL-Variable = [TABLENAME | DESCRIPTION]
        ' PCL-Variable = [TABLENAME(COLNAME)] TABLEVALUE
        ' PCL-Variable = [TABLENAME(COLNAME)] {MIN|MAX}
        ' PCL-Variable = [TABLENAME(COL1,COL2)][TABLENAME | DESCRIPTION]
        Dim seperators As Char() = New Char() {" "c, "+"c, "-"c, "*"c, "/"c, "="c, "<"c, ">"c, "@"c, "#"c, "["c}
        Dim rindex As Integer

        rindex = pclLine.IndexOfAny(seperators)
        If rindex >= 0 Then
            If pclLine(rindex) = "+" Or pclLine(rindex) = "-" Then
                rindex = CheckEpower(pclLine, rindex, seperators)
            End If
            Return rindex
        Else
            Return pclLine.Length
        End If

    End Function


    ''' <summary>
    ''' Keeps a sign after an E inside the token only when the text up to the next separator is
    ''' numeric. "1E-3 + x" ends at 4, keeping 1E-3. "LINE-1" also ends at 4, which leaves the
    ''' '-' out of the name. A leading sign is kept the same way: "-5 x" ends at 2.
    ''' </summary>
    Private Function CheckEpower(pclLine As String, minPos As Integer, arrOperators As Char()) As Integer
        pclLine = pclLine.ToUpperInvariant()
        ' A sign that follows any character but E ends the token at once, while a sign at index 0
        ' goes on to the numeric test.
        If minPos > 0 AndAlso pclLine(minPos - 1) <> "E" Then Return minPos
        Dim valuePos As Integer
        ' The next separator after the sign bounds the candidate number. Example: "2.5E+10*x" has
        ' its sign at 4 and '*' at 7, and "2.5E+10" is numeric, so 7 is returned.
        valuePos = pclLine.IndexOfAny(arrOperators, minPos + 1)
        If valuePos < 0 Then valuePos = pclLine.Length
        ' IsNumeric decides whether the sign belongs to the number.
        If IsNumeric(pclLine.Substring(0, valuePos)) Then Return valuePos
        Return minPos
    End Function
End Class
