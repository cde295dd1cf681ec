' Holds the geometry and level data of one pipe node, read from element, pipe dimension, level and
' node rows, and derives a local marker frame for it. The shared state covers every instance.
' SetOffset must run before construction for coordinates to be shifted, and
' SetAbsoluteBiggestDiameter must run before weak or joint nodes are built, because they copy that
' diameter. The constructor reads the rows, picks the start or end node and then calls
' SetPerpendicularSystem.
Imports devDept.Geometry
Imports IxviLin.Common.UI

<Serializable()> Public Class NodeInfo

    Private Shared _offsetX As Double = Double.NaN
    Private Shared _offsetY As Double = Double.NaN
    Private Shared _offsetZ As Double = Double.NaN
    ''' <summary>
    ''' This stays False until SetOffset runs, so nodes created earlier keep their raw table
    ''' coordinates.
    ''' </summary>
    Private Shared _isOffsetSet As Boolean = False

    ' Indicates the (absolute) bottom Z value
    ' Set using the 'SetAbsoluteBottomZ' from the calling (IdentInfo-) class,
    ' which is the class to draw the elements...
    Private Shared _absoluteBottomZ As Single

    ' Indicates the (absolute) biggest diam_out
    ' Set using the 'SetAbsoluteBiggestDiameter' from the calling (IdentInfo-) class,
    ' which is the class to draw the elements...
    Private Shared _absoluteBiggestDiameter As Single

    Private ReadOnly _type As String

    Private ReadOnly _startPoint As Point3D
    Private ReadOnly _endPoint As Point3D
    Private ReadOnly _actualPoint As Point3D
    Private ReadOnly _diameter As Single
    Private ReadOnly _wallthickness As Single
    Private ReadOnly _length As Single
    Private ReadOnly _nodeNumber As Integer
    Private _isWeak As Boolean
    Private ReadOnly _isBendOrElastic As Boolean
    Private ReadOnly _useEndPoint As Boolean
    Private ReadOnly _radius As Single
    Private ReadOnly _theta As Single
    Private _hasGroundLevel As Boolean
    Private ReadOnly _hasWaterLevel As Boolean
    Private ReadOnly _groundLevel As Single
    Private ReadOnly _waterLevel As Single
    Private _xVector As Vector3D
    Private _yVector As Vector3D


    Public Shared Sub SetOffset(ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double)
        _offsetX = x0
        _offsetY = y0
        _offsetZ = z0
        _isOffsetSet = True
    End Sub

    Public Shared ReadOnly Property OffsetX As Double
        Get
            Return _offsetX
        End Get
    End Property

    Public Shared ReadOnly Property OffsetY As Double
        Get
            Return _offsetY
        End Get
    End Property

    Public Shared ReadOnly Property OffsetZ As Double
        Get
            Return _offsetZ
        End Get
    End Property

    Public Shared Property AbsoluteBottomZ As Single
        Get
            Return _absoluteBottomZ
        End Get
        Set(ByVal value As Single)
            _absoluteBottomZ = value
        End Set
    End Property

    Friend ReadOnly Property [Type] As String
        Get
            Return _type
        End Get
    End Property

    Public ReadOnly Property Point As Point3D
        Get
            Return _actualPoint
        End Get
    End Property

    Public ReadOnly Property HasWaterLevel As Boolean
        Get
            Return _hasWaterLevel
        End Get
    End Property

    Public ReadOnly Property WaterLevel As Single
        Get
            Return _waterLevel
        End Get
    End Property

    Public ReadOnly Property GroundLevel As Single
        Get
            Return _groundLevel
        End Get
    End Property

    Public ReadOnly Property Diameter() As Single
        Get
            Return _diameter
        End Get
    End Property

    Public ReadOnly Property WallThickness() As Single
        Get
            Return _wallthickness
        End Get
    End Property

    Friend ReadOnly Property XVector() As Vector3D
        Get
            Return _xVector
        End Get
    End Property

    Friend ReadOnly Property YVector() As Vector3D
        Get
            Return _yVector
        End Get
    End Property

    Public ReadOnly Property NodeNumber() As Integer
        Get
            Return _nodeNumber
        End Get
    End Property


    Public Sub New(ByRef elementRow As DataRow, ByRef pipedimRow As DataRow, ByRef levelRow As DataRow,
                   ByRef firstNodeRow As DataRow, ByRef secondNodeRow As DataRow,
                   Optional useEndPoint As Boolean = False)

        ' If any row is missing, the node stays empty: points, node number and frame vectors keep
        ' their default values, and no message is shown.
        If IsNothing(elementRow) OrElse IsNothing(pipedimRow) OrElse IsNothing(levelRow) OrElse IsNothing(firstNodeRow) OrElse IsNothing(secondNodeRow) Then
            Exit Sub
        End If


        ' StartPoint
        If _isOffsetSet Then
            _startPoint = New Point3D(CDbl(firstNodeRow("X")) - _offsetX, CDbl(firstNodeRow("Y")) - _offsetY, CDbl(firstNodeRow("Z")) - _offsetZ)
        Else
            _startPoint = New Point3D(CDbl(firstNodeRow("X")), CDbl(firstNodeRow("Y")), CDbl(firstNodeRow("Z")))
        End If

        'EndPoint
        If _isOffsetSet Then
            _endPoint = New Point3D(CDbl(secondNodeRow("X")) - _offsetX, CDbl(secondNodeRow("Y")) - _offsetY, CDbl(secondNodeRow("Z")) - _offsetZ)
        Else
            _endPoint = New Point3D(CDbl(secondNodeRow("X")), CDbl(secondNodeRow("Y")), CDbl(secondNodeRow("Z")))
        End If

        ' ActualPoint = the node which is used to find the ident
        If useEndPoint Then
            _nodeNumber = CInt(secondNodeRow("NODE"))
            _actualPoint = _endPoint
        Else
            _nodeNumber = CInt(firstNodeRow("NODE"))
            _actualPoint = _startPoint
        End If
        _useEndPoint = useEndPoint

        _type = Trim(CStr(elementRow("TYPE")))

        ' WEAK and JOINT elements take the shared largest diameter and leave length and wall
        ' thickness at zero.
        If _type = "WEAK" Or _type = "JOINT" Then
            _isWeak = True
            _diameter = _absoluteBiggestDiameter
        Else
            _length = CSng(elementRow("LENGTH"))
            _diameter = CSng(pipedimRow("DOUT"))
            _wallthickness = CSng(pipedimRow("T-NOM"))
        End If


        ' Only these four types read a radius and a bend angle; all other types keep zero and get
        ' the straight-element frame.
        If _type = "BEND" OrElse _type = "ELAS" OrElse _type = "SUPB" OrElse _type = "SUPE" Then
            _isBendOrElastic = True
            _radius = CSng(elementRow("RADIUS"))
            _theta = CSng(elementRow("THETA"))
        End If

        If Not IsDBNull(levelRow("Z-GROUND")) Then
            _hasGroundLevel = True
            _groundLevel = CSng(levelRow("Z-GROUND"))
        Else
            ' A missing ground level is only reported, and construction goes on with GroundLevel
            ' 0.
            ErrorMsg("No ground level was defined for node '" & _nodeNumber & "'")
        End If

        If Not IsDBNull(levelRow("Z-WATER")) Then
            _hasWaterLevel = True
            _waterLevel = CSng(levelRow("Z-WATER"))
        End If

        SetPerpendicularSystem()

    End Sub


    Friend Shared Sub SetAbsoluteBottomZ(ByVal bottom As Single)
        _absoluteBottomZ = bottom
    End Sub

    Friend Shared Sub SetAbsoluteBiggestDiameter(ByVal diam As Single)
        _absoluteBiggestDiameter = diam
    End Sub


    ''' <summary>
    ''' Builds the node frame from the chord between the start and end points. For bends, XVector
    ''' points from the bend centre towards the node unless that direction is steeper than YVector.
    ''' In both branches XVector ends horizontal and YVector is the vertical axis.
    ''' </summary>
    Private Sub SetPerpendicularSystem()

        Dim sp As New Vector3D(_startPoint.X, _startPoint.Y, _startPoint.Z)
        Dim ep As New Vector3D(_endPoint.X, _endPoint.Y, _endPoint.Z)

        Dim connectionVector As Vector3D = ep - sp
        Dim halfConnectionVector As Vector3D = 0.5 * connectionVector
        halfConnectionVector += sp

        ' Check whether our connection vector is parallel to 0|0|1
        Dim xY As Vector3D
        ' This is a horizontal vector perpendicular to the chord. A vertical chord has a zero
        ' cross product with Z, so the X axis is used instead. For a chord along +X it gives (0,
        ' -1, 0).
        Dim perpendicularXY As Vector3D = Vector3D.Cross(connectionVector, Vector3D.AxisZ)
        If perpendicularXY.IsZero Then
            perpendicularXY = Vector3D.AxisX
        End If
        perpendicularXY.Normalize()

        xY = Vector3D.Cross(perpendicularXY, connectionVector)
        xY.Normalize()

        If Not _isBendOrElastic Then
            ' The value is negated, so a chord along +X yields XVector (0, 1, 0) and YVector (0,
            ' 0, 1).
            _xVector = -1 * perpendicularXY
            _yVector = New Vector3D(0, 0, 1)
            Exit Sub
        End If

        Dim correctedVector As Vector3D
        Dim degreeInRadian As Single = CSng(Utility.DegToRad(_theta))
        ' Rotating perpendicularXY by theta about the chord, within the plane it spans with xY,
        ' gives the direction from the chord midpoint towards the bend centre.
        correctedVector = Math.Cos(degreeInRadian) * perpendicularXY + (-1 * Math.Sin(degreeInRadian)) * xY
        correctedVector.Normalize()

        ' This is the distance from the chord midpoint to the centre of a circle of the given
        ' radius through both ends, sqrt(R² − (L/2)²), using the element length L. R 5 and L 6
        ' give 4. A radius below half the length makes the root NaN.
        correctedVector = Math.Sqrt(_radius ^ 2 - (_length / 2) ^ 2) * correctedVector
        correctedVector += halfConnectionVector

        If _useEndPoint Then
            _xVector = correctedVector - ep
        Else
            _xVector = correctedVector - sp
        End If

        ' correctedVector minus the node point runs from the node to the centre, so negating it
        ' points outward from the centre through the node.
        _xVector = -1 * XVector
        _xVector.Normalize()

        _yVector = Vector3D.Cross(connectionVector, _xVector)
        _yVector.Normalize()

        ' If the radial direction is more vertical than the binormal, the horizontal
        ' straight-element direction is used instead.
        If Math.Abs(_xVector.Z) > Math.Abs(_yVector.Z) Then
            _xVector = -1 * perpendicularXY
        End If

        _xVector.Z = 0
        _xVector.Normalize()

        _yVector = New Vector3D(0, 0, 1)

    End Sub

End Class
