''' <summary>
''' Kind of table shown by a tree node. Input must stay 0, because importability tests CInt = 0, and
''' the order Input before Output drives sorting by type.
''' </summary>
Friend Enum TableType
 Input
 Output
 Special
 Unknown
End Enum
