' Implements a wizard that the host is expected to use in order: first it hands over tables,
' units, connection strings, project names, mode and import file through the setters and Wizard
' overrides, then it calls RunWizard, then AfterWizardHasRun. Tables are kept in one dictionary
' per TableCategories value and are matched by name against the lists in the default
' TableNamesPerCategory property, and the What... queries report against those same lists.
' RunWizard builds a DataManagerPRNSEL on the first connection string and shows PRNSELWizardForm
' modally, passing this wizard to the form. After the run, the t0_SelectedTables data held by that
' data manager drives both the optional save of the definition and GetTablesToPrint, so both need
' RunWizard to have run first. Friend helpers also move category tables between the OleDb database
' named in My.Settings and XML files.
#Region "Imports"

Imports System.Data.OleDb
Imports System.IO
Imports IxviLin.Wizards.MultiTable.DataLayer
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.Core
Imports IxviLin.Common.UserSettings

#End Region 'Imports
Public Class PRNSELWizard
    Inherits Wizard

    Friend Const WizardAccuracy As Double = 0.00001

#Region "Fields"

    ''' <summary>
    ''' Only read by ReceiveSpecifiedTableFromXML, which returns Nothing while this field is unset.
    ''' </summary>
    Private _fileManager As FileManager
    Protected _connectionString As String
    ''' <summary>
    ''' The second connection string and project name are only stored and handed back through
    ''' GetConnectionString2 and GetProjectName2.
    ''' </summary>
    Protected _connectionString2 As String
    Protected _projectName As String
    Protected _projectName2 As String
    ''' <summary>
    ''' Holds one inner dictionary per TableCategories value, keyed by table name. The constructor
    ''' creates all of them, so indexing by category never misses, but indexing by table name misses
    ''' unless that table was set or received.
    ''' </summary>
    Protected _tableDictionaryPerCategory As Dictionary(Of TableCategories, Dictionary(Of String, System.Data.DataTable))
    ''' <summary>
    ''' Created anew by every RunWizard call and exposed through DataLayer; it is Nothing before the
    ''' first run.
    ''' </summary>
    Protected _dataManagerPRNSEL As DataManagerPRNSEL
    ''' <summary>
    ''' Start as millimeter and newton with factor 1 from the constructor and are replaced only by
    ''' SetUnits with a non-zero factor.
    ''' </summary>
    Protected _unitsLength As UnitStructure
    Protected _unitsForce As UnitStructure
    Protected _prnselMode As PRNSELMode

    ''' <summary>
    ''' Stored upper-cased by SetPotentialImportedTableNames; it is the caller's own list, not a
    ''' copy.
    ''' </summary>
    Protected _potentialImportedTableNames As List(Of String)
    Protected _importFileName As String

#End Region 'Fields

