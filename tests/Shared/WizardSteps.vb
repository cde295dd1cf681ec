''' <summary>What the wizard tests share: SQL run on the open project's file, and the steps that work
''' a wizard's modal dialogs, each an action for the form on top once its condition holds.</summary>
Friend Module WizardSteps

    ''' <summary>SQL run on the project file.</summary>
    Sub Execute(main As FormMain, sql As String)
        Using connection As New OleDbConnection(main.Project.ConnectionString)
            connection.Open()
            Call New OleDbCommand(sql, connection).ExecuteNonQuery()
        End Using
    End Sub

    Function [When](condition As Func(Of Form, Boolean), action As Action(Of Form)) As Tuple(Of Func(Of Form, Boolean), Action(Of Form))
        Return Tuple.Create(condition, action)
    End Function

    ''' <summary>The control of that name or type at or below the parent.</summary>
    Function Find(Of T As Control)(parent As Control, name As String) As T
        If parent.Name = name OrElse parent.GetType().Name = name Then Return CType(parent, T)
        For Each child As Control In parent.Controls
            Dim found As T = Find(Of T)(child, name)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Sub Click(parent As Control, name As String)
        Find(Of Button)(parent, name).PerformClick()
    End Sub

End Module
