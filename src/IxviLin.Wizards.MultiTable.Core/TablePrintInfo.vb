''' <summary>
''' Holds the print settings for one table: its name, which rows to include, and whether it starts
''' on a new page. Only code in this assembly can create it, and by default it takes all rows with
''' no page break. Callers can read the values but not change them.
''' </summary>
Public Class TablePrintInfo

 Protected _tableName As String
 Protected _rowSelection As RowSelection
 Protected _startOnNewPage As Boolean

 Public ReadOnly Property TableName As String
  Get
   Return _tableName
  End Get
 End Property

 Public ReadOnly Property RowSelection As RowSelection
  Get
   Return _rowSelection
  End Get
 End Property

 Public ReadOnly Property StartOnNewPage As Boolean
  Get
   Return _startOnNewPage
  End Get
 End Property

 Friend Sub New(ByVal tableName As String, Optional rowSelection As RowSelection = IxviLin.Wizards.MultiTable.Core.RowSelection.All, Optional ByVal startOnNewPage As Boolean = False)
  Me._tableName = tableName
  Me._rowSelection = rowSelection
  Me._startOnNewPage = startOnNewPage
 End Sub

End Class
