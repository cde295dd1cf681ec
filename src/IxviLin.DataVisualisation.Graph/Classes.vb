Imports IxviLin.Common.Utils

''' <summary>
''' The values are not contiguous; negative members select special groups rather than a single point
''' type.
''' </summary>
Public Enum DrawPoint As Integer
#Region "Declarations"
    '
    '
    ' Standard drawpoint types
    '
    Connects = 2
    Tees = 3
    Joints = 4
    Fixed = 5
    Infinite = 6
    Supports = 7
    SIS = 14
    Roller = 15
    '
    ' Special drawpoint types
    '
    EndPoints = -1
    SISPoints = -2
#End Region


End Enum
''' <summary>
''' Type is a plain Integer, so it may hold values outside DrawPoint.
''' </summary>
Public Structure PointData

#Region "Declarations"
    '
    '
    ' General information
    '
    Public NodeNr As Integer
    Public X As Double
    Public ScaledX As Single
    Public Y As Double
    Public ScaledY As Single
    Public Type As Integer
    Public Ident As String
#End Region

End Structure
''' <summary>
''' Single flags are powers of two and combine with Or. ElemLines is 1024+64+4+2+1 = 1095.
''' </summary>
<Flags()> Public Enum Curve As Integer
#Region "Declarations"
    '
    ' Curve types
    '
    Line = 1             ' Connects given points by line segments
    Spline = 2           '       "       "   by approximating B-Spline
    BrokenLine = 4       '       "       "   by a split up line
    Columns = 8          '       "       "   by a series of parallel columns
    Boxes = 16            '       "       "   by a series of parallel surfaces
    Filled = 32          '       "       "   filling with solid area
    Reduced = 64         '       "       "   stress/strains over only part of an element
    Stairs = 128         '       "       "   steps
    '
    ' Compositions
    '
    Elem = 1024
    ElemLines = Elem Or Reduced Or BrokenLine Or Spline Or Line

#End Region

End Enum
''' <summary>
''' An unassigned DataRange defaults to 0, which reads as AllZero rather than Undefined.
''' </summary>
Public Enum DataRange
#Region "Declarations"
    '
    Undefined = -1
    AllZero = 0
    FullRange = 1
    AllPositive = 2
    AllNegative = 3

#End Region

End Enum
