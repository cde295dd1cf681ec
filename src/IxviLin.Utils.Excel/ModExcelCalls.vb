Imports OfficeOpenXml

''' <summary>
''' The PCL Excel commands (XLOPENWORKBOOK ... XLCLOSEWORKBOOK) on one workbook at a time, read and
''' written as an .xlsx file through EPPlus. Rows and columns count from 1 as in Excel.
''' </summary>
Public Module ModExcelCalls
    Private _package As ExcelPackage = Nothing
    Private _sheet As ExcelWorksheet = Nothing

    ''' <summary>
    ''' Opens the workbook, or starts a new one when the file does not exist or no name is given.
    ''' A workbook still open is saved and closed first.
    ''' </summary>
    Public Sub PCL_OpenExcel(fileName As String)
        PCL_CloseExcel(Nothing)
        _package = If(String.IsNullOrEmpty(fileName), New ExcelPackage(), New ExcelPackage(New FileInfo(fileName)))
    End Sub

    ''' <summary>
    ''' Makes the named sheet the current one, adding it when missing, and returns its number.
    ''' </summary>
    Public Sub PCL_OpenExcelSheet(sheetName As String, ByRef sheetNumber As Integer)
        _sheet = GetSheet(sheetName)
        sheetNumber = _sheet.Index
    End Sub

    ''' <summary>
    ''' Writes the column of the table (rows rowFirst..rowLast, counted from 1; 0 means the first or
    ''' last row) to the sheet's column, under its title in row 1.
    ''' </summary>
    Public Sub PCL_ExportColumn(table As DataTable, columnName As String, sheetName As String, column As Integer,
                                columnTitle As String, rowFirst As Integer, rowLast As Integer)
        Dim sheet As ExcelWorksheet = GetSheet(sheetName)
        If column <= 0 Then column = 1
        sheet.Cells(1, column).Value = columnTitle
        Dim rows As DataRow() = table.Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Deleted).ToArray()
        Dim first As Integer = Math.Max(rowFirst, 1)
        Dim last As Integer = If(rowLast <= 0, rows.Length, Math.Min(rowLast, rows.Length))
        For i As Integer = first To last
            sheet.Cells(i - first + 2, column).Value = CellValue(rows(i - 1)(columnName))
        Next
    End Sub

    ''' <summary>
    ''' Writes the table's rows rowFirst..rowLast (0 means the first or last row) to the sheet, one
    ''' sheet row each, under a row of column names.
    ''' </summary>
    Public Sub PCL_ExportRow(table As DataTable, sheetName As String, rowFirst As Integer, rowLast As Integer)
        Dim sheet As ExcelWorksheet = GetSheet(sheetName)
        Dim rows As DataRow() = table.Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Deleted).ToArray()
        Dim first As Integer = Math.Max(rowFirst, 1)
        Dim last As Integer = If(rowLast <= 0, rows.Length, Math.Min(rowLast, rows.Length))
        For c As Integer = 0 To table.Columns.Count - 1
            sheet.Cells(1, c + 1).Value = table.Columns(c).ColumnName
            For i As Integer = first To last
                sheet.Cells(i - first + 2, c + 1).Value = CellValue(rows(i - 1)(c))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes one value. Column 0 means column 1; row 0 means the row after the column's last value.
    ''' </summary>
    Public Sub PCL_ExportValue(value As Object, sheetName As String, column As Integer, row As Integer)
        Dim sheet As ExcelWorksheet = GetSheet(sheetName)
        If column <= 0 Then column = 1
        If row <= 0 Then
            row = 1
            If sheet.Dimension IsNot Nothing Then
                For r As Integer = sheet.Dimension.End.Row To 1 Step -1
                    If sheet.Cells(r, column).Value IsNot Nothing Then row = r + 1 : Exit For
                Next
            End If
        End If
        sheet.Cells(row, column).Value = CellValue(value)
    End Sub

    ''' <summary>
    ''' Reads one value (Nothing for an empty cell).
    ''' </summary>
    Public Sub PCL_ImportValue(ByRef value As Object, sheetName As String, column As Integer, row As Integer)
        value = GetSheet(sheetName).Cells(row, column).Value
    End Sub

    ''' <summary>
    ''' Deletes rows first..last (0 means row 1 or the last used row) of the named sheet, or of
    ''' every sheet when no name is given.
    ''' </summary>
    Public Sub PCL_RemoveRows(sheetName As String, first As Integer, last As Integer)
        Dim sheets As IEnumerable(Of ExcelWorksheet) = If(String.IsNullOrEmpty(sheetName),
            Workbook().Worksheets.ToList(), {GetSheet(sheetName)})
        For Each sheet As ExcelWorksheet In sheets
            If sheet.Dimension Is Nothing Then Continue For
            Dim from As Integer = Math.Max(first, 1)
            Dim upto As Integer = If(last <= 0, sheet.Dimension.End.Row, last)
            If upto >= from Then sheet.DeleteRow(from, upto - from + 1)
        Next
    End Sub

    ''' <summary>
    ''' Saves the workbook (under fileName when given) and closes it. Without a workbook open
    ''' nothing happens; a new workbook without any name is dropped.
    ''' </summary>
    Public Sub PCL_CloseExcel(fileName As String)
        If _package Is Nothing Then Return
        Try
            If Not String.IsNullOrEmpty(fileName) Then
                _package.SaveAs(New FileInfo(fileName))
            ElseIf _package.File IsNot Nothing AndAlso _package.Workbook.Worksheets.Count > 0 Then
                _package.Save()
            End If
        Finally
            _package.Dispose()
            _package = Nothing
            _sheet = Nothing
        End Try
    End Sub

    Private Function Workbook() As ExcelWorkbook
        If _package Is Nothing Then Throw New InvalidOperationException("No Excel workbook is open (XLOPENWORKBOOK).")
        Return _package.Workbook
    End Function

    ''' <summary>
    ''' The named sheet (added when missing), or without a name the current sheet, else the first.
    ''' </summary>
    Private Function GetSheet(sheetName As String) As ExcelWorksheet
        Dim sheets As ExcelWorksheets = Workbook().Worksheets
        If String.IsNullOrEmpty(sheetName) Then
            If _sheet Is Nothing Then _sheet = If(sheets.FirstOrDefault(), sheets.Add("Sheet1"))
            Return _sheet
        End If
        Return If(sheets(sheetName), sheets.Add(sheetName))
    End Function

    Private Function CellValue(value As Object) As Object
        Return If(IsDBNull(value), Nothing, value)
    End Function
End Module
