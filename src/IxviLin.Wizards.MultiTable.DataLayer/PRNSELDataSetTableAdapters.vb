Imports System.Data.OleDb

''' <summary>
''' Write the PRNSEL tables back to the project whose connection the data manager set.
''' </summary>
Namespace PRNSELDataSetTableAdapters

    Public Module Connection
        Friend ConnectionString As String
    End Module

    Public Class t0_PRNSELDefinitionTableAdapter

        ''' <summary>
        ''' Stores one definition row. A new row then takes the auto-number the project gave it
        ''' (the relation hands it on to its selected tables).
        ''' </summary>
        Public Function Update(row As DataRow) As Integer
            Dim isNew As Boolean = row.RowState = DataRowState.Added
            Dim adapter As New OleDbDataAdapter("SELECT * FROM t0_PRNSELDefinition", ConnectionString)
            Dim builder As New OleDbCommandBuilder(adapter)
            Dim result As Integer = adapter.Update(New DataRow() {row})
            If isNew Then
                Dim ids As New DataTable
                Call New OleDbDataAdapter("SELECT MAX(PRNSEL_id) AS id FROM t0_PRNSELDefinition", ConnectionString).Fill(ids)
                row("PRNSEL_id") = ids.Rows(0)("id")
                row.AcceptChanges()
            End If
            Return result
        End Function

    End Class

    Public Class t0_SelectedTablesTableAdapter

        Public Function Update(table As DataTable) As Integer
            Dim adapter As New OleDbDataAdapter("SELECT * FROM t0_SelectedTables", ConnectionString)
            Dim builder As New OleDbCommandBuilder(adapter)
            Return adapter.Update(table)
        End Function

    End Class

End Namespace
