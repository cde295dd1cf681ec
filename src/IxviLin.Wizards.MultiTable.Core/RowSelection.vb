''' <summary>
''' Chooses which rows of a table are included. All (0) is TablePrintInfo's default.
''' </summary>
Public Enum RowSelection
 All = 0
 MinimaOnly
 MaximaOnly
 MinimaAndMaximaOnly
End Enum
