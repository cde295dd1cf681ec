Imports IxviLin.Common.SharedEntities
Imports IxviLin.Common.UI
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.DataLayer

''' <summary>
''' Contains the Wizards hook code.
''' </summary>
Public Class SoilModelWizard
    Inherits IxviLin.Wizards.Core.Wizard
#Region " Constants "

    Friend Const WizardAccuracy_ As Double = 0.00001
    ''' <summary>
    ''' This is a fraction of the diameter, not a length: with 0.05, a 1000 mm diameter gives 50
    ''' mm.
    ''' </summary>
    Friend Const LevelDiameterLimit_ As Double = 0.05 '50 mm = 1/20 X ; X = Diameter
    Friend Const LevelDepthLimit_ As Double = 0.02
    Friend Const CoatingLimit_ As Double = 0.01
#End Region

#Region " Private members "

    Private _hasWarnings As Boolean = False
    Private _warnings As New List(Of Tuple(Of String, String, String))
    Private _connectionString As String
    ''' <summary>
    ''' used to store dataTables that need to be checked for valid format in setTables()
    ''' </summary>
    Private ReadOnly _tableDictionaryPerCategory As New Dictionary(Of TableCategories, Dictionary(Of String, DataTable))

    Private _dataManagerSoilModel As DataManagerSoilModel
    ''' <summary>
    ''' These defaults apply until SetUnits passes units with a non-zero factor.
    ''' </summary>
    Private _unitsLength As New UnitStructure(0, "Millimeter", "mm", 1.0)
    Private _unitsForce As New UnitStructure(0, "Newton", "N", 1.0)
#End Region 'Private members

#Region " Public Properties "

    ''' <summary>
    ''' Indicates whether the wizard finished with warnings. If the wizard does not support
    ''' warnings, this proprety always returns FALSE.
    ''' </summary>
    Public ReadOnly Property HasWarnings() As Boolean
        Get
            Return Me._hasWarnings
        End Get
    End Property

    Public ReadOnly Property Warnings() As List(Of Tuple(Of String, String, String))
        Get
            Return Me._warnings
        End Get
    End Property

    ''' <summary>
    ''' Indicates some external class with access to database
    ''' </summary>
    Public Overrides ReadOnly Property DataLayer() As IxviLin.Wizards.DataLayer.DataLayer
        Get
            Return _dataManagerSoilModel
        End Get
    End Property
#End Region 'Public Properties

