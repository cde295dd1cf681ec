Imports System.Drawing.Printing
Imports IxviLin.Wizards.Core
Imports IxviLin.Utils.Excel

''' <summary>
''' The print selection job: runs the PRNSEL wizard on a project through the wizard host, then
''' carries out its mode on the tables it selected, in their order: Print shows them in a print
''' preview, Export writes a workbook with a sheet per table, Import reads the chosen sheets into
''' the project's tables, Generate writes a workbook with a sheet per input table holding its columns.
''' </summary>
Public Module ModPrintSelection

    ''' <param name="fileName">The workbook read (Import) or written (Export, Generate).</param>
    ''' <returns>The tables the wizard selected, or Nothing when it did not finish.</returns>
    Public Function Run(mode As PRNSELMode, project As Project, Optional fileName As String = Nothing, Optional preview As Boolean = True) As TablePrintInfo()
        Dim wizard As New PRNSELWizard()
        wizard.SetPRNSELMode(mode)
        If mode = PRNSELMode.Import Then
            wizard.SetPotentialImportedTableNames(SheetNames(fileName))
            wizard.ImportFileName = fileName
        End If
        If WizardHost.RunWizard(wizard, project.ConnectionString, project.Name, project.Tables) <> WizardResult.Success Then Return Nothing
        Dim tables As TablePrintInfo() = wizard.GetTablesToPrint()
        Select Case mode
            Case PRNSELMode.Print
                If preview Then
                    Using dialog As New PrintPreviewDialog With {.Document = CreatePrintDocument(project.Tables, tables)}
                        dialog.ShowDialog()
                    End Using
                End If
            Case PRNSELMode.Export
                ExportTables(project.Tables, tables, fileName, False)
            Case PRNSELMode.Generate
                ExportTables(project.Tables, tables, fileName, True)
            Case PRNSELMode.Import
                ImportTables(project.Tables, tables, fileName)
        End Select
        Return tables
    End Function

    ''' <summary>The project's table that the wizard's table (a TableOfTables short name) stands for.</summary>
    Private Function ProjectTable(tables As DataSet, info As TablePrintInfo) As DataTable
        Return tables.Tables(Project.TableNameOf(tables.Tables("TableOfTables").Rows.Find(info.TableName)))
    End Function

    ''' <summary>The sheet names of the workbook, which name the tables it holds.</summary>
    Public Function SheetNames(fileName As String) As List(Of String)
        Using package As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(fileName))
            Return package.Workbook.Worksheets.Select(Function(s) s.Name).ToList()
        End Using
    End Function

    ''' <summary>
    ''' A new workbook with a sheet per table under its name: its column names in the first row and
    ''' (unless only the columns are asked for) its selected rows below.
    ''' </summary>
    Public Sub ExportTables(project As DataSet, tables As TablePrintInfo(), fileName As String, columnsOnly As Boolean)
        PCL_OpenExcel(Nothing)
        For Each info As TablePrintInfo In tables
            Dim sheet As DataTable = ProjectTable(project, info).Clone()
            If Not columnsOnly Then
                For Each row As DataRow In SelectRows(ProjectTable(project, info), info.RowSelection)
                    sheet.ImportRow(row)
                Next
            End If
            PCL_ExportRow(sheet, info.TableName, 0, 0)
        Next
        PCL_CloseExcel(fileName)
    End Sub

    ''' <summary>
    ''' Replaces the rows of each table by the rows of its sheet (columns found by the names in the
    ''' first row, read down to the first empty row); saving the project stores them.
    ''' </summary>
    Public Sub ImportTables(project As DataSet, tables As TablePrintInfo(), fileName As String)
        PCL_OpenExcel(fileName)
        Try
            For Each info As TablePrintInfo In tables
                Dim table As DataTable = ProjectTable(project, info)
                Dim columns As New List(Of String)
                Dim value As Object = Nothing
                Do
                    PCL_ImportValue(value, info.TableName, columns.Count + 1, 1)
                    If value Is Nothing Then Exit Do
                    columns.Add(value.ToString())
                Loop
                For Each row As DataRow In table.Select()
                    row.Delete()
                Next
                For sheetRow As Integer = 2 To Integer.MaxValue
                    Dim row As DataRow = table.NewRow()
                    Dim empty As Boolean = True
                    For c As Integer = 0 To columns.Count - 1
                        PCL_ImportValue(value, info.TableName, c + 1, sheetRow)
                        If value IsNot Nothing AndAlso table.Columns.Contains(columns(c)) Then row(columns(c)) = value : empty = False
                    Next
                    If empty Then Exit For
                    table.Rows.Add(row)
                Next
            Next
        Finally
            PCL_CloseExcel(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The rows the row selection keeps: all, or those holding the least (MinimaOnly), the greatest
    ''' (MaximaOnly) or either (MinimaAndMaximaOnly) value of one of the table's numeric columns (its key left aside).
    ''' </summary>
    Public Function SelectRows(table As DataTable, selection As RowSelection) As DataRow()
        Dim rows As DataRow() = table.Select()
        If selection = RowSelection.All Then Return rows
        Dim keep As New HashSet(Of DataRow)
        For Each column As DataColumn In table.Columns
            If Not {GetType(Integer), GetType(Short), GetType(Long), GetType(Single), GetType(Double), GetType(Decimal)}.Contains(column.DataType) OrElse table.PrimaryKey.Contains(column) Then Continue For
            Dim valued As DataRow() = rows.Where(Function(r) Not IsDBNull(r(column))).ToArray()
            If valued.Length = 0 Then Continue For
            Dim least As Double = valued.Min(Function(r) CDbl(r(column))), greatest As Double = valued.Max(Function(r) CDbl(r(column)))
            If selection <> RowSelection.MaximaOnly Then keep.UnionWith(valued.Where(Function(r) CDbl(r(column)) = least))
            If selection <> RowSelection.MinimaOnly Then keep.UnionWith(valued.Where(Function(r) CDbl(r(column)) = greatest))
        Next
        Return rows.Where(AddressOf keep.Contains).ToArray()
    End Function

    ''' <summary>
    ''' The printed lines: per table its name, its column names and its selected rows, tab-separated;
    ''' Nothing stands for a new page before a table that asks for one.
    ''' </summary>
    Public Function PrintLines(project As DataSet, tables As TablePrintInfo()) As List(Of String)
        Dim lines As New List(Of String)
        For Each info As TablePrintInfo In tables
            If info.StartOnNewPage AndAlso lines.Count > 0 Then lines.Add(Nothing)
            Dim table As DataTable = ProjectTable(project, info)
            lines.Add(info.TableName & If(info.RowSelection = RowSelection.All, "", " (" & info.RowSelection.ToString() & ")"))
            lines.Add(String.Join(vbTab, From c As DataColumn In table.Columns Select c.ColumnName))
            For Each row As DataRow In SelectRows(table, info.RowSelection)
                lines.Add(String.Join(vbTab, row.ItemArray))
            Next
            lines.Add("")
        Next
        Return lines
    End Function

    ''' <summary>A print document of the PrintLines, a new page where one is asked for or the page is full.</summary>
    Public Function CreatePrintDocument(project As DataSet, tables As TablePrintInfo()) As PrintDocument
        Dim lines As List(Of String) = PrintLines(project, tables)
        Dim document As New PrintDocument With {.DocumentName = "Print selection"}
        Dim nextLine As Integer = 0
        Dim font As New Font(FontFamily.GenericSansSerif, 8)
        AddHandler document.BeginPrint, Sub() nextLine = 0
        AddHandler document.PrintPage,
            Sub(sender As Object, e As PrintPageEventArgs)
                Dim format As New StringFormat()
                format.SetTabStops(0, {90.0F})
                Dim y As Single = e.MarginBounds.Top
                While nextLine < lines.Count
                    Dim line As String = lines(nextLine)
                    If line Is Nothing Then
                        nextLine += 1
                        If y > e.MarginBounds.Top Then Exit While
                        Continue While
                    End If
                    If y + font.GetHeight(e.Graphics) > e.MarginBounds.Bottom Then Exit While
                    e.Graphics.DrawString(line, font, Brushes.Black, e.MarginBounds.Left, y, format)
                    y += font.GetHeight(e.Graphics)
                    nextLine += 1
                End While
                e.HasMorePages = nextLine < lines.Count
            End Sub
        Return document
    End Function

End Module
