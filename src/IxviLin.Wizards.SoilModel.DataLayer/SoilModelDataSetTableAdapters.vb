Imports System.Data.OleDb

Namespace SoilModelDataSetTableAdapters

    ''' <summary>
    ''' Saves the added, changed and deleted rows of one SoilModelDataSet table to the project the
    ''' wizard's DataManagerSoilModel was opened on. A new row's auto-number key is read back and
    ''' handed on to its child rows before they are saved.
    ''' </summary>
    Public MustInherit Class SoilModelTableAdapter
        Implements IDisposable

        ''' <summary>
        ''' Every adapter shares this connection string, so it must be set before any Update is
        ''' called.
        ''' </summary>
        Friend Shared ConnectionString As String

        Private ReadOnly _tableName As String

        Protected Sub New(ByVal tableName As String)
            _tableName = tableName
        End Sub

        ''' <summary>
        ''' Every row is passed, deleted ones included. The rows are copied into an array first, so
        ''' rows that AcceptChanges removes during the loop do not disturb it.
        ''' </summary>
        Public Function Update(ByVal dataTable As DataTable) As Integer
            Return Update(dataTable.Rows.Cast(Of DataRow).ToArray())
        End Function

        Public Function Update(ByVal dataRow As DataRow) As Integer
            Return Update(New DataRow() {dataRow})
        End Function

        ''' <summary>
        ''' All rows go through one open connection, one command per row, in array order. A parent
        ''' row must come before its children so its new key exists before they are saved. The
        ''' result is the sum of rows the database reports as affected.
        ''' </summary>
        Public Function Update(ByVal dataRows() As DataRow) As Integer
            Dim count As Integer = 0
            Using connection As New OleDbConnection(ConnectionString)
                connection.Open()
                For Each row As DataRow In dataRows
                    Dim table As DataTable = row.Table
                    Dim keys() As DataColumn = table.PrimaryKey
                    Dim values As New List(Of Object)
                    Dim sql As String
                    Select Case row.RowState
                        Case DataRowState.Added
                            ' Auto-increment columns are left out so the database assigns them.
                            ' For example, columns ID (auto), Name and Depth give "INSERT INTO [t]
                            ' ([Name], [Depth]) VALUES (?, ?)".
                            Dim columns = table.Columns.Cast(Of DataColumn).Where(Function(c) Not c.AutoIncrement).ToList()
                            sql = "INSERT INTO [" & _tableName & "] (" & String.Join(", ", columns.Select(Function(c) "[" & c.ColumnName & "]")) &
                                  ") VALUES (" & String.Join(", ", columns.Select(Function(c) "?")) & ")"
                            values.AddRange(columns.Select(Function(c) row(c)))
                        Case DataRowState.Modified
                            ' Every column is set, key columns included. The WHERE clause matches
                            ' the original key values, so a row whose key was edited is still
                            ' found.
                            sql = "UPDATE [" & _tableName & "] SET " & String.Join(", ", table.Columns.Cast(Of DataColumn).Select(Function(c) "[" & c.ColumnName & "] = ?")) & KeyFilter(keys)
                            values.AddRange(table.Columns.Cast(Of DataColumn).Select(Function(c) row(c)))
                            ' OLE DB binds "?" by position, so values must be added in placeholder
                            ' order: all columns first, then the keys.
                            values.AddRange(keys.Select(Function(c) row(c, DataRowVersion.Original)))
                        Case DataRowState.Deleted
                            sql = "DELETE FROM [" & _tableName & "]" & KeyFilter(keys)
                            ' A deleted row has no current version, so its original key values are
                            ' used.
                            values.AddRange(keys.Select(Function(c) row(c, DataRowVersion.Original)))
                        Case Else
                            ' Unchanged and detached rows send nothing and add nothing to the
                            ' count.
                            Continue For
                    End Select
                    Using command As New OleDbCommand(sql, connection)
                        For Each value As Object In values
                            command.Parameters.AddWithValue("?", value)
                        Next
                        count += command.ExecuteNonQuery()
                    End Using
                    ' The row is still Added here because AcceptChanges comes later. Only a key of
                    ' one auto-increment column is read back.
                    If row.RowState = DataRowState.Added AndAlso keys.Length = 1 AndAlso keys(0).AutoIncrement Then
                        ' last_insert_rowid() reports the last insert on the same connection,
                        ' which is why it runs on this one.
                        Using command As New OleDbCommand("SELECT last_insert_rowid()", connection)
                            IxviLin.Wizards.DataLayer.DataLayer.RefreshForeignAutonumberKeys({row}, keys(0), CInt(command.ExecuteScalar()))
                        End Using
                    End If
                    ' After this, added and modified rows become Unchanged and deleted rows leave
                    ' the table, so a second Update does not repeat them.
                    row.AcceptChanges()
                Next
            End Using
            Return count
        End Function

        Private Shared Function KeyFilter(ByVal keys() As DataColumn) As String
            ' For key columns A and B this gives " WHERE [A] = ? AND [B] = ?".
            Return " WHERE " & String.Join(" AND ", keys.Select(Function(c) "[" & c.ColumnName & "] = ?"))
        End Function

        ''' <summary>
        ''' Holds nothing to release, because each Update opens and closes its own connection.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' Each adapter below only fixes the table name used in the SQL. Its columns and keys come from
    ''' the DataTable of the rows passed in.
    ''' </summary>
    Public Class x0_InputPropertiesTableAdapter : Inherits SoilModelTableAdapter
        Public Sub New()
            MyBase.New("x0_InputProperties")
        End Sub
    End Class

    Public Class x0_PleInputTableAdapter : Inherits SoilModelTableAdapter
        Public Sub New()
            MyBase.New("x0_PleInput")
        End Sub
    End Class

    Public Class x0_SoilPointsTableAdapter : Inherits SoilModelTableAdapter
        Public Sub New()
            MyBase.New("x0_SoilPoints")
        End Sub
    End Class

    Public Class x0_ProfileTableAdapter : Inherits SoilModelTableAdapter
        Public Sub New()
            MyBase.New("x0_Profile")
        End Sub
    End Class

    Public Class x0_ProfileLayersTableAdapter : Inherits SoilModelTableAdapter
        Public Sub New()
            MyBase.New("x0_ProfileLayers")
        End Sub
    End Class

    Public Class x0_LayerTableAdapter : Inherits SoilModelTableAdapter
        Public Sub New()
            MyBase.New("x0_Layer")
        End Sub
    End Class

    Public Class x0_TableInfoTableAdapter : Inherits SoilModelTableAdapter
        Public Sub New()
            MyBase.New("x0_TableInfo")
        End Sub
    End Class

    Public Class x0_QuestionResultsTableAdapter : Inherits SoilModelTableAdapter
        Public Sub New()
            MyBase.New("x0_QuestionResults")
        End Sub
    End Class

End Namespace
