' Loads tables from an OLE DB source into one shared DataSet and writes their changes back. Most
' loaders build a SELECT string from a table name and positional "?" placeholders, add the
' parameter values in the same order, and fill CoDataSet under a table name, so GetMeData and
' SaveData later work on that same table. The relation-based loaders turn DataRelation column
' pairs into WHERE and nested JOIN clauses. DeleteChildRows swaps CoDataSet for an empty set,
' loads descendant rows level by level, deletes and saves them, and then puts the original set
' back. Shared helpers build a key string from primary key values and push a new key value down
' through child rows.
Imports System.Data.OleDb

Class NamespaceDoc
End Class

''' <summary>
''' Holds one DataSet and one connection string. Every fill goes into the same CoDataSet, so loading
''' a table again adds to it, or refreshes rows whose primary key already exists there.
''' </summary>
Public Class DataLayer
    'Voor het visueel gebruiken van de Dataset 
    'Kan het beste niet volledig gedefine..

    Protected CoDataSet As DataSet


    ''' <summary>
    ''' Each call creates its own OleDbDataAdapter with this string, and the adapter opens and
    ''' closes the connection itself during Fill or Update.
    ''' </summary>
    Private ReadOnly _connectionString As String

    ''' <summary>
    ''' Used only by the first LoadMeData overload, which appends it as the raw ORDER BY text.
    ''' Nothing or an empty string compares equal to vbNullString, so either one means no ordering.
    ''' </summary>
    Private _orderBy As String

    ''' <summary>
    ''' The dataset is ByRef, and when given it is used as is, so loads also show up in the caller's
    ''' DataSet. With Nothing, a new empty set is made.
    ''' </summary>
    Public Sub New(connectionString As String, Optional ByRef specifiedDataset As DataSet = Nothing)
        _connectionString = connectionString
        If IsNothing(specifiedDataset) Then
            CoDataSet = New DataSet
        Else
            CoDataSet = specifiedDataset
        End If
    End Sub

    ''' <summary>
    ''' Returns the live CoDataSet, so callers see later loads and DeleteChildRows' temporary swap
    ''' only while it runs.
    ''' </summary>
    Public Overridable ReadOnly Property DataSet As DataSet
        Get
            Return CoDataSet
        End Get
    End Property

    Public Property OrderBy As String
        Get
            Return _orderBy
        End Get
        Set(value As String)
            _orderBy = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the caller's own query. If either argument is Nothing or empty, nothing is loaded and
    ''' no error is raised.
    ''' </summary>
    Public Sub LoadMeDataFreestyle(strTable As String, strQuery As String)
        If (strQuery <> vbNullString) AndAlso (strTable <> vbNullString) Then
            Dim oleDbDataAdapter As New OleDbDataAdapter(strQuery, _connectionString)
            ' OverwriteChanges replaces both the current and original values of rows matched by
            ' primary key, so any pending local edits to them are lost.
            oleDbDataAdapter.FillLoadOption = LoadOption.OverwriteChanges
            oleDbDataAdapter.Fill(CoDataSet, strTable)
        End If
    End Sub
    ''' <summary>
    ''' Adds "col = ?" for each column in aColumns, with the value read from oRow. Example: columns
    ''' {Id, Lang} and a row with 5 and "nl" give "SELECT * FROM T WHERE Id = ? AND Lang = ? " with
    ''' parameters 5 and "nl". If oRow or aColumns is Nothing, or the array is empty, the whole
    ''' table is loaded.
    ''' </summary>
    Public Overridable Sub LoadMeData(ByVal strTable As String, _
        Optional ByRef oRow As DataRow = Nothing, _
        Optional ByRef aColumns() As DataColumn = Nothing)

        'Deze sub load een datatable in de dataset met 1 méér rijen
        Dim strQuery As String = "SELECT * FROM " & strTable & " "

        Dim oColumn As DataColumn
        Dim oDbDataAdapter As OleDbDataAdapter
        Dim parameterValues As New List(Of Object)


        If Not IsNothing(oRow) And Not IsNothing(aColumns) Then
            Dim x As Integer

            For x = 0 To aColumns.GetUpperBound(0)
                oColumn = aColumns(x)
                If x = 0 Then
                    strQuery = strQuery & "WHERE " & oColumn.ColumnName & " = ? "
                Else
                    strQuery = strQuery & "AND " & oColumn.ColumnName & " = ? "
                End If
                parameterValues.Add(oRow(oColumn))

            Next
        End If

        If _orderBy <> vbNullString Then
            strQuery = strQuery & "ORDER BY " & _orderBy & " "
        End If

        oDbDataAdapter = New OleDbDataAdapter(strQuery, _connectionString)
        ' OLE DB parameters are positional, so their names do not matter. They must be added in
        ' the same order as the "?" marks were written above.
        For Each parameterValue As Object In parameterValues
            oDbDataAdapter.SelectCommand.Parameters.AddWithValue("?", parameterValue)
        Next
        oDbDataAdapter.FillLoadOption = LoadOption.OverwriteChanges

        Try
            oDbDataAdapter.Fill(CoDataSet, strTable)
        Catch e As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' oRow and oRelation must both be non-null. When the parent and child table share one name,
    ''' the child case is listed first and wins, so the children are loaded.
    ''' </summary>
    Public Sub LoadMeData(ByVal strTable As String, ByRef oRow As DataRow, ByRef oRelation As DataRelation)

        'Deze sub load een datatable in de dataset met 1 méér rijen

        If Not IsNothing(oRow) And Not IsNothing(oRelation) Then

            Select Case strTable
                ' oRow is a parent row: its children are loaded through the relation's child
                ' columns, or the row itself on the parent columns. If strTable matches neither
                ' table, nothing is loaded.
                Case oRelation.ChildTable.TableName : LoadMeDataChilds(oRelation, oRow)
                Case oRelation.ParentTable.TableName : LoadMeData(strTable, oRow, oRelation.ParentColumns)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Each aRow(i) is paired with aaColumns(i), so aaColumns needs at least as many entries as
    ''' aRow. All pairs end up in one AND-ed WHERE, so a loaded row must match the values from every
    ''' given row. Unlike the first overload, OrderBy is not applied here.
    ''' </summary>
    Public Sub LoadMeData(strTable As String, ByRef aRow() As DataRow, _
        ByRef aaColumns()() As DataColumn)

        'Deze sub load een datatable in de dataset met 1 méér rijen
        Dim strQuery As String = "SELECT * FROM " & strTable & " "
        Dim oColumn As DataColumn
        Dim oRow As DataRow
        Dim aColumns() As DataColumn
        Dim oDbDataAdapter As OleDbDataAdapter
        Dim parameterValues As New List(Of Object)


        If Not IsNothing(aRow) And Not IsNothing(aaColumns) Then
            Dim intRow As Integer
            Dim intColumn As Integer

            For intRow = 0 To aRow.GetUpperBound(0)
                aColumns = aaColumns(intRow)
                oRow = aRow(intRow)
                For intColumn = 0 To aColumns.GetUpperBound(0)
                    oColumn = aColumns(intColumn)
                    ' WHERE is written only for the very first column of the first row. Every
                    ' later pair, including the first column of each later row, starts with AND.
                    If intRow = 0 And intColumn = 0 Then
                        strQuery = strQuery & "WHERE " & oColumn.ColumnName & " = ? "
                    Else
                        strQuery = strQuery & "AND " & oColumn.ColumnName & " = ? "
                    End If
                    parameterValues.Add(oRow(oColumn))

                Next

            Next
        End If

        oDbDataAdapter = New OleDbDataAdapter(strQuery, _connectionString)
        For Each parameterValue As Object In parameterValues
            oDbDataAdapter.SelectCommand.Parameters.AddWithValue("?", parameterValue)
        Next
        oDbDataAdapter.Fill(CoDataSet, strTable)

    End Sub

    ''' <summary>
    ''' Compares ChildColumns(x) in the child table with the value of ParentColumns(x) in the parent
    ''' row, pairing them by index. Example: relation Orders.Id to Lines.OrderId with parent Id 7
    ''' gives "SELECT * FROM Lines WHERE OrderId = ? " with parameter 7. A Nothing parent row loads
    ''' the whole child table.
    ''' </summary>
    Public Sub LoadMeDataChilds(ByRef oRelation As DataRelation, ByVal oParentRow As DataRow)

        'Deze sub load een datatable in de dataset met 1 méér rijen
        Dim strQuery As String = "SELECT * FROM " & oRelation.ChildTable.TableName & " "
        Dim oDbDataAdapter As OleDbDataAdapter
        Dim x As Integer
        Dim parameterValues As New List(Of Object)


        If Not IsNothing(oParentRow) Then

            For x = 0 To oRelation.ParentColumns.GetUpperBound(0)
                If x = 0 Then
                    strQuery = strQuery & "WHERE " & oRelation.ChildColumns(x).ColumnName & " = ? "
                Else
                    strQuery = strQuery & "AND " & oRelation.ChildColumns(x).ColumnName & " = ? "
                End If
                parameterValues.Add(oParentRow(oRelation.ParentColumns(x)))

            Next
        End If

        oDbDataAdapter = New OleDbDataAdapter(strQuery, _connectionString)
        For Each parameterValue As Object In parameterValues
            oDbDataAdapter.SelectCommand.Parameters.AddWithValue("?", parameterValue)
        Next
        oDbDataAdapter.FillLoadOption = System.Data.LoadOption.OverwriteChanges
        oDbDataAdapter.Fill(CoDataSet, oRelation.ChildTable.TableName)

    End Sub


    ''' <summary>
    ''' Walks aRelations as a chain starting at strTable. Each relation must have the current end
    ''' table (strTable1) as its parent or child, and its other table becomes the next end. One "("
    ''' per relation up front and ") INNER JOIN" per step give the nested form "SELECT DISTINCT A.*
    ''' FROM ((A ) INNER JOIN B ON ... ) INNER JOIN C ON ...".
    ''' </summary>
    Public Sub LoadMeDataJoin(strTable As String, ByRef aRow() As DataRow, aRelations() As DataRelation)

        Dim intRelationIndex As Integer
        Dim intRelationColumn As Integer

        Dim oRelation As DataRelation
        Dim oRow As DataRow

        Dim strTable1 As String
        Dim strTable2 As String

        Dim colTablesAdded As New Collection
        Dim colTableAliases As New Collection

        Dim strQuery As String
        Dim parameterValues As New List(Of Object)


        ' DISTINCT merges repeated strTable rows that the joins produce. This one table name is
        ' loaded without it.
        If LCase(strTable) = "t_comment_results" Then
            strQuery = "SELECT " & strTable & ".* FROM "
        Else
            strQuery = "SELECT DISTINCT " & strTable & ".* FROM "
        End If
        For intRelationIndex = 0 To aRelations.GetUpperBound(0)
            strQuery = strQuery & "("
        Next

        strQuery = strQuery & strTable & " "

        strTable1 = strTable
        strTable2 = Nothing
        colTablesAdded.Add(strTable1, strTable1)


        If Not IsNothing(aRow) And Not IsNothing(aRelations) Then

            For intRelationIndex = 0 To aRelations.GetUpperBound(0)
                oRelation = aRelations(intRelationIndex)

                ' strTable1 is either a real table name or an alias such as "[2]". For an alias,
                ' colTableAliases gives back the real table name to match against the relation.
                If colTablesAdded.Contains(strTable1) Then
                    Select Case strTable1
                        Case oRelation.ParentTable.TableName : strTable2 = oRelation.ChildTable.TableName
                        Case (oRelation.ChildTable.TableName) : strTable2 = oRelation.ParentTable.TableName
                    End Select
                Else
                    Select Case colTableAliases(strTable1)
                        Case oRelation.ParentTable.TableName : strTable2 = oRelation.ChildTable.TableName
                        Case oRelation.ChildTable.TableName : strTable2 = oRelation.ParentTable.TableName
                    End Select

                End If


                ' A table already in the chain is joined again under the alias "[index]", so the
                ' same table can appear twice. For example, A to B and back to A at index 1 gives
                ' "INNER JOIN A AS [1]", and "[1]" becomes the end table for the next step.
                If Not colTablesAdded.Contains(strTable2) Then
                    colTablesAdded.Add(strTable2, strTable2)
                    strQuery = strQuery & ") INNER JOIN " & strTable2 & " ON "
                    ' If the new table is the parent, the end table's child columns are set equal
                    ' to its parent columns; otherwise the sides are swapped. Each pair ends with
                    ' "AND ", which is trimmed afterwards.
                    If strTable2 = (oRelation.ParentTable.TableName) Then
                        For intRelationColumn = 0 To oRelation.ParentColumns.GetUpperBound(0)
                            strQuery = strQuery & strTable1 & "." & oRelation.ChildColumns(intRelationColumn).ColumnName & " = "
                            strQuery = strQuery & strTable2 & "." & oRelation.ParentColumns(intRelationColumn).ColumnName & " "
                            strQuery = strQuery & "AND "
                        Next
                    Else
                        For intRelationColumn = 0 To oRelation.ParentColumns.GetUpperBound(0)
                            strQuery = strQuery & strTable1 & "." & oRelation.ParentColumns(intRelationColumn).ColumnName & " = "
                            strQuery = strQuery & strTable2 & "." & oRelation.ChildColumns(intRelationColumn).ColumnName & " "
                            strQuery = strQuery & "AND "
                        Next
                    End If

                Else ' JOIN WITH ALIAS IF NEEDED
                    ' The alias is the key and the real table name is the item, so
                    ' colTableAliases(alias) looks up the table behind an alias.
                    colTableAliases.Add(strTable2, "[" & intRelationIndex & "]")
                    strQuery = strQuery & ") INNER JOIN " & strTable2 & " AS " & "[" & intRelationIndex & "]" & " ON "
                    strTable2 = "[" & intRelationIndex & "]"


                    If colTableAliases(strTable2) = (oRelation.ParentTable.TableName) Then
                        For intRelationColumn = 0 To oRelation.ParentColumns.GetUpperBound(0)
                            strQuery = strQuery & strTable1 & "." & oRelation.ChildColumns(intRelationColumn).ColumnName & " = "
                            strQuery = strQuery & strTable2 & "." & oRelation.ParentColumns(intRelationColumn).ColumnName & " "
                            strQuery = strQuery & "AND "
                        Next
                    Else
                        For intRelationColumn = 0 To oRelation.ParentColumns.GetUpperBound(0)
                            strQuery = strQuery & strTable1 & "." & oRelation.ParentColumns(intRelationColumn).ColumnName & " = "
                            strQuery = strQuery & strTable2 & "." & oRelation.ChildColumns(intRelationColumn).ColumnName & " "
                            strQuery = strQuery & "AND "
                        Next
                    End If

                End If
                ' Drops the trailing "AND " (four characters) left by the last column pair.
                strQuery = Left(strQuery, Len(strQuery) - 4) & " "
                strTable1 = strTable2
            Next
            ' Each non-null row in aRow adds one condition per primary key column, so its table
            ' must have PrimaryKey set. Example: an Orders row with Id 7 at the end of the chain
            ' gives "WHERE Orders.Id = ?" with parameter 7.
            strQuery = strQuery & "WHERE "
            For intRelationIndex = 0 To aRow.GetUpperBound(0)
                If Not IsNothing(aRow(intRelationIndex)) Then
                    oRow = aRow(intRelationIndex)

                    For intRelationColumn = 0 To oRow.Table.PrimaryKey.GetUpperBound(0)
                        Dim oOriginalColumn As DataColumn
                        Dim oAdoptedColumn As DataColumn

                        oAdoptedColumn = oRow.Table.PrimaryKey(intRelationColumn)
                        oOriginalColumn = oAdoptedColumn
                        Dim boolContainsColumn As Boolean


                        ' Key columns are qualified by the last joined table if it has them, then
                        ' by strTable, then by the row's own table. A table not in CoDataSet
                        ' passes on to the next choice.
                        If colTablesAdded.Contains(strTable1) AndAlso CoDataSet.Tables(strTable1)?.Columns.Contains(oAdoptedColumn.ColumnName) Then
                            boolContainsColumn = True
                        ElseIf colTableAliases.Contains(strTable1) Then
                            boolContainsColumn = CoDataSet.Tables(colTableAliases.Item(strTable1)).Columns.Contains(oAdoptedColumn.ColumnName)
                        Else
                            'Something went wrong!
                            boolContainsColumn = False
                        End If


                        If boolContainsColumn Then
                            strQuery = strQuery & strTable1 & "." & oAdoptedColumn.ColumnName & " = ? AND  "
                        ElseIf CoDataSet.Tables(strTable)?.Columns.Contains(oAdoptedColumn.ColumnName) Then
                            strQuery = strQuery & strTable & "." & oAdoptedColumn.ColumnName & " = ? AND  "
                        Else
                            strQuery = strQuery & oRow.Table.TableName & "." & oAdoptedColumn.ColumnName & " = ? AND  "
                        End If
                        ' The value always comes from the row's own key column, whichever table
                        ' name is used to qualify it in the SQL.
                        parameterValues.Add(oRow(oOriginalColumn))

                    Next

                End If
            Next
            ' Removes the final " AND  " (six characters, with two trailing spaces) added after
            ' the last condition.
            strQuery = Left(strQuery, Len(strQuery) - 6)


        End If

        Dim oDbDataAdapter As New OleDbDataAdapter(strQuery, _connectionString)
        For Each parameterValue As Object In parameterValues
            oDbDataAdapter.SelectCommand.Parameters.AddWithValue("?", parameterValue)
        Next
        ' Only strTable's columns are selected, so the rows are filled under strTable.
        oDbDataAdapter.Fill(CoDataSet, strTable)

    End Sub

    ''' <summary>
    ''' Returns False only when the table was never loaded. Otherwise the command builder derives
    ''' INSERT, UPDATE and DELETE from "SELECT * FROM table", bracketing identifiers, and Update
    ''' applies each row's RowState. Errors from Update reach the caller.
    ''' </summary>
    Public Function SaveData(ByVal strTable As String) As Boolean

        Dim strQuery As String
        Dim oDbDataAdapter As OleDbDataAdapter
        Dim oCommandBuilder As OleDbCommandBuilder

        If Not CoDataSet.Tables().Contains(strTable) Then

            SaveData = False
        Else

            strQuery = "SELECT * FROM " & strTable
            oDbDataAdapter = New OleDbDataAdapter(strQuery, _connectionString)

            oCommandBuilder = New OleDbCommandBuilder(oDbDataAdapter)
            ' Normale tabelnaam zonder prefix:
            oCommandBuilder.QuotePrefix = "["
            oCommandBuilder.QuoteSuffix = "]"

            ' OPSLAAN
            oDbDataAdapter.Update(CoDataSet.Tables(strTable))

            SaveData = True
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when no table of that name has been loaded.
    ''' </summary>
    Public Function GetMeData(ByVal strTable As String) As DataTable

        Return CoDataSet.Tables(strTable)

    End Function
    ''' <summary>
    ''' Only descendants are deleted, never parentRow itself. Loading them into a fresh CoDataSet
    ''' keeps the caller's rows out of the delete-and-save loop. The relations come from parentRow's
    ''' own table, not from the temporary set. True is returned in both branches.
    ''' </summary>
    Public Function DeleteChildRows(ByRef parentRow As DataRow) As Boolean
        'should never be called alone, but only from within a delete of a parentRow
        'in that is a Child of an trashed ParentRow!
        'Here we need to Destroy all rows! in all child tables!
        Dim oExclusiveDataSet As DataSet

        If IsNothing(parentRow) Then
            DeleteChildRows = True
        Else

            oExclusiveDataSet = CoDataSet
            CoDataSet = New DataSet

            For Each relation As DataRelation In parentRow.Table.ChildRelations

                Dim childTable As String = relation.ChildTable.TableName

                LoadMeDataChilds(relation, parentRow)

                If CoDataSet.Tables(childTable).Rows.Count > 0 Then
                    ' Grandchildren and deeper levels are searched only when this relation found
                    ' direct children.
                    LoadMeChildData({relation}, parentRow)
                End If

            Next

            ' Tables are saved in the order they were first filled: direct children first, then
            ' deeper levels.
            For Each tblChildTable As DataTable In CoDataSet.Tables
                For Each childrow As DataRow In tblChildTable.Rows
                    ' Rows filled from the database are Unchanged, so Delete only marks them
                    ' Deleted and leaves them in the collection. This keeps the For Each valid and
                    ' gives Update the rows to delete.
                    childrow.Delete()
                Next
                SaveData(tblChildTable.TableName)
            Next

            CoDataSet = oExclusiveDataSet

            DeleteChildRows = True
        End If

    End Function

    ''' <summary>
    ''' aRelations is a path from the current table back to the root parent. Index 0 holds the
    ''' relation whose child is the current table. For each child relation of that table, the new
    ''' relation is put in front of the path, and LoadMeDataJoin joins the grandchild back to
    ''' oParentRow's table. For example, path {Orders to Lines} plus Lines to Notes joins Notes,
    ''' Lines and Orders, filtered on the Orders key.
    ''' </summary>
    Private Sub LoadMeChildData(ByRef aRelations() As DataRelation, ByVal oParentRow As DataRow)

        Dim intRelationIndex As Integer
        Dim oRelation As DataRelation
        Dim oChildTable As DataTable
        Dim strChildTable As String
        Dim oChildRelationsToLoad() As DataRelation

        Dim intChildsLoadedBefore As Integer

        If Not IsNothing(aRelations) Then

            ' This is the path length. ReDim to this index makes one extra slot: slot 0 for the
            ' new relation, and slots 1 to n for a copy of the path.
            intRelationIndex = aRelations.GetUpperBound(0) + 1

            oRelation = aRelations(0)
            'eerste record uit relatie vinden
            ' ding gaat dus van naar huidig relaties ophalen

            If Not IsNothing(oRelation) Then
                ' Now we get the currently focused table from the relation
                oChildTable = oRelation.ChildTable
                ' The array is reused across the loop, with only slot 0 replaced. A recursive call
                ' builds its own longer array from it.
                ReDim oChildRelationsToLoad(intRelationIndex)

                ' Kopieer eerste relationlaag van de oorspronkelijke set

                aRelations.CopyTo(oChildRelationsToLoad, 1)

                ' For every child of this table from the relaton
                For Each oRelation In oChildTable.ChildRelations

                    oChildRelationsToLoad(0) = oRelation
                    strChildTable = oRelation.ChildTable.TableName
                    ' Recursion goes one level deeper only when the join raised the row count of
                    ' that table. A table not yet in CoDataSet counts as empty.
                    intChildsLoadedBefore = If(CoDataSet.Tables(strChildTable)?.Rows.Count, 0)

                    LoadMeDataJoin(strChildTable, {oParentRow}, oChildRelationsToLoad)

                    If CoDataSet.Tables(strChildTable).Rows.Count > intChildsLoadedBefore Then
                        LoadMeChildData(oChildRelationsToLoad, oParentRow)
                    End If

                Next


            End If

        End If


    End Sub


    ''' <summary>
    ''' Joins the primary key values with "/". For example, key {Id, Lang} with 5 and "nl" gives
    ''' "5/nl". Without a primary key, a message box is shown and Nothing is returned.
    ''' </summary>
    Public Shared Function GetKey(ByRef oRow As DataRow) As String
        Dim oColumn As DataColumn
        Dim aOColumn() As DataColumn

        Dim strKey As String = Nothing

        aOColumn = oRow.Table.PrimaryKey
        If Not IsNothing(aOColumn) And aOColumn.Length <> 0 Then
            For Each oColumn In aOColumn
                strKey = strKey & oRow(oColumn).ToString & "/"
            Next
            ' Removes the "/" left after the last value.
            strKey = Left(strKey, Len(strKey) - 1)
        Else
            MsgBox("No primary key(s) defined for table " & oRow.Table.TableName, MsgBoxStyle.OkOnly, "Error")

        End If

        GetKey = strKey

    End Function

    ''' <summary>
    ''' Sets oKeyColumn to intValue in every given row. Before that, for each child relation whose
    ''' parent column at x is oKeyColumn, it recurses with the matching child column. Children are
    ''' changed first because GetChildRows finds them by the old parent value. Example: an Orders
    ''' row with Id -1 and intValue 42 sets Lines.OrderId to 42, then Orders.Id to 42.
    ''' </summary>
    Public Shared Sub RefreshForeignAutonumberKeys(ByRef arows() As DataRow, _
        ByRef oKeyColumn As DataColumn, _
        ByVal intValue As Integer)
        'Met deze sub wil ik nakijken of we het bepaalde kolom van een
        'rij in een specifieke tabel moeten veranderen:
        'Hierbij is veranderen nodig: 3-waarden
        ' Eerst controleren of het een kind van de Huidige is
        ' Zo ja, veranderen we de verwijzende sleutel en kijken we
        ' ook na of hij zelf geen kinderen heeft (recursief dus :])

        Dim oRow As DataRow
        Dim oRelation As DataRelation
        Dim boolReadOnly As Boolean

        Dim x As Integer

        ' A Nothing or empty array does nothing.
        If Not IsNothing(arows) AndAlso arows.GetUpperBound(0) >= 0 Then
            For Each oRow In arows
                boolReadOnly = False
                For Each oRelation In oRow.Table.ChildRelations
                    For x = 0 To oRelation.ParentColumns.GetUpperBound(0)
                        If oRelation.ParentColumns(x).Equals(oKeyColumn) Then
                            'Here we get the recursive part:
                            If (oRow.GetChildRows(oRelation).GetUpperBound(0) >= 0) Then
                                RefreshForeignAutonumberKeys(oRow.GetChildRows(oRelation), oRelation.ChildColumns(x), intValue)
                            End If

                        End If
                    Next
                Next
                ' ReadOnly is lifted only for this assignment and set back right after, so the
                ' column keeps its schema setting.
                If oKeyColumn.ReadOnly Then
                    boolReadOnly = True
                    oKeyColumn.ReadOnly = False
                End If
                oRow(oKeyColumn) = intValue
                If boolReadOnly Then
                    oKeyColumn.ReadOnly = True
                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' RejectChanges first undoes pending edits and drops added rows, then Clear empties every
    ''' table. Tables and relations stay defined.
    ''' </summary>
    Public Sub Clear()
        CoDataSet.RejectChanges()
        CoDataSet.Clear()
    End Sub

End Class