#Region "Overrides Wizard"

    ''' <summary>
    ''' Overrides the DataManager 
    ''' </summary>
    Public Overrides ReadOnly Property DataLayer() As IxviLin.Wizards.DataLayer.DataLayer
        Get
            ' Nothing until RunWizard has created the data manager, so AfterWizardHasRun and
            ' GetTablesToPrint get a null reference if they are called before a run.
            Return _dataManagerPRNSEL
        End Get
    End Property


    ''' <summary>
    ''' Lists every name from TableNamesPerCategory that has not yet been stored in its category.
    ''' For example, on a fresh wizard it returns Info, Functions, TableOfTables, in the order of
    ''' the enum values.
    ''' </summary>
    Public Overrides Function WhatTablesAreNeeded() As String()
        Dim tnl As New List(Of String)

        For Each wenum As TableCategories In [Enum].GetValues(GetType(TableCategories))
            For Each tn As String In TableNamesPerCategory(wenum)
                If Not _tableDictionaryPerCategory(wenum).ContainsKey(tn) Then
                    Call tnl.Add(tn)
                End If
            Next
        Next

        Return tnl.ToArray

    End Function

    ''' <summary>
    ''' The internal, result and wizard queries return Nothing rather than an empty array, so
    ''' callers must check for Nothing.
    ''' </summary>
    Public Overrides Function WhatInternalTablesAreUsed() As String()
        Return Nothing
    End Function

    Public Overrides Function WhatResultTablesAreUsed() As String()
        Return Nothing
    End Function

    Public Overrides Function WhatWizardTablesAreUsed() As String()
        Return Nothing
    End Function

    Public Overrides Function WhatConfigurationsAreNeeded() As String()
        Dim result As New List(Of String) From {
            "KeyMappings",
            "ShowShortNames"
        }

        Return result.ToArray()
    End Function

    Public Overrides Function IsConnectionStringNeeded() As Boolean
        ' In Visual Basic, comparing a String to Nothing with = is also true for the empty string,
        ' so "" counts as not given.
        If _connectionString = Nothing Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function IsProjectNameNeeded() As Boolean
        ' Same rule as IsConnectionStringNeeded: Nothing and the empty string both count as
        ' missing.
        If _projectName = Nothing Then
            Return True
        End If
        Return False
    End Function


    Public Overrides Sub SetTables(ByRef value() As System.Data.DataTable)
        If IsNothing(value) Then Exit Sub

        ' Nothing entries are skipped, and so are tables whose name appears in no category list.
        For Each tin As DataTable In value
            If IsNothing(tin) Then Continue For


            For Each wenum As TableCategories In [Enum].GetValues(GetType(TableCategories))
                Dim knownTableNames As List(Of String) = New List(Of String)
                knownTableNames.AddRange(TableNamesPerCategory(wenum))

                ' Names are compared case-sensitively, and the table goes into the first category
                ' whose list holds its name. A name that is already stored makes Dictionary.Add
                ' throw, so passing the same table names twice fails.
                If knownTableNames.Contains(tin.TableName) Then
                    _tableDictionaryPerCategory(wenum).Add(tin.TableName, tin)
                    Exit For
                End If
            Next
        Next

    End Sub

    Public Overrides Sub SetUnits(ByRef unitsLength As UnitStructure, ByRef unitsForce As UnitStructure, ByRef unitsTime As UnitStructure)
        ' Each unit is replaced only when both arguments are given and its own factor is non-zero,
        ' so a zero factor keeps the previous or default unit.
        If Not IsNothing(unitsLength) AndAlso Not IsNothing(unitsForce) Then
            If Not unitsLength.Factor = 0.0 Then
                _unitsLength = unitsLength
            End If
            If Not unitsForce.Factor = 0.0 Then
                _unitsForce = unitsForce
            End If
        End If

    End Sub

#End Region 'Overrides Wizard

#Region "Initialization Wizard"

    ''' <summary>
    ''' Use this function before you call RunWizard. This function sets the Mode to respectively import or print.
    ''' </summary>
    ''' <param name="mode"> The PRNSELMode indicates whether the wizard will be used as import or as print</param>
    ''' <remarks>The PRNSELMode indicates whether the wizard will be used as import or as print</remarks>
    ''' 
    Public Sub SetPRNSELMode(mode As PRNSELMode)
        _prnselMode = mode
    End Sub

    ''' <summary>
    ''' Use this function before you call RunWizard. This function sets the tablenames that are potentially imported.
    ''' </summary>
    ''' <param name="tableShortNames">A list of potential tablenames that can be imported</param>
    ''' <remarks></remarks>
    ''' 
    Public Sub SetPotentialImportedTableNames(ByRef tableShortNames As List(Of String))
        ' Upper-casing happens in place, so the caller sees its own list changed, and the field
        ' stores that same list. A Nothing argument keeps the previous value.
        If Not IsNothing(tableShortNames) Then
            For iTable = 0 To tableShortNames.Count - 1
                tableShortNames(iTable) = tableShortNames(iTable).ToUpper
            Next
            _potentialImportedTableNames = tableShortNames
        End If
    End Sub

    Friend Function GetPotentialImportedTableNames() As List(Of String)
        Return _potentialImportedTableNames
    End Function


    ''' <summary>
    ''' Use this function before you call RunWizard in IMPORT mode. This function sets the text file to import.
    ''' </summary>
    ''' <param name="value">The text file to import</param>
    ''' 
    Public WriteOnly Property ImportFileName() As String
        Set(ByVal value As String)
            _importFileName = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the value back inside the assembly, because the public property is write-only.
    ''' </summary>
    Friend Function GetImportFileName() As String
        Return _importFileName
    End Function

    Public Overrides WriteOnly Property ConnectionString() As String
        Set(ByVal value As String)
            _connectionString = value
        End Set
    End Property

    Public WriteOnly Property ConnectionString2() As String
        Set(ByVal value As String)
            _connectionString2 = value
        End Set
    End Property


    Public Overrides WriteOnly Property ProjectName() As String
        Set(ByVal value As String)
            _projectName = value
        End Set
    End Property

    Public WriteOnly Property ProjectName2() As String
        Set(ByVal value As String)
            _projectName2 = value
        End Set
    End Property


