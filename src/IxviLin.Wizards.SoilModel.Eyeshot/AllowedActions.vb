Imports devDept.Geometry
Imports devDept.Graphics
Imports devDept.Eyeshot.Entities
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Labels

''' <summary>
''' Properties that an object can have regarding possible user actions in the viewport
''' </summary>
''' <remarks>The reason for this is this: what happens when a user selects a plate, and starts to use a tool to do something? Will he expect cycling through all the cursors
''' or will he want to select figures inside viewport? With this, we allow viewport to be initialised with desired(possible) selections, and respect them on each cycle.</remarks>
<Flags()>
Public Enum AllowedActions
    ''' <summary>
    ''' NoneAllowed is 0, the value of an unset variable, so nothing is allowed by default.
    ''' </summary>
    NoneAllowed = 0
    MoveAround = 1
    Click = 2
    ''' <summary>
    ''' All is its own bit and not MoveAround Or Click, so a test for a single flag does not match
    ''' All.
    ''' </summary>
    All = 4
End Enum
