''' <summary>
''' Selects one of an element's two nodes: Begin is 0, End is 1.
''' </summary>
Public Enum ElementNode
    Begin = 0
    [End] = 1
End Enum
