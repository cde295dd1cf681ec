''' <summary>
''' The current status of element (alignment, area display)
''' </summary>
Public Enum ElementState
    ''' <summary>
    ''' Undefined is 0, so a new variable of this type starts out Undefined.
    ''' </summary>
    Undefined = 0
    Defined = 2
End Enum
