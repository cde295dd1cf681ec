Imports System.Data.OleDb

''' <summary>
''' Runs any wizard on an open project in the order of its interface: the tables it needs, the
''' units, the connection and name when asked, the unacceptable data (abort), the data it will
''' overwrite (confirm), RunWizard, AfterWizardHasRun; after a finished run MemorizeTableStates, its result and
''' wizard tables are written back to the project, and its internal tables (which the wizard keeps in
''' the project file itself) are dropped from the tables in memory.
''' </summary>
Public Module WizardHost

    ''' <param name="project">The project's tables already in memory; a needed table it lacks is read from the project.</param>
    Public Function RunWizard(wizard As Wizard, connectionString As String, projectName As String, Optional project As DataSet = Nothing) As WizardResult
        If project Is Nothing Then project = New DataSet
        For Each name As String In If(wizard.WhatTablesAreNeeded(), {})
            If Not project.Tables.Contains(name) Then Call New OleDbDataAdapter("SELECT * FROM " & name, connectionString).Fill(project, name)
        Next
        wizard.SetTables((From name In If(wizard.WhatTablesAreNeeded(), {}) Select project.Tables(name)).ToArray())
        wizard.SetUnits(New UnitStructure(1, "Millimeter", "mm", 1), New UnitStructure(1, "Newton", "N", 1), New UnitStructure(1, "Second", "s", 1))
        If wizard.IsConnectionStringNeeded() Then wizard.ConnectionString = connectionString
        If wizard.IsProjectNameNeeded() Then wizard.ProjectName = projectName

        Dim unacceptable = wizard.WhatDataAreUnacceptable()
        If unacceptable IsNot Nothing AndAlso unacceptable.Count > 0 Then
            MsgBox("Data missing for table(s) " & String.Join(", ", unacceptable.Keys) & ". Cannot start the wizard.", MsgBoxStyle.Exclamation)
            Return WizardResult.Aborted
        End If
        Dim overwritten = wizard.WhatDataWillBeOverwritten()
        If overwritten IsNot Nothing AndAlso overwritten.Count > 0 AndAlso
           MsgBox("The following tables will be overwritten by the wizard: " & String.Join(", ", overwritten.Keys) & "." & vbCrLf & "Are you sure you want to proceed?", MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then
            Return WizardResult.Cancelled
        End If

        Dim result As WizardResult = wizard.AfterWizardHasRun(wizard.RunWizard())

        If result >= 0 Then
            wizard.MemorizeTableStates()
            For Each name As String In If(wizard.WhatResultTablesAreUsed(), {}).Concat(If(wizard.WhatWizardTablesAreUsed(), {}))
                If project.Tables.Contains(name) Then WriteBack(project.Tables(name), connectionString)
            Next
        End If
        For Each name As String In If(wizard.WhatInternalTablesAreUsed(), {})
            If project.Tables.Contains(name) Then project.Tables.Remove(name)
        Next
        Return result
    End Function

    ''' <summary>The table's rows replace the stored ones (result and wizard tables have no key).</summary>
    Private Sub WriteBack(table As DataTable, connectionString As String)
        Using connection As New OleDbConnection(connectionString)
            connection.Open()
            Call New OleDbCommand("DELETE FROM [" & table.TableName & "]", connection).ExecuteNonQuery()
        End Using
        table.AcceptChanges()
        For Each row As DataRow In table.Rows
            row.SetAdded()
        Next
        Dim adapter As New OleDbDataAdapter("SELECT * FROM " & table.TableName, connectionString)
        Dim builder As New OleDbCommandBuilder(adapter)
        adapter.Update(table)
    End Sub

End Module
