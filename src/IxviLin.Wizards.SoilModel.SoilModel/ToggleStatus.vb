''' <summary>
''' Three toggle states with fixed integer values 0, 3 and 6.
''' </summary>
Public Enum ToggleStatus
    NoToggle = 0
    X_P = 3
    Identifier = 6
End Enum
