''' <summary>
''' These are bit flags. All (7) combines OnNode, AboveNode and BelowNode.
''' </summary>
<Flags()> Public Enum DropLinePositionEnum
 None = &H0
 OnNode = &H1
 AboveNode = &H2
 BelowNode = &H4
 All = &H7
End Enum
