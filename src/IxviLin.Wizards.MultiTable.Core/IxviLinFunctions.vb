' Works out the ordered list of wizard steps for a project from the first row of an info table.
' FunctionNext maps each step code to the one after it, branching on that row's Norm and Material
' columns. GetListOfProjectFunctions follows that chain until it yields None. C2Str turns a
' database value into a string.
Imports System.Data
Imports IxviLin.Wizards.MultiTable.DataLayer

Friend Class IxviLinFunctions

    Friend Shared Function GetListOfProjectFunctions(ByRef infoTable As DataTable) As List(Of Integer)
        Dim functList As New List(Of Integer)
        ' The walk starts from 0 and stops at the first None. Each path through FunctionNext is a
        ' straight chain that ends in None after a Denorm or Norm step, so the loop finishes.
        Dim i As Integer = FunctionNext(infoTable, 0)
        Do While i <> W_FunctIDs.None
            functList.Add(i)

            i = FunctionNext(infoTable, i)
        Loop

        Return functList
    End Function
    
    Friend Shared Function FunctionNext(ByRef infoTable As DataTable, ByVal intFunctCode As Integer) As Integer
        Dim intRes As Integer
        Select Case intFunctCode
            Case W_FunctIDs.None
                intRes = W_FunctIDs.Identify
            Case W_FunctIDs.Identify
                intRes = W_FunctIDs.DefineInput
            Case W_FunctIDs.DefineInput
                intRes = W_FunctIDs.LoadFiles
            Case W_FunctIDs.LoadFiles
                intRes = W_FunctIDs.MergeTables
            Case W_FunctIDs.MergeTables
                intRes = W_FunctIDs.ViewOutput
            Case W_FunctIDs.ViewOutput
                intRes = W_FunctIDs.BuildCheckScreen
            Case W_FunctIDs.BuildCheckScreen
                intRes = W_FunctIDs.Normalization
            Case W_FunctIDs.Normalization
                ' Norm of 2 or more leads to DefineRelations, and lower values lead to
                ' DefineLookUp. Only Rows(0) is read, so an empty table throws here.
                If CInt(infoTable.Rows(0)("Norm")) >= 2 Then
                    intRes = W_FunctIDs.DefineRelations
                Else
                    intRes = W_FunctIDs.DefineLookUp
                End If
            Case W_FunctIDs.DefineLookUp, W_FunctIDs.DefineRelations
                intRes = W_FunctIDs.DefineFiles
            Case W_FunctIDs.DefineFiles
                ' For example, Norm 0 with Material 0 ends in Denorm_Mat_Text, and Norm 0 with any
                ' other Material ends in Denorm_Eng_Text. Norm 3 ends in NormFiles. Norm values
                ' outside 0 to 4 end the list right after DefineFiles.
                Select Case CInt(infoTable.Rows(0)("Norm"))
                    Case 0
                        If CInt(infoTable.Rows(0)("Material")) = 0 Then
                            intRes = W_FunctIDs.Denorm_Mat_Text
                        Else
                            intRes = W_FunctIDs.Denorm_Eng_Text
                        End If
                    Case 1
                        intRes = W_FunctIDs.NormInput
                    Case 2
                        intRes = W_FunctIDs.NormLookUp
                    Case 3
                        intRes = W_FunctIDs.NormFiles
                    Case 4
                        intRes = W_FunctIDs.NormRelations
                    Case Else
                        intRes = W_FunctIDs.None
                End Select
            Case W_FunctIDs.Denorm_Mat_Text, W_FunctIDs.Denorm_Eng_Text,
                W_FunctIDs.NormInput, W_FunctIDs.NormLookUp,
                W_FunctIDs.NormFiles, W_FunctIDs.NormRelations
                intRes = W_FunctIDs.None
            Case Else
                intRes = W_FunctIDs.None
        End Select
        Return intRes

    End Function
    
    Friend Shared Function C2Str(ByVal objValue As Object) As String
        Dim s As String
        Try
            If objValue Is System.DBNull.Value Then
                s = ""
            Else
                s = CStr(objValue)
            End If
        Catch ex As Exception
            s = ""
        End Try
        Return s
    End Function

End Class
