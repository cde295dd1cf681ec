' Drives a PRNSELWizard from three buttons and offers a dialog for picking an Excel file to
' import. Each button handler builds the wizard with two connection strings and two project names.
' It stops if WhatDataAreUnacceptable reports anything, then asks the user to confirm when
' WhatDataWillBeOverwritten lists tables. It then sets units, calls RunWizard and, on a
' non-negative result, AfterWizardHasRun. The handlers differ in the PRNSEL mode they set: Button1
' sets none, Button2 sets Import with candidate table names and an import file, and Button3 sets
' Generate.
Imports IxviLin.Wizards.MultiTable.DataLayer
Imports IxviLin.Wizards.Core
Imports IxviLin.Common.Core.DataTable


Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the path of the file last accepted by ImportMultiGrid; it stays unset until the user
    ''' confirms a name ending in XLS.
    ''' </summary>
    Private _fileName As String

    ''' <summary>
    ''' Runs the wizard without choosing a PRNSEL mode. The checks come first so that RunWizard is
    ''' never reached when data are reported unacceptable or when the user declines to overwrite
    ''' tables.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The variable is typed as the base Wizard, so members that exist only on PRNSELWizard are
        ' reached through casts below.
        Dim soilWizard As Wizard = New PRNSELWizard()

        Dim fileName As String = "\\fileserver.example\My Documents\SomeUser\My Documents\WorkFolder\SoilModelWizard\Crossroad\RoadCross.smd"

        soilWizard.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & fileName & ";"
        soilWizard.ProjectName = "Zeekoe"
        ' The second connection string and project name exist only on PRNSELWizard, which is why
        ' the cast is needed here.
        CType(soilWizard, PRNSELWizard).ConnectionString2 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & "\\fileserver.example\My Documents\SomeUser\My Documents\WorkFolder\PLE4\PRNSEL\Aapjes.smd;"
        CType(soilWizard, PRNSELWizard).ProjectName2 = "Aap"
        Dim nextStep As WizardResult
        Dim report As Dictionary(Of String, List(Of RequiredDataStatus))
        Dim overwriteData As Dictionary(Of String, List(Of Integer))
        Try
            report = soilWizard.WhatDataAreUnacceptable()
            ' Any entry in the report ends the handler, but a message appears only for tables
            ' whose status list contains Empty, so entries with other statuses stop it silently.
            If report.Count > 0 Then
                'Print error report:
                For Each item As KeyValuePair(Of String, List(Of RequiredDataStatus)) In report
                    If item.Value.Contains(RequiredDataStatus.Empty) Then
                        MsgBox("Data missing for table " & item.Key & ". Cannot start Wizard.")
                    End If
                Next
                Return
            End If
            overwriteData = soilWizard.WhatDataWillBeOverwritten
            If overwriteData.Count > 0 Then
                ' Check if operator is ready to proceed:
                Dim overWriteMessage As String = "The following tables will be overwritten by the Wizard: "
                For Each item As KeyValuePair(Of String, List(Of Integer)) In overwriteData
                    ' Only tables whose list contains the value 1 are named in the confirmation
                    ' text.
                    If item.Value.Contains(1) Then overWriteMessage = overWriteMessage & item.Key & ", "
                Next
                ' Drops the trailing separator left by the loop, for example "...: nodes, soilnb,
                ' " becomes "...: nodes, soilnb".
                overWriteMessage = Strings.Left(overWriteMessage, Len(overWriteMessage) - 2)
                overWriteMessage &= "." & vbCrLf & "Are you sure you want to proceed?"
                ' Any answer other than OK, including closing the box, ends the handler before
                ' units are set or the wizard runs.
                If MsgBox(overWriteMessage, MsgBoxStyle.OkCancel, "Tables will be overwritten by Soil Wizard") <> MsgBoxResult.Ok Then Return
            End If
            soilWizard.SetUnits(New UnitStructure(1, "Millimeter", "mm", 1), New UnitStructure(1, "Newton", "N", 1), Nothing)
            nextStep = soilWizard.RunWizard()
            ' Only a non-negative WizardResult leads to the follow-up message, and
            ' AfterWizardHasRun receives that same result.
            If nextStep >= 0 Then
                MsgBox("This is IxviLin doing a print job...")
                soilWizard.AfterWizardHasRun(nextStep)
            End If
        Catch ex As Exception
            ' Exceptions from the checks, the run or AfterWizardHasRun all land here and are shown
            ' to the user as a message.
            MsgBox("The Soil Model Wizard returned with the following exception: " & ex.Message)
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same sequence as Button1_Click. After the units are set and before RunWizard is
    ''' called, it puts the wizard in Import mode and hands it a list of candidate table names and
    ''' an import file name.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim soilWizard As Wizard = New PRNSELWizard()

        Dim fileName As String = "\\fileserver.example\My Documents\SomeUser\My Documents\WorkFolder\SoilModelWizard\Crossroad\RoadCross.smd"

        soilWizard.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & fileName & ";"
        soilWizard.ProjectName = "Zeekoe"
        CType(soilWizard, PRNSELWizard).ConnectionString2 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & "\\fileserver.example\My Documents\SomeUser\My Documents\WorkFolder\PLE4\PRNSEL\Aapjes.smd;"
        CType(soilWizard, PRNSELWizard).ProjectName2 = "Aap"
        Dim nextStep As WizardResult
        Dim report As Dictionary(Of String, List(Of RequiredDataStatus))
        Dim overwriteData As Dictionary(Of String, List(Of Integer))
        Try
            report = soilWizard.WhatDataAreUnacceptable()
            If report.Count > 0 Then
                'Print error report:
                For Each item As KeyValuePair(Of String, List(Of RequiredDataStatus)) In report
                    If item.Value.Contains(RequiredDataStatus.Empty) Then
                        MsgBox("Data missing for table " & item.Key & ". Cannot start Wizard.")
                    End If
                Next
                Return
            End If
            overwriteData = soilWizard.WhatDataWillBeOverwritten
            If overwriteData.Count > 0 Then
                ' Check if operator is ready to proceed:
                Dim overWriteMessage As String = "The following tables will be overwritten by the Wizard: "
                For Each item As KeyValuePair(Of String, List(Of Integer)) In overwriteData
                    If item.Value.Contains(1) Then overWriteMessage = overWriteMessage & item.Key & ", "
                Next
                overWriteMessage = Strings.Left(overWriteMessage, Len(overWriteMessage) - 2)
                overWriteMessage &= "." & vbCrLf & "Are you sure you want to proceed?"
                If MsgBox(overWriteMessage, MsgBoxStyle.OkCancel, "Tables will be overwritten by Soil Wizard") <> MsgBoxResult.Ok Then Return
            End If
            soilWizard.SetUnits(New UnitStructure(1, "Millimeter", "mm", 1), New UnitStructure(1, "Newton", "N", 1), Nothing)
            DirectCast(soilWizard, PRNSELWizard).SetPRNSELMode(PRNSELMode.Import)
            Dim importedTableNames As New List(Of String)
            importedTableNames.AddRange(New String() {"polyDif", "ORIGIN", "nodes", "shapep", "zeekoe", "soilnb", "topload"})
            DirectCast(soilWizard, PRNSELWizard).SetPotentialImportedTableNames(importedTableNames)
            DirectCast(soilWizard, PRNSELWizard).ImportFileName = "YesYes.XLS"
            nextStep = soilWizard.RunWizard()
            If nextStep >= 0 Then
                MsgBox("This is IxviLin doing a print job...")
                ' Unlike Button1_Click, this handler keeps the value returned by AfterWizardHasRun
                ' in nextStep.
                nextStep = soilWizard.AfterWizardHasRun(nextStep)
            End If
        Catch ex As Exception
            MsgBox("The Soil Model Wizard returned with the following exception: " & ex.Message)
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Shows an open dialog repeatedly until the user picks a name ending in XLS or cancels. It
    ''' returns True only for an accepted name, which is then stored in _fileName.
    ''' </summary>
    Friend Function ImportMultiGrid() As Boolean

        Dim dlgOpenExcelFile As New OpenFileDialog
        Dim complete As Boolean


        If Not complete Then

            With (dlgOpenExcelFile)
                Do
                    .Filter = "MS Excel files (*.xls)|*.xls|All files (*.*)|*.*"
                    .FilterIndex = 0
                    .Multiselect = False
                    ' With CheckFileExists off, a typed name of a file that does not exist is
                    ' accepted as long as it ends in XLS.
                    .CheckFileExists = False
                    .Title = "IxviLin: Import tables..."

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' UCase makes the extension test case-insensitive: "Data.Xls" becomes
                        ' "DATA.XLS" and passes.
                        If UCase(.FileName).EndsWith("XLS") Then
                            _fileName = .FileName
                            complete = True
                        Else
                            ' InStrRev gives the 1-based position of the last dot, which Substring
                            ' uses as a 0-based start, so the title shows the text after the dot.
                            ' For "C:\a\b.csv" the dot is at 7, and Substring(7) yields "csv". A
                            ' name with no dot makes InStrRev return 0, so the whole lower-cased
                            ' name is shown.
                            MsgBox("Can not handle this type of file.", MsgBoxStyle.OkOnly, "Unrecognized file extension = '" & .FileName.ToLowerInvariant.Substring(InStrRev(.FileName, ".")) & "' in ucTable.ExportGrid()")
                            complete = False
                        End If
                    Else
                        ' Cancel leaves complete False, so the function returns False and
                        ' _fileName keeps whatever it held before.
                        Exit Do
                    End If
                Loop Until complete
            End With
        End If
        Return (complete)
    End Function

    ''' <summary>
    ''' Follows the same sequence as Button1_Click but puts the wizard in Generate mode before
    ''' RunWizard. Its exception message names PRNSEL instead of the Soil Model Wizard.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim soilWizard As Wizard = New PRNSELWizard()

        Dim fileName As String = "\\fileserver.example\My Documents\SomeUser\My Documents\WorkFolder\SoilModelWizard\Crossroad\RoadCross.smd"

        soilWizard.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & fileName & ";"
        soilWizard.ProjectName = "Zeekoe"
        CType(soilWizard, PRNSELWizard).ConnectionString2 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & "\\fileserver.example\My Documents\SomeUser\My Documents\WorkFolder\PLE4\PRNSEL\Aapjes.smd;"
        CType(soilWizard, PRNSELWizard).ProjectName2 = "Aap"
        Dim nextStep As WizardResult
        Dim report As Dictionary(Of String, List(Of RequiredDataStatus))
        Dim overwriteData As Dictionary(Of String, List(Of Integer))
        Try
            report = soilWizard.WhatDataAreUnacceptable()
            If report.Count > 0 Then
                'Print error report:
                For Each item As KeyValuePair(Of String, List(Of RequiredDataStatus)) In report
                    If item.Value.Contains(RequiredDataStatus.Empty) Then
                        MsgBox("Data missing for table " & item.Key & ". Cannot start Wizard.")
                    End If
                Next
                Return
            End If
            overwriteData = soilWizard.WhatDataWillBeOverwritten
            If overwriteData.Count > 0 Then
                ' Check if operator is ready to proceed:
                Dim overWriteMessage As String = "The following tables will be overwritten by the Wizard: "
                For Each item As KeyValuePair(Of String, List(Of Integer)) In overwriteData
                    If item.Value.Contains(1) Then overWriteMessage = overWriteMessage & item.Key & ", "
                Next
                overWriteMessage = Strings.Left(overWriteMessage, Len(overWriteMessage) - 2)
                overWriteMessage &= "." & vbCrLf & "Are you sure you want to proceed?"
                If MsgBox(overWriteMessage, MsgBoxStyle.OkCancel, "Tables will be overwritten by Soil Wizard") <> MsgBoxResult.Ok Then Return
            End If
            soilWizard.SetUnits(New UnitStructure(1, "Millimeter", "mm", 1), New UnitStructure(1, "Newton", "N", 1), Nothing)
            DirectCast(soilWizard, PRNSELWizard).SetPRNSELMode(PRNSELMode.Generate)
            nextStep = soilWizard.RunWizard()
            If nextStep >= 0 Then
                MsgBox("This is IxviLin doing a Generate job...")
                nextStep = soilWizard.AfterWizardHasRun(nextStep)
            End If
        Catch ex As Exception
            MsgBox("PRNSEL returned with the following exception: " & ex.Message)
            Return
        End Try
    End Sub
End Class
