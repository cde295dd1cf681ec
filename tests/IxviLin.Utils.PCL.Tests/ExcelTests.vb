Imports IxviLin.Utils.Excel

Public Class ExcelTests
    <Fact>
    Public Sub ExportThenImportRoundTripsThroughAWorkbookFile()
        Dim file As String = Path.Combine(Path.GetTempPath(), "pcl_excel_" & Guid.NewGuid().ToString("N") & ".xlsx")
        Try
            ' Writes 12.5 at column 3 of row 2. The export at column 0 is read back from column 4,
            ' the column after the last one written.
            PCL_OpenExcel(file)
            PCL_ExportValue(12.5, "Results", 2, 3)
            PCL_ExportValue("next", "Results", 2, 0)
            ' Closing writes the workbook to disk, which the next assertion checks.
            PCL_CloseExcel(Nothing)
            Assert.True(IO.File.Exists(file))

            Dim value As Object = Nothing
            PCL_OpenExcel(file)
            PCL_ImportValue(value, "Results", 2, 3)
            Assert.Equal(12.5, CDbl(value))
            PCL_ImportValue(value, "Results", 2, 4)
            Assert.Equal("next", value)
            PCL_CloseExcel(Nothing)
        Finally
            ' Deletes the workbook even when an assertion fails.
            IO.File.Delete(file)
        End Try
    End Sub
End Class