#Region " Public Methods "

    ''' <summary>
    ''' must return an array of strings, with the names of all tables that are needed
    ''' </summary>
    Public Overrides Function WhatTablesAreNeeded() As String()
        Dim tablesThatAreNeeded As Generic.List(Of String) = New List(Of String)
        For Each category As TableCategories In [Enum].GetValues(GetType(TableCategories))
            For Each tableName As String In TableNamesPerCategory(category)
                ' Only names not yet supplied through SetTables are returned, so the list
                ' shrinks as tables arrive. Before any SetTables call it also contains
                ' "TableOfTables".
                If Not _tableDictionaryPerCategory(category).ContainsKey(tableName) Then
                    tablesThatAreNeeded.Add(tableName)
                End If
            Next tableName
        Next category
        Return tablesThatAreNeeded.ToArray
    End Function

    ''' <summary>
    ''' Each input table that was not given or holds no rows is reported as Empty.
    ''' </summary>
    Public Overrides Function WhatDataAreUnacceptable() As Dictionary(Of String, List(Of Common.Core.DataTable.RequiredDataStatus))
        Dim result As New Dictionary(Of String, List(Of Common.Core.DataTable.RequiredDataStatus))
        For Each tableName As String In TableNamesPerCategory(TableCategories.InputTables)
            Dim given = _tableDictionaryPerCategory(TableCategories.InputTables)
            If Not given.ContainsKey(tableName) OrElse given(tableName).Rows.Count = 0 Then
                result.Add(tableName, New List(Of Common.Core.DataTable.RequiredDataStatus) From {Common.Core.DataTable.RequiredDataStatus.Empty})
            End If
        Next
        Return result
    End Function

    Public Overrides Function WhatInternalTablesAreUsed() As String()
        Dim tableList As Generic.List(Of String) = New List(Of String) _
            (New String() _
                {"x0_SoilPoints", "x0_PleInput",
                 "x0_PleOutput", "x0_InputProperties",
                 "x0_Profile", "x0_ProfileLayers", "x0_Layer",
                 "x0_LayerFolder", "x0_Question",
                 "x0_QuestionResults",
                 "x0_Answer", "x0_TableInfo"})

        Return tableList.ToArray
    End Function

    ''' <summary>
    ''' must return an array of strings, with the names of all result tables that are used
    ''' </summary>
    Public Overrides Function WhatResultTablesAreUsed() As String()
        Dim tableList As List(Of String) = New List(Of String)
        ' get needed result tables if there any:
        For Each tableName As String In TableNamesPerCategory(TableCategories.ResultTables)
            tableList.Add(tableName)
        Next
        Return tableList.ToArray
    End Function

    ''' <summary>
    ''' must return an array of strings, with the names of all wizard tables that are used
    ''' </summary>
    Public Overrides Function WhatWizardTablesAreUsed() As String()
        Dim tableList As List(Of String) = New List(Of String)
        For Each tableName As String In TableNamesPerCategory(TableCategories.WizardTables)
            tableList.Add(tableName)
        Next
        Return tableList.ToArray
    End Function

    ''' <summary>
    ''' must return an array of strings, with the names of all needed configurations
    ''' </summary>
    Public Overrides Function WhatConfigurationsAreNeeded() As String()
        Return New List(Of String)(New String() {"KeyMappings"}).ToArray
    End Function

    ''' <summary>
    ''' indicates whether a connection string is needed to be set
    ''' </summary>
    Public Overrides Function IsConnectionStringNeeded() As Boolean
        ' In VB, a string compared with = Nothing is also True when it is "", so an empty
        ' connection string counts as not set.
        If _connectionString = Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' must return true if a project name is needed
    ''' </summary>
    Public Overrides Function IsProjectNameNeeded() As Boolean
        ' The ProjectName setter discards its value, which fits with no project name being
        ' needed.
        Return False
    End Function


    ''' <summary>
    ''' the wizard should accept the given tables being those needed by the wizard
    ''' </summary>
    Public Overrides Sub SetTables(ByRef value As Data.DataTable())
        If IsNothing(value) Then Exit Sub
        For Each valueTable As DataTable In value
            If IsNothing(valueTable) Then
                Continue For
            End If
            For Each category As TableCategories In [Enum].GetValues(GetType(TableCategories))
                Dim tableNamesForCurrentCategory As New List(Of String)
                tableNamesForCurrentCategory.AddRange(TableNamesPerCategory(category))
                ' see if current table is part of current category and, if so, sort it in places 
                '----------------------------------------------------------------------------------------
                If tableNamesForCurrentCategory.Contains(valueTable.TableName) Then
                    ' Dictionary.Add throws if a table with the same name was already handed
                    ' over, in this call or an earlier one. Names are compared
                    ' case-sensitively. A table is filed under the first category that lists
                    ' it, and tables matching no category are ignored.
                    _tableDictionaryPerCategory(category).Add(valueTable.TableName, valueTable)
                    Exit For ' jump to next table
                End If
            Next category
        Next
    End Sub

    ''' <summary>
    ''' the wizard should accept the given units for length, force and time
    ''' </summary>
    Public Overrides Sub SetUnits(ByRef unitOfLength As UnitStructure, ByRef unitOfForce As UnitStructure, _
                                  ByRef unitOfTime As UnitStructure)
        ' Both units must be given, or neither is taken. A zero factor keeps the current unit,
        ' which by default is mm or N with factor 1.0. The unit of time is not used.
        If Not (IsNothing(unitOfLength) OrElse IsNothing(unitOfForce)) Then
            If unitOfLength.Factor <> 0 Then
                Me._unitsLength = unitOfLength
            End If
            If unitOfForce.Factor <> 0 Then
                Me._unitsForce = unitOfForce
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the ConnectionString property
    ''' </summary>
    Public Overrides WriteOnly Property ConnectionString() As String
        Set(ByVal value As String)
            _connectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the ProjectName property
    ''' </summary>
    Public Overrides WriteOnly Property ProjectName() As String
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' must return a cross check output, i.e. an array containing the names of all tables
    ''' that will be overwritten/lost if the wizard runs (will contain keywords in the future...)
    ''' </summary>
    Public Overrides Function WhatDataWillBeOverwritten() As System.Collections.Generic.Dictionary(Of String, System.Collections.Generic.List(Of Integer))
        Dim resultDictionary As Generic.Dictionary(Of String, Generic.List(Of Integer)) = New Generic.Dictionary(Of String, Generic.List(Of Integer))
        ' What Tables would be overwritten if wizard is run (for each table the occurences that would be overwritten is included in the list
        If Me.IsReadOnly Then
            Return resultDictionary
        End If
        If IsNothing(TableOfTables) Then Throw New Exception("TableOfTables not available while data checking.")
        If TableOfTables.Rows.Count <= 0 Then Throw New Exception("TableOfTables contains no data.")
        Dim foundRowArray As DataRow()

        For Each resultTableName As String In TableNamesPerCategory(TableCategories.ResultTables)
            ' ShortName is the table name without its three-character prefix, in upper case,
            ' e.g. "di_SOILNB" becomes "SOILNB". Keys of the result use the same form.
            foundRowArray = TableOfTables.Select("ShortName='" & UCase(Right(resultTableName, resultTableName.Length - 3)) & "'")
            ' An empty array has upper bound -1, so this branch means no TableOfTables row
            ' exists for the table.
            If foundRowArray.GetUpperBound(0) < 0 Then
                Throw New Exception(String.Concat("Table ", resultTableName, " not available while data checking."))
            Else
                ' Status is a set of letters: "L" (locked) stops the wizard with an exception
                ' before any dirty tables are reported.
                If InStr(CStr(foundRowArray(0)("Status")), "L") > 0 Then
                    ' table is locked, return to main program
                    Throw New Exception(String.Concat("Table ", resultTableName, " is locked, Wizard can not proceed."))
                End If
                If InStr(CStr(foundRowArray(0)("Status")), "D") > 0 Then
                    ' table is dirty: no changes expected
                    resultDictionary.Add(UCase(Right(resultTableName, resultTableName.Length - 3)), New Generic.List(Of Integer))
                    resultDictionary.Item(UCase(Right(resultTableName, resultTableName.Length - 3))).Add(1)
                End If
            End If
        Next

        Return resultDictionary
    End Function

    ''' <summary>
    ''' runs all components of the wizard in order (sequence flow) in a handled environment
    ''' </summary>
    Public Overloads Overrides Function RunWizard() As WizardResult
        Return RunWizard(False)
    End Function

    ''' <summary>
    ''' runs all components of the wizard in order (sequence flow) in a handled environment
    ''' </summary>
    Public Overloads Function RunWizard(ByVal calculateDirectly As Boolean) As WizardResult
        Dim pleImporter As PleImporter2 = New PleImporter2(calculateDirectly)
        ' A new data manager is created on every run, using the connection string as it is at
        ' that moment.
        _dataManagerSoilModel = New DataManagerSoilModel(_connectionString)
        ' UPDATE SOIL DATA MODEL
        '-------------------------------------------------------------------------------------
        Try
            ' Input data is imported before the dialog opens, so the wizard pages work on the
            ' updated soil model data.
            Call pleImporter.ImportDataFromMainProgram(_dataManagerSoilModel, Me.Tables(TableCategories.InputTables), _
                                                       Me._unitsLength)
        Catch exc As Exception
            Throw New Exception("Unable to update the Soil Model data with data from the main program.", exc)
        End Try
        ' The importer is dropped here because it is not used after the import.
        pleImporter = Nothing
        ' CHECK INPUT DATA AND DETERMINE SOIL MODEL
        '----------------------------------------------------------------------
        Dim wizards As SoilWizard = Nothing
        Dim wizardDialogResult As DialogResult
        Try
            wizards = New SoilWizard
            wizards.CalculateDirectly = calculateDirectly
            wizards.StartTheWizard(Me)
            wizards.Icon = My.Resources.IxviLin
            wizardDialogResult = wizards.ShowDialog
            ' Warnings are replaced only when the dialog closes normally. On an exception the
            ' previous list stays.
            _warnings = wizards.Warnings
        Catch err As DataException 'If an error occurs outside the wizard
            Messages.ErrorMsg("An (internal) data error has occurred. The soil wizard can not continue." & vbCrLf & _
                    "Please copy all project input data to a new, empty database.", err.Message, True, "Error")
            If Not IsNothing(wizards) Then
                wizards.Close()
                wizards.Dispose()
            End If
            ' HandledException tells the caller a message has already been shown.
            Throw New HandledException(err.Message)
        Catch exc As Exception 'If an error occurs outside the wizard
            Messages.BugMsg("An unidentified problem has occurred. Please contact the developer.", exc.Message, True)
            If Not IsNothing(wizards) Then
                wizards.Close()
                wizards.Dispose()
            End If
            Throw New HandledException(exc.Message)
        Finally
            '----------------------------------------------------------------------
            If Not IsNothing(wizards) Then
                For Each wizardPage1 As WizardPage In wizards.WizardPages
                    If Not IsNothing(wizardPage1) Then
                        wizardPage1.Dispose()
                    End If
                    wizardPage1 = Nothing
                Next
                wizards.Dispose()
            End If
            wizards = Nothing
            ' A full garbage collection runs after the pages are disposed.
            Call IxviLin.Common.Core.Utils.GcHelper.PerformFullGc()
        End Try
        ' OK means finished without warnings and Yes means finished with warnings. Any other
        ' dialog result maps to Cancelled.
        If wizardDialogResult = DialogResult.OK Then
            ' Wizard finished without holdups
            '--------------------------------------------------------------------
            Me._hasWarnings = False
            Return WizardResult.Success
        ElseIf wizardDialogResult = DialogResult.Yes Then 'Wizard finished with warnings
            '------------------------------------------------------------------------------
            Me._hasWarnings = True
            Return WizardResult.SuccessWithWarnings
        Else ' Wizard was cancelled, error or tables locked
            '-------------------------------------------------------------------------
            Return WizardResult.Cancelled
        End If
    End Function  'Run wizard

#End Region 'Public Methods

#Region " Internal Properties "

    Friend ReadOnly Property DataManagerSoilModel() As DataManagerSoilModel
        Get
            Return Me._dataManagerSoilModel
        End Get
    End Property

    Friend ReadOnly Property UnitsLength() As UnitStructure
        Get
            Return Me._unitsLength
        End Get
    End Property

    Friend ReadOnly Property UnitsForce() As UnitStructure
        Get
            Return Me._unitsForce
        End Get
    End Property

#End Region 'Internal Properties

#Region " Private Properties and Methods "

    ''' <summary>
    ''' each enum literal defines a category of tables to be handled by the wizard
    ''' </summary>
    Protected Friend Enum TableCategories
        InputTables
        ResultTables
        WizardTables
        TableOfTables
    End Enum


    ''' <summary>
    ''' gets / sets a (list) of table names that correstpond to a given tablecategory
    ''' </summary>
    Protected Default ReadOnly Property TableNamesPerCategory(ByVal tableCategory As TableCategories) As String()
        Get
            ' A new array is built on every call. The order matters: TablesChanged looks only
            ' at the first WizardTables entry, and WhatTablesAreNeeded lists names in this
            ' order.
            Select Case tableCategory
                Case TableCategories.InputTables
                    Return New String() {"do_IDENTS", _
                                         "do_PROFILE", _
                                         "do_NODES", _
                                         "do_ELEMNTS", _
                                         "do_PIPEDIM", _
                                         "do_PIPEMAT", _
                                         "do_GRELEM"}
                Case TableCategories.ResultTables
                    Return New String() {"di_KLH", _
                                        "di_KLS", _
                                        "di_KLT", _
                                        "di_F", _
                                        "di_UF", _
                                        "di_RVS", _
                                        "di_RVT", _
                                        "di_RH", _
                                        "di_SOILNB", _
                                        "di_UNCER"}
                Case TableCategories.TableOfTables
                    Return New String() {"TableOfTables"}
                Case TableCategories.WizardTables
                    Return New String() {"do_SLAYER", _
                                         "do_SPROF", _
                                         "do_SPRLAY", _
                                         "do_SLOC", _
                                         "do_SSET", _
                                         "do_SLEVELS", _
                                         "do_SHORSAND", _
                                         "do_SHORCLAY", _
                                         "do_SVERSAND", _
                                         "do_SVERCLAY", _
                                         "do_SSTIF", _
                                         "do_SDOME"}
                Case Else
                    Return New String() {}
            End Select
        End Get
    End Property

    Protected Overloads ReadOnly Property UserInputTablesPerInputTable() As Dictionary(Of String, String())
        Get
            ' A new dictionary is built on every call. Keys are input table names without
            ' their "do_" prefix.
            Dim inputTables As New Dictionary(Of String, String())
            inputTables.Add("IDENTS", New String() {"ORIGIN", "POLYDIF"})
            inputTables.Add("PROFILE", New String() {"G-LEVEL"})
            inputTables.Add("NODES", New String() {"ORIGIN", "POLYDIF"})
            inputTables.Add("ELEMNTS", New String() {"ORIGIN", "POLYDIF"})
            inputTables.Add("PIPEDIM", New String() {"WALL", "DIAM"})
            inputTables.Add("PIPEMAT", New String() {"MATL", "ISTROP"})
            inputTables.Add("GRELEM", New String() {"GROUPS"})

            Return inputTables
        End Get
    End Property

    ''' <summary>
    ''' gets / sets the tables for a given tablecategory
    ''' </summary>
    Friend ReadOnly Property Tables(ByVal tableCategory As TableCategories) As Dictionary(Of String, DataTable)
        Get
            ' The constructor adds every category, so Nothing is only returned for a value
            ' outside the enum.
            If _tableDictionaryPerCategory.ContainsKey(tableCategory) Then
                Return _tableDictionaryPerCategory(tableCategory)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Get shortcut to TableOfTables
    ''' </summary>
    Friend ReadOnly Property TableOfTables() As DataTable
        Get
            ' Nothing until SetTables has received a table named exactly "TableOfTables".
            ' WhatDataWillBeOverwritten throws in that case, and TablesChanged and
            ' SaveUsedTableInfo fail on it.
            If _tableDictionaryPerCategory.ContainsKey(TableCategories.TableOfTables) AndAlso _
               _tableDictionaryPerCategory(TableCategories.TableOfTables).ContainsKey("TableOfTables") Then
                Return _tableDictionaryPerCategory(TableCategories.TableOfTables)("TableOfTables")
            Else
                Return Nothing
            End If
        End Get
    End Property


    Public Sub New()
        ' initialize dictionary (list of tables per category)
        '------------------------------------------------------------------------------------------------------------------
        For Each selectedCategory As TableCategories In [Enum].GetValues(GetType(TableCategories))
            ' Every category gets an empty dictionary here, so the other members can index
            ' _tableDictionaryPerCategory without checking for a missing key.
            _tableDictionaryPerCategory.Add(selectedCategory, New Dictionary(Of String, DataTable))
        Next
        Me._connectionString = Nothing
    End Sub


    ''' <summary>
    ''' Returns a full Connection string
    ''' </summary>
    Friend Function GetConnectionString() As String

        Return Me._connectionString

    End Function

    ''' <summary>
    ''' Returns whether the wizard input tables were changed
    ''' </summary>
    Public Overrides Function WereInputTablesChanged() As Boolean

        Return Me.TablesChanged(TableCategories.InputTables)

    End Function

    ''' <summary>
    ''' Returns whether the wizard result tables were changed
    ''' </summary>
    Public Overrides Function WereResultTablesChanged() As Boolean

        Return Me.TablesChanged(TableCategories.ResultTables)

    End Function

    ''' <summary>
    ''' Returns whether the selected tables were changed
    ''' </summary>
    ''' <param name="tableCategory">a category of tables to check for changes</param>
    Private Function TablesChanged(ByVal tableCategory As TableCategories) As Boolean
        Try
            If IsNothing(_dataManagerSoilModel) Then _dataManagerSoilModel = New DataManagerSoilModel(Me._connectionString)
            Dim tableInfoTableRow1, tableOfTablesRow As DataRow
            Dim tableInfoTableRows() As DataRow
            Dim tableName As String
            Dim tableInfoTable As DataTable = _dataManagerSoilModel.GetMeData("x0_TableInfo")
            ' firstly check main tables... 
            ' Make sure that you get the latest info about status from the main
            ' program in State property
            ' ----------------------------------------------------------------
            For Each wizTableName As String In Me.TableNamesPerCategory(TableCategories.WizardTables)

                ' Only the first wizard table decides this step: if its status contains "E"
                ' (empty), no change is reported at all; otherwise Exit For leaves the loop
                ' and the category itself is compared below.
                If wizTableName.Length > 3 AndAlso wizTableName.IndexOf("_"c) = 2 Then
                    tableName = wizTableName.Substring(3)
                Else
                    tableName = wizTableName
                End If

                ' Rows.Find needs a primary key on TableOfTables. If the name is not found,
                ' Find returns Nothing and reading Status fails; the Catch below shows a
                ' message and rethrows.
                tableOfTablesRow = Me.TableOfTables.Rows.Find(tableName)
                If Not HelperClass.Field2Str(tableOfTablesRow.Item("Status")).Contains("E") Then
                    ' a wiz table is not empty: go on checking the tables
                    Exit For
                End If
                Return False
            Next


            ' TableInfo table is empty at the first run of wizard, then don't ask 
            ' the User about overwriting
            '-------------------------------------------------------------------------
            If tableInfoTable.Rows.Count <= 0 Then
                Return False
            End If
            '-------------------------------------------------------------------------
            For Each wizTableName As String In Me.TableNamesPerCategory(tableCategory)
                If wizTableName.Length > 3 AndAlso wizTableName.IndexOf("_"c) = 2 Then
                    tableName = wizTableName.Substring(3)
                Else
                    tableName = wizTableName
                End If
                tableInfoTableRows = tableInfoTable.Select("table_name='" & tableName & "'")
                tableOfTablesRow = Me.TableOfTables.Rows.Find(tableName)

                If tableInfoTableRows.GetUpperBound(0) < 0 Then
                    tableInfoTableRow1 = Nothing
                Else
                    tableInfoTableRow1 = tableInfoTableRows(0)
                End If

                ' Check them only if they are in the list of tables from the main 
                ' program otherwise if they are missing in the main program then an
                ' exception is raised. 
                '--------------------------------------------------------------------
                If Not IsNothing(tableInfoTableRow1) AndAlso _
                   Not IsNothing(tableOfTablesRow) Then

                    Dim occurence As Integer

                    Dim timeStamp As String

                    ' An empty table is compared as occurence -1 and timestamp Nothing. In VB,
                    ' Nothing and "" are equal under <>, so a row stored with null values can
                    ' still match an empty table.
                    If HelperClass.Field2Str(tableOfTablesRow.Item("Status")).Contains("E") Then
                        occurence = -1
                        timeStamp = Nothing
                    Else
                        occurence = HelperClass.Field2Int(tableOfTablesRow.Item("Occurence"), -1)
                        timeStamp = HelperClass.Field2Str(tableOfTablesRow.Item("LastChange"))
                    End If
                    ' The check stops at the first table whose occurence or LastChange differs
                    ' from what was stored, and reports True.
                    If HelperClass.Field2Int(tableInfoTableRow1.Item("occurence"), -1) <> occurence Then
                        Return True
                    End If

                    If HelperClass.Field2Str(tableInfoTableRow1.Item("timestamp")) <> timeStamp Then
                        Return True
                    End If
                End If
            Next
        Catch exc As Exception
            Messages.BugMsg("Could not update TableOfTables correctly in TablesChanged()", exc.Message, True)
            ' Throw on its own rethrows the same exception and keeps its stack trace.
            Throw
        End Try
        ' Normally no table should have been modified
        '--------------------------------------------------------------------
        Return False
    End Function

    ''' <summary>
    ''' Saves tables to X0_TableInfo table in case of successful completion
    ''' </summary>
    Public Overrides Sub MemorizeTableStates()
        ' Only input and result tables are recorded, and each category is committed by its own
        ' Update. If the second call fails, the first one stays saved.
        SaveUsedTableInfo(TableCategories.InputTables)
        SaveUsedTableInfo(TableCategories.ResultTables)
    End Sub

    ''' <summary>
    ''' Saves used tables of tables given by category
    ''' </summary>
    ''' <param name="tableCategory">a category of tables to save info from</param>
    Private Sub SaveUsedTableInfo(ByVal tableCategory As TableCategories)
        Try
            Dim tableInfoTableRow1, tableOfTablesRow As DataRow
            Dim tableInfoTableRows() As DataRow
            Dim tableName As String
            ' _dataManagerSoilModel must exist before this point. It is created by RunWizard
            ' or TablesChanged, not here.
            Dim tableInfoTable As DataTable = _dataManagerSoilModel.GetMeData("x0_TableInfo")
            For Each wizTableName As String In Me.TableNamesPerCategory(tableCategory)
                ' The prefix is stripped only when the underscore is at index 2, e.g.
                ' "do_SLAYER" becomes "SLAYER". "TableOfTables" is left as it is.
                If wizTableName.Length > 3 AndAlso wizTableName.IndexOf("_"c) = 2 Then
                    tableName = wizTableName.Substring(3)
                Else
                    tableName = wizTableName
                End If
                tableInfoTableRows = tableInfoTable.Select("table_name='" & tableName & "'")
                tableOfTablesRow = Me.TableOfTables.Rows.Find(tableName)

                If tableInfoTableRows.GetUpperBound(0) < 0 Then
                    ' A new row stays detached until it is added below. An existing row is
                    ' updated in place, so each table keeps one row.
                    tableInfoTableRow1 = tableInfoTable.NewRow
                Else
                    ' Use first found row
                    '-------------------------------------------------------------------
                    tableInfoTableRow1 = tableInfoTableRows(0)
                End If
                tableInfoTableRow1.Item("table_name") = tableName
                ' Empty tables are stored with null occurence and timestamp, matching the -1
                ' and Nothing that TablesChanged uses for an empty table.
                If HelperClass.Field2Str(tableOfTablesRow.Item("Status")).Contains("E") Then
                    tableInfoTableRow1.Item("occurence") = DBNull.Value
                    tableInfoTableRow1.Item("timestamp") = DBNull.Value
                Else
                    tableInfoTableRow1.Item("occurence") = tableOfTablesRow.Item("Occurence")
                    tableInfoTableRow1.Item("timestamp") = tableOfTablesRow.Item("LastChange")
                End If
                If tableInfoTableRow1.RowState = DataRowState.Detached Then
                    tableInfoTable.Rows.Add(tableInfoTableRow1)
                End If
            Next
            ' Update changes in X0_TableInfo table
            '-----------------------------------------------------------------------------
            Dim tableInfoTableAdapter As New IxviLin.Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters.x0_TableInfoTableAdapter
            ' The CType requires GetMeData to return the typed x0_TableInfoDataTable, or an
            ' InvalidCastException is thrown. Update writes the added and changed rows to the
            ' database.
            tableInfoTableAdapter.Update(CType(tableInfoTable, IxviLin.Wizards.SoilModel.DataLayer.SoilModelDataSet.x0_TableInfoDataTable))
            tableInfoTableAdapter.Dispose()
        Catch exc As Exception
            Messages.BugMsg("Could not update TableOfTables correctly in SaveUsedTableInfo()", exc.Message, True)
            Throw
        End Try
    End Sub

#End Region 'Private Properties and Methods

End Class