#End Region  'Initialization Wizard

#Region "Other Public Wizard methods"

    ''' <summary>
    ''' The wizard reads the table of tables, the project's Info row and its Functions: each of
    ''' them that was not given or holds no rows is reported as Empty.
    ''' </summary>
    Public Overrides Function WhatDataAreUnacceptable() As Dictionary(Of String, List(Of Common.Core.DataTable.RequiredDataStatus))
        Dim result As New Dictionary(Of String, List(Of Common.Core.DataTable.RequiredDataStatus))
        For Each tableName As String In {"TableOfTables", "Info", "Functions"}
            Dim table As DataTable = Nothing
            ' Every category is searched and a later match overwrites an earlier one; SetTables
            ' stores each name in one category only.
            For Each category As Dictionary(Of String, DataTable) In _tableDictionaryPerCategory.Values
                If category.ContainsKey(tableName) Then table = category(tableName)
            Next
            ' A table that was set but has no rows is reported as Empty, just like a table that
            ' was never given.
            If table Is Nothing OrElse table.Rows.Count = 0 Then
                result.Add(tableName, New List(Of Common.Core.DataTable.RequiredDataStatus) From {Common.Core.DataTable.RequiredDataStatus.Empty})
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Use this function to check if tables will be overwritten before opening the
    ''' wizard and deleting the data. This function returns the ShortNames of the tables
    ''' in the tableOfTables plus the rowindices which will be overwritten.
    ''' The format of the returned dictionary is Dictionary(of string, RowIndices())
    ''' </summary>
    ''' <returns>A dictionary with ShortNames of Tables That Will Be Overwritten with the indices of the
    ''' rows that will be deleted/overwritten.</returns>
    ''' <remarks></remarks>
    ''' 
    Public Overrides Function WhatDataWillBeOverwritten() As System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.List(Of Integer))
        Dim result As New Dictionary(Of String, List(Of Integer))

        ' These checks on TableOfTables run first and can throw even though ResultTables currently
        ' lists no names; in that case the loop below does not run and the result stays empty.
        If IsNothing(TableOfTables) Then Throw New System.Exception("TableOfTables not available while data checking.")
        If TableOfTables.Rows.Count <= 0 Then Throw New System.Exception("TableOfTables contains no data.")

        For Each tableName As String In TableNamesPerCategory(TableCategories.ResultTables)
            ' Right(tableName, Length - 3) drops a three-character prefix before upper-casing, so
            ' a name such as do_slayer is looked up as ShortName SLAYER.
            Dim dataRows() As System.Data.DataRow = TableOfTables.[Select]("ShortName='" & UCase(Right(tableName, tableName.Length - 3)) & "'")
            If dataRows.GetUpperBound(0) < 0 Then Throw New System.Exception("Table " & tableName & " not available while data checking.")
            ' The lock test comes before the D test, so a Status of LD throws rather than being
            ' reported. A Status containing D gives the short name a list holding the single index
            ' 1.
            If InStr(CStr(dataRows(0)("Status")), "L") > 0 Then Throw New System.Exception("Table " & tableName & " is locked, Wizard can not proceed.")
            If InStr(CStr(dataRows(0)("Status")), "D") > 0 Then
                result.Add(UCase(Right(tableName, tableName.Length - 3)), New List(Of Integer))
                result(UCase(Right(tableName, tableName.Length - 3))).Add(1)
            End If
        Next


        Return result
    End Function

    ''' <summary>
    ''' This is the most important function of the Wizard.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function RunWizard() As WizardResult


        ' Creates a DataLayer that holds the Data and the Updates of all tables
        ' used in this Wizard.
        _dataManagerPRNSEL = New IxviLin.Wizards.MultiTable.DataLayer.DataManagerPRNSEL(_connectionString)
        _dataManagerPRNSEL.DataLayerConnectionString = _connectionString

        Dim result As WizardResult
        Dim wzf As PRNSELWizardForm = Nothing

        ' Creates a Windows Form for this Wizard
        Dim wizardDialogResult As DialogResult
        Try
            ' The form is given this wizard before ShowDialog, and a failure while building or
            ' showing the form lands in the Catch.
            Dim theMode As PRNSELMode = Me.PRNSELMode
            wzf = New PRNSELWizardForm(theMode)
            Call wzf.StartTheWizard(Me)
            wzf.Icon = My.Resources.IxviLin

            wizardDialogResult = wzf.ShowDialog()
        Catch ex As Exception
            Call MsgBox("An unidentified problem has occurred. Please contact the developer." &
                vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Fatal Multi Table error")
            If Not IsNothing(wzf) Then
                wzf.Close()
                wzf.Dispose()
            End If
            ' The form is closed and disposed, then a new Exception carrying only the original
            ' message is thrown, so the caller sees neither the original exception type nor an
            ' inner exception.
            Throw New Exception(ex.Message)
        End Try
        wzf.Dispose()

        ' Any dialog result other than OK maps to Cancelled, including closing the window, which
        ' ShowDialog reports as Cancel.
        If wizardDialogResult = System.Windows.Forms.DialogResult.OK Then
            result = WizardResult.Success
        Else
            result = WizardResult.Cancelled
        End If


        Return result
    End Function


    ''' <summary>
    ''' This function gets called right after RunWizard finishes. It can be used
    ''' to execute an action based on the wizardResult.
    ''' </summary>
    ''' <param name=" result ">The result of Wizard. Can also be retrieved
    ''' with public function GetResult.
    ''' </param>
    ''' <returns>The result of the AfterWizardHasRun function.
    ''' </returns>
    ''' <remarks></remarks>
    ''' 
    Public Overrides Function AfterWizardHasRun(ByVal result As WizardResult) As WizardResult
        ' Casting the enum to Integer makes this test depend on WizardResult's numeric values;
        ' results below zero skip the save prompt and come back unchanged.
        If CType(result, Integer) >= 0 Then

            ' Check which mode is selected
            Dim mode As PRNSELMode = Me.PRNSELMode

            ' Retrieve the SelectedTables table into memory
            Dim definitionRow As DataRow = Nothing
            ' Reads from the data manager created by RunWizard, so this method must follow a run.
            Dim selectedTables As System.Data.DataTable = Me.DataLayer.GetMeData("t0_SelectedTables") ' OK

            If IsNothing(selectedTables) Then
                Call MsgBox("Error: Could not find SelectedTables table")
                ' Exit Function returns WizardResult's zero value, not the result that was passed
                ' in.
                Exit Function
            Else
                ' Retrieve the Definitions row (should be only one)
                If selectedTables.Select().GetUpperBound(0) >= 0 Then
                    ' The definition is the parent of the first SelectedTables row through the
                    ' DataRelation named t0_PRNSELDefinitiont0_SelectedTables, so renaming that
                    ' relation breaks this lookup. An empty SelectedTables table throws instead of
                    ' returning.
                    definitionRow = selectedTables.Select()(0).GetParentRow("t0_PRNSELDefinitiont0_SelectedTables")
                Else
                    Throw New Exception("Error: unable to save the definition, please contact the developer.")
                End If

                If IsNothing(definitionRow) Then
                    ' With no parent definition there is nothing to save, and the result is
                    ' returned as given.
                    Return result
                End If

                ' Check for changes
                If IsNothing(selectedTables.GetChanges) AndAlso definitionRow.RowState = DataRowState.Unchanged Then
                    ' Reached when GetChanges returns Nothing, which it does when no row was
                    ' added, modified or deleted, and the definition row is also Unchanged; in
                    ' that case the user is not asked.
                    Return result
                End If

                ' Otherwise: ask the user if she wants to save
                If MsgBox("Do you want to save the changes to the Multi Table definition?", MsgBoxStyle.YesNo, "Save Multi Table Definition") = MsgBoxResult.Yes Then
                    ' Saving uses a new form in Unknown mode, because the form shown by RunWizard
                    ' was already disposed there; Using disposes this one after SaveDefinition.
                    Using wzf As New PRNSELWizardForm(PRNSELMode.Unknown) ' a fresh start
                        Call wzf.StartTheWizard(Me)

                        ' Do the actual work here
                        Call wzf.SaveDefinition(definitionRow, selectedTables)
                    End Using
                End If

            End If

        End If
        ' A No answer and a finished save both return the incoming result.
        Return result
    End Function

    ''' <summary>
    ''' Returns the selected tables of the current definition as TablePrintInfo values. It returns
    ''' Nothing when SelectedTables is missing or its first row has no parent definition, and it
    ''' throws when SelectedTables has no rows.
    ''' </summary>
    Public Function GetTablesToPrint() As TablePrintInfo()
        ' Retrieve the selectedTablesRow table into memory
        Dim definitionRow As DataRow = Nothing
        Dim selectedTables As System.Data.DataTable = Me.DataLayer.GetMeData("t0_SelectedTables") ' OK

        If IsNothing(selectedTables) Then
            Call MsgBox("Error: Could not find SelectedTables table")
            Return Nothing
        End If

        ' Retrieve the Definitions row (should be only one)
        If selectedTables.Select().GetUpperBound(0) >= 0 Then
            definitionRow = selectedTables.Select()(0).GetParentRow("t0_PRNSELDefinitiont0_SelectedTables")
        Else
            Throw New Exception("Error: unable to obtain selected tables, please contact the developer.")
        End If

        If IsNothing(definitionRow) Then
            Return Nothing
        End If

        ' Retrieve the selected tables
        Dim listOfTablesToPrint As New List(Of TablePrintInfo)
        ' The filter compares PRNSEL_id with the first column of the definition row, and the rows
        ' come back sorted by table_order. For example, a first-column value of 7 gives the filter
        ' PRNSEL_id=7.
        Dim tableRows As DataRow() = selectedTables.[Select]("PRNSEL_id=" & definitionRow(0), "table_order")

        Dim drSelectedTable As DataRow
        For Each drSelectedTable In tableRows
            If Not drSelectedTable.RowState = DataRowState.Deleted Then
                ' row_selection is cast to RowSelection and start_on_new_page to Boolean, so a
                ' DBNull in either column throws InvalidCastException.
                listOfTablesToPrint.Add(New TablePrintInfo(drSelectedTable("table_name").ToString, CType(drSelectedTable("row_selection"), RowSelection), CType(drSelectedTable("start_on_new_page"), Boolean)))
            End If
        Next

        Return listOfTablesToPrint.ToArray

    End Function

#End Region 'Other public Wizard methods

#Region "Friend Properties"

    Friend ReadOnly Property DataManagerPRNSEL() As DataManagerPRNSEL
        Get
            Return _dataManagerPRNSEL
        End Get
    End Property


    Friend ReadOnly Property UnitsLength() As UnitStructure
        Get
            Return _unitsLength
        End Get
    End Property


    Friend ReadOnly Property UnitsForce() As UnitStructure
        Get
            Return _unitsForce
        End Get
    End Property


    ''' <summary>
    ''' A default property, so Me(category) reads it too. These lists decide which names SetTables
    ''' accepts, what WhatTablesAreNeeded reports and which tables WhatDataWillBeOverwritten checks;
    ''' each call builds a new array.
    ''' </summary>
    Protected Default ReadOnly Property TableNamesPerCategory(tableCategory As TableCategories) As String()
        Get
            Dim tableNames() As String
            Select Case tableCategory
                Case TableCategories.InputTables
                    tableNames = {"Info", "Functions"}
                Case TableCategories.ResultTables
                    tableNames = {}
                Case TableCategories.TableOfTables
                    tableNames = {"TableOfTables"}
                Case TableCategories.WizardTables
                    tableNames = {}
                Case Else
                    tableNames = {}
            End Select

            Return tableNames
        End Get
    End Property


    ''' <summary>
    ''' Returns Nothing only for a category that is missing from the dictionary, and the constructor
    ''' adds every category. The live inner dictionary is returned, so changes made through it
    ''' change this wizard's tables.
    ''' </summary>
    Friend ReadOnly Property Tables(ByVal tableCategory As TableCategories) As Dictionary(Of String, System.Data.DataTable)
        Get
            If _tableDictionaryPerCategory.ContainsKey(tableCategory) Then
                Return _tableDictionaryPerCategory(tableCategory)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Nothing until a table named TableOfTables has been stored in the TableOfTables category by
    ''' SetTables or one of the receive methods; WhatDataWillBeOverwritten throws in that case.
    ''' </summary>
    Friend ReadOnly Property TableOfTables() As DataTable
        Get
            If (_tableDictionaryPerCategory.ContainsKey(TableCategories.TableOfTables)) _
            AndAlso (_tableDictionaryPerCategory(TableCategories.TableOfTables).ContainsKey("TableOfTables")) Then
                Return _tableDictionaryPerCategory(TableCategories.TableOfTables)("TableOfTables")
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' The order of these values sets the order in which WhatTablesAreNeeded lists missing names.
    ''' </summary>
    Protected Friend Enum TableCategories
        InputTables
        ResultTables
        WizardTables
        TableOfTables
    End Enum

#End Region 'Friend Properties

#Region "Public Methods"

    Public Sub New()
        ' An empty inner dictionary for each category, so later lookups by category need no
        ' existence check.
        _tableDictionaryPerCategory = New Dictionary(Of TableCategories, Dictionary(Of String, DataTable))
        For Each wenum As TableCategories In [Enum].GetValues(GetType(TableCategories))
            _tableDictionaryPerCategory.Add(wenum, New Dictionary(Of String, DataTable))
        Next
        _connectionString = Nothing
        _unitsLength = New UnitStructure(0, "Millimeter", "mm", 1.0)
        _unitsForce = New UnitStructure(0, "Newton", "N", 1.0)

    End Sub

#End Region 'Public Methods

#Region "Friend Methods"

    Friend Function GetConnectionString() As String
        Return Me._connectionString
    End Function
    Friend Function GetConnectionString2() As String
        Return Me._connectionString2
    End Function

    ''' <summary>
    ''' Also returns Nothing when the connection string is the empty string, by the same rule as
    ''' IsConnectionStringNeeded.
    ''' </summary>
    Friend Function GetProjectName() As String

        ' User can change the project name, but if there is no connectionstring next time
        ' the initialization file is not properly written.
        If _connectionString = Nothing Then
            Return Nothing
        End If

        Return Me._projectName
    End Function
    Friend Function GetProjectName2() As String

        ' User can change the project name, but if there is no connectionstring next time
        ' the initialization file is not properly written.
        If _connectionString2 = Nothing Then
            Return Nothing
        End If

        Return Me._projectName2
    End Function

    Public ReadOnly Property ShowShortNames() As Boolean
        Get
            ' Read from the global settings on every get rather than stored in the wizard.
            Return GlobalSettings.Instance.UseShortNames
        End Get
    End Property

    Friend ReadOnly Property PRNSELMode() As PRNSELMode
        Get
            If IsNothing(_prnselMode) Then
                Return IxviLin.Wizards.MultiTable.Core.PRNSELMode.Print
            Else
                Return _prnselMode
            End If
        End Get
    End Property

    Friend Sub SetConnection(ByVal connString As String)
        ' Writes the same field as the ConnectionString property, so IsConnectionStringNeeded and
        ' GetProjectName see the new value.
        _connectionString = connString
    End Sub

    Friend Sub ReceiveTablesIntoCategory(ByRef tableNames() As String, ByRef tableCategory As TableCategories)
        Dim adapter As OleDbDataAdapter = Nothing
        Dim myTableList As New List(Of DataTable)
        Try


            For Each tName As String In tableNames
                ' Each table gets its own adapter, and the previous adapter is disposed before the
                ' next one is made.
                If Not IsNothing(adapter) Then adapter.Dispose()
                ' Each table is read with SELECT * through My.Settings.SoilModelConnectionString,
                ' not through the connection string set on this wizard.
                adapter = New OleDbDataAdapter("SELECT * FROM " & tName, My.Settings.SoilModelConnectionString)
                ' A new name gets a new table under that name. An existing table is cleared and
                ' refilled in place, so other holders of that DataTable see the new rows.
                If Not _tableDictionaryPerCategory(tableCategory).ContainsKey(tName) Then
                    _tableDictionaryPerCategory(tableCategory).Add(tName, New DataTable(tName))
                Else
                    _tableDictionaryPerCategory(tableCategory)(tName).Clear()
                End If

                adapter.Fill(_tableDictionaryPerCategory(tableCategory)(tName))
            Next
        Catch ex As Exception
            ' A failure stops the loop: tables before the failing one stay loaded, later ones are
            ' not read, and the error is only shown, not thrown.
            Call MsgBox("Error occured")
        Finally
            If Not IsNothing(adapter) Then adapter.Dispose()
        End Try

    End Sub

    Friend Sub SendTablesPerCategory(ByRef tableNames() As String, ByRef tableCategory As TableCategories)
        Dim adapter As OleDbDataAdapter = Nothing
        Try
            For Each tName As String In tableNames
                ' Names that are not held in the category are skipped without error.
                If _tableDictionaryPerCategory(tableCategory).ContainsKey(tName) Then
                    adapter = New OleDbDataAdapter("SELECT * FROM " & tName, My.Settings.SoilModelConnectionString)
                    ' The command builder derives insert, update and delete commands from the
                    ' SELECT. Update then writes only rows whose RowState is not Unchanged, and
                    ' updates and deletes need a primary key or unique column in the source.
                    Dim builder As OleDbCommandBuilder = New OleDbCommandBuilder(adapter)
                    adapter.Update(_tableDictionaryPerCategory(tableCategory)(tName))
                End If
            Next

        Catch ex As Exception
            ' Unlike the receive methods, this one shows the error and then rethrows it.
            Call MsgBox("Error occured")
            Throw
        Finally
            If Not IsNothing(adapter) Then adapter.Dispose()
        End Try

    End Sub

    Friend Sub SendTablesToXML(xmlFile As String, tableCategory As TableCategories)
        ' Create replaces any existing file, so the file holds one XML document with all tables
        ' of the category.
        Dim xFile As New FileStream(xmlFile, FileMode.Create)
        Try
            Dim xSet As New DataSet("DocumentElement")
            For Each tName As String In _tableDictionaryPerCategory(tableCategory).Keys
                If _tableDictionaryPerCategory(tableCategory).ContainsKey(tName) Then
                    ' Copies are added because a DataTable can belong to only one DataSet, so the
                    ' category's own tables stay free of this set.
                    xSet.Tables.Add(_tableDictionaryPerCategory(tableCategory)(tName).Copy())
                End If
            Next
            ' IgnoreSchema writes only the rows, so a reader must infer the columns, as
            ' ReceiveTablesFromXML does for new tables.
            xSet.WriteXml(xFile, XmlWriteMode.IgnoreSchema)
        Catch ex As Exception
            Call MsgBox("Error writing entire data set to XML file " & xmlFile)
        Finally
            xFile.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the file held by the file manager into a new table named tableName. On a read error
    ''' the message is shown and the table, possibly empty, is still returned.
    ''' </summary>
    Friend Function ReceiveSpecifiedTableFromXML(tableName As String) As DataTable

        If IsNothing(_fileManager) Then Return Nothing

        Dim mydataTable As DataTable = Nothing
        Dim fs As New FileStream(_fileManager.XmlFile, FileMode.Open)
        Try
            mydataTable = New DataTable(tableName)
            mydataTable.ReadXml(fs)
            fs.Position = 0
        Catch ex As Exception
            Call MsgBox("Error reading entire data set from XML file " & _fileManager.XmlFile)
        End Try
        fs.Close()
        Return mydataTable
    End Function

    ''' <summary>
    ''' Loads the named tables of one category from one XML file, reading the file from its start
    ''' for each table. When xmlFile is Nothing or empty, a fixed path is used instead.
    ''' </summary>
    Friend Sub ReceiveTablesFromXML(xmlFile As String, ByRef tableNames() As String, tableCategory As TableCategories)

        Dim tempFile As String = "D:\VLOTW-1 rev2.xml"
        If xmlFile <> Nothing Then
            tempFile = xmlFile
        End If
        Dim fs As New FileStream(tempFile, FileMode.Open)
        Try
            For Each tName As String In tableNames
                If Not _tableDictionaryPerCategory(tableCategory).ContainsKey(tName) Then
                    ' The columns of a new table are inferred by reading the file into a DataSet.
                    Dim inferred As New DataSet()
                    inferred.ReadXml(fs)
                    ' ReadXml consumes the stream, so the position is reset to 0 after each read
                    ' to let the next read start at the beginning of the file.
                    fs.Position = 0
                    If inferred.Tables.Contains(tName) Then
                        ' Clone copies only the columns of the inferred table, and its rows are
                        ' filled by the ReadXml below. A name that is absent from the file gets an
                        ' empty table and no read.
                        _tableDictionaryPerCategory(tableCategory).Add(tName, inferred.Tables(tName).Clone())
                    Else
                        _tableDictionaryPerCategory(tableCategory).Add(tName, New DataTable(tName))
                        Continue For
                    End If
                Else
                    ' An existing table keeps its columns and is emptied first, so the file's rows
                    ' replace its rows rather than being added to them.
                    _tableDictionaryPerCategory(tableCategory)(tName).Clear()
                End If
                _tableDictionaryPerCategory(tableCategory)(tName).ReadXml(fs)
                fs.Position = 0
            Next
        Catch ex As Exception
            ' An error ends the loop, and the message is shown, not thrown; the stream is closed
            ' after the Try either way.
            Call MsgBox("Error reading entire data set from XML file " & tempFile)
        End Try
        fs.Close()


    End Sub

    Friend Sub ReceiveResultTablesFromXML(xmlFile As String, ByRef tableNames() As String)

    End Sub

    Friend Sub ReceiveWizardTablesFromXML(xmlFile As String, ByRef tableNames() As String)
    End Sub


    ''' <summary>
    ''' Adds one row per column of the co_ table to that same table, skipping Id, and describes each
    ''' column by ShortName, Type, Width and, for known tables, LongName. It throws
    ''' KeyNotFoundException when the co_ table is not among the wizard tables.
    ''' </summary>
    Private Sub AddWizardColumnInformation(tableName As String)
        Dim wdt As DataTable = _tableDictionaryPerCategory(PRNSELWizard.TableCategories.WizardTables)("co_" + tableName)
        wdt.TableName = "co_" + tableName
        For Each dc As DataColumn In wdt.Columns
            Dim drow As DataRow
            If dc.ColumnName <> "Id" Then
                drow = wdt.NewRow
                ' ShortName keeps the first eight characters of the column name. For example, a
                ' String column gammasat with MaxLength 20 gives ShortName gammasat, Type 5 and
                ' Width 20.
                drow("ShortName") = Left(dc.ColumnName, 8)
                drow("Width") = 10
                Select Case dc.DataType.ToString
                    Case GetType(String).ToString
                        drow("Type") = 5

                        ' MaxLength is -1 for a column without a length limit, which keeps the
                        ' default width of 10.
                        If dc.MaxLength < 0 Then
                            drow("Width") = 10
                        Else
                            drow("Width") = dc.MaxLength
                        End If
                    Case GetType(Integer).ToString
                        drow("Type") = 2
                    Case GetType(Double).ToString
                        drow("Type") = 3
                    Case GetType(Byte).ToString
                        drow("Type") = 1
                    ' Any other data type shows a message and leaves Type unset, and the row is
                    ' still added.
                    Case Else
                        MsgBox("Oepsla")
                End Select

                ' LongName is set only for the tables and columns listed; of these, only the UF
                ' column of SLAYER also gets a Dimension, mm.
                Select Case tableName
                    Case "SLAYER"
                        Select Case dc.ColumnName
                            Case "layer"
                                drow("LongName") = "Layer name"
                            Case "type"
                                drow("LongName") = "Layer type"
                            Case "gamma"
                                drow("LongName") = "(Mean) volume weight"
                            Case "gammasat"
                                drow("LongName") = "Volume weight (saturated)"
                            Case "phi"
                                drow("LongName") = "Angle of internal friction"
                            Case "delta"
                                drow("LongName") = "Angle of pipe-soil friction"
                            Case "c'"
                                drow("LongName") = "Drained cohesion"
                            Case "cu"
                                drow("LongName") = "Undrained cohesion"
                            Case "fm"
                                drow("LongName") = "Packing factor"
                            Case "kvmin"
                                drow("LongName") = "Shrinkage factor"
                            Case "mu"
                                drow("LongName") = "Shrinkage percentage"
                            Case "G"
                                drow("LongName") = "Shear modulus"
                            Case "UF"
                                drow("LongName") = "Ultimate friction"
                                drow("Dimension") = "mm"
                            Case "text"
                                drow("LongName") = "Description"
                        End Select
                    Case "SPROF"
                        Select Case dc.ColumnName
                            Case "profile"
                                drow("LongName") = "Profile name"
                            Case "fixed"
                                drow("LongName") = "Fixed top"
                            Case "top"
                                drow("LongName") = "Top of profile"
                            Case "text"
                                drow("LongName") = "Description"
                        End Select
                    Case "SPRLAY"
                        Select Case dc.ColumnName
                            Case "profile"
                                drow("LongName") = "Profile name"
                            Case "layer"
                                drow("LongName") = "Layer name"
                            Case "height"
                                drow("LongName") = "Layer height"
                        End Select
                    Case "SLOC"
                        Select Case dc.ColumnName
                            Case "ident"
                                drow("LongName") = "Ident"
                            Case "profile1"
                                drow("LongName") = "Profile name 1"
                            Case "profile2"
                                drow("LongName") = "Profile name 2"
                        End Select
                    Case "SSET"
                        Select Case dc.ColumnName
                            Case "text1"
                                drow("LongName") = "Question"
                            Case "text2"
                                drow("LongName") = "Answer"
                        End Select
                End Select
                wdt.Rows.Add(drow)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets a stored do_ table's TableName to its dictionary key so that the two match. A missing
    ''' category or table leaves everything unchanged.
    ''' </summary>
    Private Sub AddDataInformation(tableName As String, tableCategory As TableCategories)
        If _tableDictionaryPerCategory.ContainsKey(tableCategory) Then
            If _tableDictionaryPerCategory(tableCategory).ContainsKey("do_" + tableName) Then
                _tableDictionaryPerCategory(tableCategory)("do_" + tableName).TableName = "do_" + tableName
            End If
        End If
    End Sub

#End Region 'Private Methods


End Class
