' Turns a pipe element's database rows into geometry for an Eyeshot model. ElementData reads the
' element and pipe-dimension rows once, classifies the element as weak/joint, bend-like or
' straight, and builds planes at its begin and end nodes, optionally moved by scaled displacement
' rows. ElementBase holds one ElementData plus the Mesh that a subclass creates in Define, which
' its constructor calls once the data is ready. For straight elements the node planes have their
' normal along the start-to-end chord. For bend-like elements the frame comes from a bend center
' found from Radius, the chord and Theta, which GetPlaneBegin, GetPlaneEnd, GetCenterOfBend and
' the transformation helpers each recompute with the same formulas.
Imports devDept.Geometry
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Entities


''' <summary>
''' The backing fields are set only in the constructor. Because this is a value type, each read of
''' ElementBase.ElementData yields a separate copy, so the public plane and radius-vector fields on
''' that copy do not write back.
''' </summary>
Friend Structure ElementData

#Region "member declarations"
    ' when adding element type here, also correct default constructor
    Private ReadOnly _length As Single
    Private ReadOnly _wallthickness As Single
    Private ReadOnly _elementnr As Integer
    Private ReadOnly _type As String
    Private ReadOnly _diameter As Single
    Private ReadOnly _radius As Single
    Private ReadOnly _theta As Single
    Private ReadOnly _isBendOrElastic As Boolean
    Private ReadOnly _isWeak As Boolean
    ''' <summary>
    ''' _startPoint and _endPoint are the node coordinates passed in, while _elementPoint comes from
    ''' the row's X, Y and Z columns and stays Nothing for WEAK and JOINT.
    ''' </summary>
    Private ReadOnly _startPoint As Point3D
    Private ReadOnly _endPoint As Point3D
    Private ReadOnly _elementPoint As Point3D
    Private ReadOnly _pipedimRow As DataRow
    Private ReadOnly _elementRow As DataRow
#End Region

#Region "public properties"
    Public ReadOnly Property Length As Single
        Get
            Return _length
        End Get
    End Property

    Public ReadOnly Property Number As Single
        Get
            Return _elementnr
        End Get
    End Property

    Public ReadOnly Property Diameter As Single
        Get
            Return _diameter
        End Get
    End Property

    Public ReadOnly Property Wallthickness As Single
        Get
            Return _wallthickness
        End Get
    End Property

    Public ReadOnly Property ElementType As String
        Get
            Return _type
        End Get
    End Property

    ''' <summary>
    ''' True for BEND, ELAS, SUPB and SUPE. Only these read Radius and Theta; all other types keep 0
    ''' for both.
    ''' </summary>
    Public ReadOnly Property IsBendElement As Boolean
        Get
            Return _isBendOrElastic
        End Get
    End Property

    ''' <summary>
    ''' True for WEAK and JOINT, whose Length, Diameter and Wallthickness stay 0.
    ''' </summary>
    Public ReadOnly Property IsWeak As Boolean
        Get
            Return _isWeak
        End Get
    End Property


    Public ReadOnly Property Radius As Single
        Get
            Return _radius
        End Get
    End Property

    ''' <summary>
    ''' Theta is in degrees. It turns the direction from the chord midpoint to the bend center
    ''' around the chord (see GetPlaneEnd).
    ''' </summary>
    Public ReadOnly Property Theta As Single
        Get
            Return _theta
        End Get
    End Property

    Public ReadOnly Property ElementPosition As Point3D
        Get
            Return _elementPoint
        End Get
    End Property
#End Region

#Region " internal properties "
    Friend ReadOnly Property StartPoint As Point3D
        Get
            Return _startPoint
        End Get
    End Property

    Friend ReadOnly Property EndPoint As Point3D
        Get
            Return _endPoint
        End Get
    End Property


    Friend ReadOnly Property ElementRow As DataRow
        Get
            Return _elementRow
        End Get
    End Property

    Friend ReadOnly Property PipedimRow As DataRow
        Get
            Return _pipedimRow
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Read by ElementBase.GetElementNodePlaneAccordingDisplacement as the Y axis of the node
    ''' planes.
    ''' </summary>
    Public _radiusVectorBegin As Vector3D
    Public _radiusVectorEnd As Vector3D

    ''' <summary>
    ''' Filled by the constructor only when a start displacement row and a positive factor are
    ''' passed; otherwise they keep their default value.
    ''' </summary>
    Public _displacedPlaneBegin As Plane
    Public _displacedPlaneEnd As Plane

#Region " Element Plane "
    ''' <summary>
    ''' Builds the plane at the end node with X axis K and Y axis J. For straight elements J = chord
    ''' × Z, so J is horizontal and perpendicular to the chord, and the plane normal K × J is the
    ''' chord direction. For bend-like elements J becomes the unit vector from the end node toward
    ''' the bend center, and K is then normal to the bend's plane. The plane normal is the arc
    ''' tangent at the end, still pointing from start toward end.
    ''' </summary>
    Private Function GetPlaneEnd() As Plane

        Dim VecPt1 As Vector3D
        Dim VecPt2 As Vector3D
        Dim VecAxis As Vector3D

        Dim VecJ As Vector3D
        Dim VecK As Vector3D

        ' ************************************************************
        '              vector from point 1 to point 2 x vector 2
        ' ************************************************************
        VecAxis = Vector3D.Subtract(_endPoint, _startPoint)

        ' ************************************************************
        '       J = Z-axis x VecJ / length VecJ
        ' ************************************************************
        VecJ = Vector3D.Cross(VecAxis, Vector3D.AxisZ)

        ' A chord parallel to Z (a vertical element) gives a zero cross product, so (1,1,0),
        ' normalized to about (0.707,0.707,0), is used to keep J a usable horizontal direction.
        If VecJ.IsZero Then
            VecJ = New Vector3D(1, 1, 0)
        End If
        VecJ.Normalize()

        If Me.IsBendElement Then

            VecPt1 = New Vector3D(CDbl(_startPoint.X), CDbl(_startPoint.Y), CDbl(_startPoint.Z))
            VecPt2 = New Vector3D(CDbl(_endPoint.X), CDbl(_endPoint.Y), CDbl(_endPoint.Z))

            ' ************************************************************
            '  K = VecK = (J x VecAxis) / length (J x VecAxis)      
            ' ************************************************************
            VecK = Vector3D.Cross(VecJ, VecAxis)

            VecK.Normalize()

            ' ************************************************************
            '      K1 = U0 = sp+1/2 * (VecAxis)                 
            ' ************************************************************
            Dim PCBegin As Vector3D = 0.5 * VecAxis
            ' sp1 is half the chord length and PCBegin becomes the chord midpoint. For start
            ' (0,0,0) and end (6,0,0), sp1 = 3 and PCBegin = (3,0,0).
            Dim sp1 As Single = CSng(PCBegin.Length)
            PCBegin += VecPt1

            ' ************************************************************
            '        I = J = Z-axis x VecAxis / length VecJ
            ' ************************************************************
            VecJ = Vector3D.Cross(VecAxis, Vector3D.AxisZ)
            ' J and K are rebuilt with the same formulas as before the branch, so they get the
            ' same values.
            If VecJ.IsZero Then
                VecJ = New Vector3D(1, 1, 0)
            End If
            VecJ.Normalize()

            ' ************************************************************
            '         K = (J x VecAxis) / length (J x VecAxis)       
            ' ************************************************************
            VecK = Vector3D.Cross(VecJ, VecAxis)

            VecK.Normalize()

            ' ************************************************************
            '       J1 = U0 + sp * cos(Theta) J + sp * sin(Theta) K
            ' ************************************************************
            Dim CBend As Vector3D
            ' Theta turns the center direction around the chord, starting at J and moving toward
            ' -K. For a chord along +X, J = (0,-1,0) and K = (0,0,1): Theta 0 puts the center
            ' toward -Y, and Theta 90 puts it below the chord along -Z.
            Dim RadiansFromDegrees = CSng(Utility.DegToRad(Me.Theta))
            CBend = Math.Cos(RadiansFromDegrees) * VecJ + (-1 * Math.Sin(RadiansFromDegrees) * VecK)
            CBend.Normalize()
            ' By Pythagoras, the distance from the chord midpoint to the center is sqrt(R² -
            ' (chord/2)²). With Radius 5 and sp1 3 that is 4, giving center (3,-4,0) for the
            ' example chord at Theta 0, which lies 5 from both nodes. Radius must be at least sp1,
            ' otherwise Math.Sqrt returns NaN and every axis of the plane becomes NaN.
            CBend = Math.Sqrt(_radius ^ 2 - sp1 ^ 2) * CBend + PCBegin

            ' The Y axis becomes the unit vector from the end node toward the bend center, that
            ' is, the radial direction at this node.
            VecJ = CBend - VecPt2
            VecJ.Normalize()
        End If

        ' ************************************************************
        '        VecK = (J x VecAxis) / length (J x VecAxis)       
        ' ************************************************************
        VecK = Vector3D.Cross(VecJ, VecAxis)

        VecK.Normalize()

        ' The normal of Plane(origin, X, Y) is X × Y, so the plane faces along the element at this
        ' node.
        Return New Plane(CType(_endPoint.Clone, Point3D), VecK, VecJ)

    End Function

    ''' <summary>
    ''' Same construction as GetPlaneEnd, but anchored at the start point, with J pointing from the
    ''' start node toward the bend center. Keep both methods in step so that the begin and end
    ''' frames match.
    ''' </summary>
    Private Function GetPlaneBegin() As Plane

        Dim VecPt1 As Vector3D
        Dim VecPt2 As Vector3D
        Dim VecAxis As Vector3D

        Dim VecJ As Vector3D
        Dim VecK As Vector3D

        ' ************************************************************
        '              vector from point 1 to point 2 x vector 2
        ' ************************************************************
        VecAxis = Vector3D.Subtract(_endPoint, _startPoint)


        ' ************************************************************
        '       J = Z-axis x VecJ / length VecJ
        ' ************************************************************
        VecJ = Vector3D.Cross(VecAxis, Vector3D.AxisZ)

        If VecJ.IsZero Then
            VecJ = New Vector3D(1, 1, 0)
        End If
        VecJ.Normalize()


        If Me.IsBendElement Then

            VecPt1 = New Vector3D(CDbl(_startPoint.X), CDbl(_startPoint.Y), CDbl(_startPoint.Z))
            VecPt2 = New Vector3D(CDbl(_endPoint.X), CDbl(_endPoint.Y), CDbl(_endPoint.Z))

            ' ************************************************************
            '  K = VecK = (J x VecAxis) / length (J x VecAxis)      
            ' ************************************************************
            VecK = Vector3D.Cross(VecJ, VecAxis)

            VecK.Normalize()

            ' ************************************************************
            '      K1 = U0 = sp+1/2 * (VecAxis)                 
            ' ************************************************************
            Dim PCBegin As Vector3D = 0.5 * VecAxis
            Dim sp1 As Single = CSng(PCBegin.Length)
            PCBegin += VecPt1

            ' ************************************************************
            '        I = J = Z-axis x VecAxis / length VecJ
            ' ************************************************************
            VecJ = Vector3D.Cross(VecAxis, Vector3D.AxisZ)
            If VecJ.IsZero Then
                VecJ = New Vector3D(1, 1, 0)
            End If
            VecJ.Normalize()

            ' ************************************************************
            '         K = (J x VecAxis) / length (J x VecAxis)       
            ' ************************************************************
            VecK = Vector3D.Cross(VecJ, VecAxis)
            VecK.Normalize()

            ' ************************************************************
            '       J1 = U0 + sp * cos(Theta) J + sp * sin(Theta) K
            ' ************************************************************
            Dim CBend As Vector3D
            Dim RadiansFromDegrees = CSng(Utility.DegToRad(Me.Theta))
            CBend = Math.Cos(RadiansFromDegrees) * VecJ + (-1 * Math.Sin(RadiansFromDegrees) * VecK)
            CBend.Normalize()
            CBend = Math.Sqrt(_radius ^ 2 - sp1 ^ 2) * CBend + PCBegin

            ' The only difference from GetPlaneEnd is that the radial direction is measured from
            ' the start node.
            VecJ = CBend - VecPt1
            VecJ.Normalize()
        End If

        ' ************************************************************
        '        VecK = (J x VecAxis) / length (J x VecAxis)       
        ' ************************************************************
        VecK = Vector3D.Cross(VecJ, VecAxis)

        VecK.Normalize()

        Return New Plane(CType(_startPoint.Clone, Point3D), VecK, VecJ)

    End Function

#End Region

#Region "constructor"

    ''' <summary>
    ''' Reads ELEM and TYPE, then, depending on TYPE, the dimensions or the bend values. If either
    ''' row is Nothing, every field keeps its default, and IsBendElement and IsWeak are False. The
    ''' ByRef arguments are only read here.
    ''' </summary>
    Public Sub New(ByRef elementRow As DataRow, ByRef pipedimRow As DataRow,
                   startPoint As Point3D, endPoint As Point3D,
                   Optional ByRef startDisplacementRow As DataRow = Nothing,
                   Optional ByRef endDisplacementRow As DataRow = Nothing,
                   Optional ByRef displacementFactor As Double = 0)
        ' default false
        If Not IsNothing(elementRow) AndAlso
           Not IsNothing(pipedimRow) Then
            _elementnr = CInt(elementRow("ELEM"))
            ' TYPE is trimmed before the comparisons below, so padded values such as "BEND  "
            ' still match.
            _type = Trim(CType(elementRow("TYPE"), String))
            _startPoint = startPoint
            _endPoint = endPoint
            _isBendOrElastic = False
            _isWeak = False
            _elementRow = elementRow
            _pipedimRow = pipedimRow

            ' WEAK and JOINT have no length, pipe dimensions or position. Those fields stay 0 or
            ' Nothing and the element is flagged weak.
            If Not (_type = "WEAK" Or _type = "JOINT") Then
                _length = CSng(elementRow("LENGTH"))
                _diameter = CSng(pipedimRow("DOUT"))
                _wallthickness = CSng(pipedimRow("T-NOM"))
                _elementPoint = New Point3D(CDbl(elementRow("X")), CDbl(elementRow("Y")), CDbl(elementRow("Z")))
            Else
                _isWeak = True
            End If

            ' Bend-like types also read RADIUS and THETA. Because the type strings differ, an
            ' element is never both weak and bend-like.
            If _type = "BEND" OrElse _type = "ELAS" OrElse _type = "SUPB" OrElse _type = "SUPE" Then
                _isBendOrElastic = True
                _radius = CSng(elementRow("RADIUS"))
                _theta = CSng(elementRow("THETA"))
            End If
            ' Displaced planes are built only when a start displacement row is given and the
            ' factor is positive. In that case endDisplacementRow must also be supplied, because
            ' its columns are read below. Both base planes are computed before any transform is
            ' applied.
            If Not IsNothing(startDisplacementRow) AndAlso displacementFactor > 0 Then

                Dim planeBegin As Plane = GetPlaneBegin()
                Dim planeEnd As Plane = GetPlaneEnd()

                If Number = 90 Then
                    _length = _length
                End If

                ' ************************************************************
                '   begin plane
                ' ************************************************************
                Dim tmat As Transformation = New Transformation()
                ' Each scaled PHI value, in degrees, rotates the plane about a global axis through
                ' its own origin, applied in X, Y, Z order; factor 10 with PHI-X 0.5 turns it 5
                ' degrees about X. Rotating before translating makes the plane pivot about the
                ' undisplaced node.
                tmat.Identity()

                ' rotate around X
                tmat.Rotation(Utility.DegToRad(displacementFactor * CDbl(startDisplacementRow("PHI-X"))), Vector3D.AxisX, planeBegin.Origin)
                planeBegin.TransformBy(tmat)
                ' rotate around Y
                tmat.Rotation(Utility.DegToRad(displacementFactor * CDbl(startDisplacementRow("PHI-Y"))), Vector3D.AxisY, planeBegin.Origin)
                planeBegin.TransformBy(tmat)
                ' rotate around Z
                tmat.Rotation(Utility.DegToRad(displacementFactor * CDbl(startDisplacementRow("PHI-Z"))), Vector3D.AxisZ, planeBegin.Origin)
                planeBegin.TransformBy(tmat)
                ' translate
                tmat.Translation(CDbl(displacementFactor * CDbl(startDisplacementRow("U-X"))), displacementFactor * CDbl(startDisplacementRow("U-Y")), displacementFactor * CDbl(startDisplacementRow("U-Z")))
                ' Translates by the factor times U-X, U-Y and U-Z. With factor 10 and U-Z -0.002,
                ' the node moves 0.02 down.
                planeBegin.TransformBy(tmat)

                _displacedPlaneBegin = planeBegin

                ' ************************************************************
                '   End plane
                ' ************************************************************
                tmat.Identity()
                ' rotate around X
                tmat.Rotation(Utility.DegToRad(displacementFactor * CDbl(endDisplacementRow("PHI-X"))), Vector3D.AxisX, planeEnd.Origin)
                ' The end plane gets the same sequence, using endDisplacementRow and pivoting
                ' about the end node.
                planeEnd.TransformBy(tmat)
                ' rotate around Y
                tmat.Rotation(Utility.DegToRad(displacementFactor * CDbl(endDisplacementRow("PHI-Y"))), Vector3D.AxisY, planeEnd.Origin)
                planeEnd.TransformBy(tmat)
                ' rotate around Z
                tmat.Rotation(Utility.DegToRad(displacementFactor * CDbl(endDisplacementRow("PHI-Z"))), Vector3D.AxisZ, planeEnd.Origin)
                planeEnd.TransformBy(tmat)
                ' translate
                tmat.Translation(CDbl(displacementFactor * CDbl(endDisplacementRow("U-X"))), displacementFactor * CDbl(endDisplacementRow("U-Y")), displacementFactor * CDbl(endDisplacementRow("U-Z")))
                planeEnd.TransformBy(tmat)

                _displacedPlaneEnd = planeEnd
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns a freshly built plane for Begin or End. Unlike the constructor, it also turns
    ''' bend-like planes by Theta, and it applies displacement for any non-zero factor, so a
    ''' negative factor moves the plane the opposite way. With factor 0, displacementRow is not read
    ''' and may be Nothing.
    ''' </summary>
    Public Function GetDisplacedPlane(node As ElementNode, displacementRow As DataRow, displacementFactor As Double) As Plane

        Dim nodePlane As Plane

        If node = ElementNode.Begin Then
            nodePlane = Me.GetPlaneBegin
        Else
            nodePlane = Me.GetPlaneEnd
        End If
        ' For bend-like elements, an extra Theta spin about the plane's own normal at the node;
        ' GetElementNodePlaneAccordingSingleBend applies the same spin.
        If _isBendOrElastic Then
            nodePlane.Rotate(Utility.DegToRad(_theta), nodePlane.AxisZ, nodePlane.Origin)
        End If

        If displacementFactor <> 0 Then
            Dim tmat As Transformation = New Transformation()
            tmat.Identity()

            ' rotate around X
            tmat.Rotation(Utility.DegToRad(displacementFactor * CDbl(displacementRow("PHI-X"))), Vector3D.AxisX, nodePlane.Origin)
            nodePlane.TransformBy(tmat)
            ' rotate around Y
            tmat.Rotation(Utility.DegToRad(displacementFactor * CDbl(displacementRow("PHI-Y"))), Vector3D.AxisY, nodePlane.Origin)
            nodePlane.TransformBy(tmat)
            ' rotate around Z
            tmat.Rotation(Utility.DegToRad(displacementFactor * CDbl(displacementRow("PHI-Z"))), Vector3D.AxisZ, nodePlane.Origin)
            nodePlane.TransformBy(tmat)
            ' translate
            tmat.Translation(CDbl(displacementFactor * CDbl(displacementRow("U-X"))), displacementFactor * CDbl(displacementRow("U-Y")), displacementFactor * CDbl(displacementRow("U-Z")))
            nodePlane.TransformBy(tmat)

        End If


        Return nodePlane

    End Function


#End Region

End Structure

''' <summary>
''' Base class for drawable elements. It pairs the ElementData built from the rows with the Mesh
''' that Define creates, and gives subclasses the geometry helpers that place that mesh along the
''' element.
''' </summary>
Friend MustInherit Class ElementBase

#Region " private members "
    ''' <summary>
    ''' Holds a private copy of the structure; the ElementData property returns another copy on each
    ''' read.
    ''' </summary>
    Private _elementData As ElementData
    ''' <summary>
    ''' Assigned by subclasses. While it is Nothing, Color returns Transparent, Selected returns
    ''' False, and their setters do nothing.
    ''' </summary>
    Protected _elementEntity As Entities.Mesh
#End Region

#Region " internal properties "
    Friend ReadOnly Property ElementData As ElementData
        Get
            Return _elementData
        End Get
    End Property

    Friend ReadOnly Property ElementEntity As Entities.Entity
        Get
            Return _elementEntity
        End Get
    End Property

    Friend Property ElementIsVerticalForSoilCalculation As Boolean = False

#End Region

#Region "internal properties"
    ''' <summary>
    ''' Setting a color writes it to the entity and to each triangle's R, G and B values, without
    ''' copying alpha. It then sets RegenMode to CompileOnly so the mesh is recompiled with the new
    ''' colors.
    ''' </summary>
    Friend Property Color As Drawing.Color
        Get
            If Not IsNothing(ElementEntity) Then
                Return ElementEntity.Color
            End If
            Return Drawing.Color.Transparent
        End Get

        Set(value As Drawing.Color)
            If Not IsNothing(ElementEntity) Then
                ElementEntity.Color = value
                With _elementEntity
                    ' Every triangle must be a ColorTriangle; the cast in the loop raises
                    ' InvalidCastException otherwise.
                    For Each _triangle As ColorTriangle In .Triangles
                        _triangle.R = value.R
                        _triangle.G = value.G
                        _triangle.B = value.B
                    Next
                    .RegenMode = regenType.CompileOnly
                End With
            End If
        End Set
    End Property

    Private _state As ElementState = ElementState.Undefined

    Friend Property State As ElementState
        Get
            If Not IsNothing(ElementEntity) Then
                Return _state
            End If
        End Get
        Set(value As ElementState)

            ' Undefined shows DimGray and Defined shows LimeGreen; any other value leaves the
            ' color unchanged. The value is stored even when there is no mesh.
            Select Case value
                Case ElementState.Undefined
                    Color = Drawing.Color.DimGray

                Case ElementState.Defined
                    Color = Drawing.Color.LimeGreen


            End Select

            _state = value

        End Set
    End Property

    Friend Property Selected As Boolean
        Get
            If Not IsNothing(ElementEntity) Then
                Return ElementEntity.Selected
            End If
            Return False
        End Get

        Set(value As Boolean)
            If Not IsNothing(ElementEntity) Then
                ElementEntity.Selected = value
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Set in the constructor before Define is called, so Define can read it.
    ''' </summary>
    Protected PointsPerCircle As Integer
    ''' <summary>
    ''' Called from the base constructor, before a derived class's own field initializers and
    ''' constructor body run. It can rely only on ElementData and PointsPerCircle.
    ''' </summary>
    Protected MustOverride Sub Define()

#Region "constructor"

    Sub New(ByRef elementRow As DataRow, ByRef pipedimRow As DataRow,
            startPoint As Point3D, endPoint As Point3D,
            pointsPerCircle As Integer,
            Optional ByRef startDisplacementRow As DataRow = Nothing,
            Optional ByRef endDisplacementRow As DataRow = Nothing, Optional displacementFactor As Double = 0)

        ' The data must exist before Define reads it through the helpers below. The displacement
        ' arguments are passed on so that ElementData fills its displaced planes.
        _elementData = New ElementData(elementRow, pipedimRow, startPoint, endPoint, startDisplacementRow, endDisplacementRow, displacementFactor)

        Me.PointsPerCircle = pointsPerCircle

        Define()

    End Sub

#End Region

#Region "private methods"

    ''' <summary>
    ''' Chord vector from the start node to the end node, not normalized. Its length is the straight
    ''' distance between the nodes, not the arc length of a bend.
    ''' </summary>
    Protected Function GetElementAxisVector() As Vector3D
        With _elementData
            Return Vector3D.Add(.EndPoint, -1 * .StartPoint)
        End With
    End Function

    ''' <summary>
    ''' Uses the same center construction as ElementData.GetPlaneBegin: the chord midpoint plus
    ''' sqrt(Radius² - (chord/2)²) along J turned toward -K by Theta. For start (0,0,0), end
    ''' (6,0,0), Radius 5 and Theta 0, the result is (3,-4,0). axisVector is expected to be the
    ''' chord returned by GetElementAxisVector.
    ''' </summary>
    Protected Function GetCenterOfBend(ByRef axisVector As Vector3D) As Point3D

        With _elementData

            Dim CBend As Vector3D

            ' ************************************************************
            '   Sets starting point Ps
            ' ************************************************************

            Dim PlStartPoint As New Vector3D(CDbl(.StartPoint.X), CDbl(.StartPoint.Y), CDbl(.StartPoint.Z))

            Dim VecTemp As Vector3D
            Dim VecJ As Vector3D
            Dim VecK As Vector3D


            ' ************************************************************
            '   Calculates vector J and K
            ' ************************************************************
            '   Calculates VecJ
            VecJ = Vector3D.Cross(axisVector, Vector3D.AxisZ)

            If VecJ.IsZero = True Then
                VecJ = New Vector3D(1, 1, 0)
            End If

            VecJ.Normalize()

            '   Calculates Veck
            VecK = Vector3D.Cross(VecJ, axisVector)

            VecK.Normalize()

            ' ************************************************************
            '   Calculates Cbegin and radius of the bend
            ' ************************************************************
            '   Calculates Cbegin
            VecTemp = 0.5 * axisVector


            Dim radtwee As Single = CSng(VecTemp.Length)


            VecTemp += PlStartPoint


            VecJ = Vector3D.Cross(axisVector, Vector3D.AxisZ)

            VecJ.Normalize()

            VecK = Vector3D.Cross(VecJ, axisVector)

            VecK.Normalize()


            Dim RadiansFromDegrees = CSng(Utility.DegToRad(.Theta))
            CBend = Math.Cos(RadiansFromDegrees) * VecJ + (-1 * Math.Sin(RadiansFromDegrees) * VecK)
            CBend.Normalize()

            ' ************************************************************
            '   J1 = radure * J
            ' ************************************************************
            CBend = Math.Sqrt(.Radius ^ 2 - radtwee ^ 2) * CBend

            ' ************************************************************
            '   C = VecTemp + J1
            ' ************************************************************
            CBend += VecTemp

            Return New Point3D(CBend.X, CBend.Y, CBend.Z)

        End With

    End Function


#End Region

    ''' <summary>
    ''' Builds the node plane at the start or end point. The stored radius vector is the Y axis,
    ''' used as given without normalizing, and X is the unit vector radius × chord, the same order
    ''' as K = J × axis in the other plane builders.
    ''' </summary>
    Public Function GetElementNodePlaneAccordingDisplacement(node As ElementNode) As Plane
        Dim elementAxisVector = GetElementAxisVector()
        Dim radiusVector As Vector3D
        If node = ElementNode.Begin Then
            radiusVector = ElementData._radiusVectorBegin
        Else
            radiusVector = ElementData._radiusVectorEnd
        End If
        Dim kVector = Vector3D.Cross(radiusVector, elementAxisVector)
        kVector.Normalize
        If node = ElementNode.Begin Then
            Return New Plane(ElementData.StartPoint, kVector, radiusVector)
        End If
        Return New Plane(ElementData.EndPoint, kVector, radiusVector)
    End Function

    ''' <summary>
    ''' Recomputes the node plane the same way as ElementData.GetPlaneBegin and GetPlaneEnd, adding
    ''' the Theta spin for bend-like elements. The result therefore matches GetDisplacedPlane with
    ''' factor 0, and both must be changed together.
    ''' </summary>
    Public Function GetElementNodePlaneAccordingSingleBend(node As ElementNode) As Plane
        Dim elementAxisVector = GetElementAxisVector()

        Dim jVector = Vector3D.Cross(elementAxisVector, Vector3D.AxisZ)

        If jVector.IsZero Then
            jVector = New Vector3D(1, 1, 0)
        End If
        jVector.Normalize()

        Dim kVector As Vector3D

        With _elementData
            Dim vectorStartPoint, vectorEndPoint As Vector3D
            If _elementData.IsBendElement Then
                vectorStartPoint = New Vector3D(CDbl(.StartPoint.X), CDbl(.StartPoint.Y), CDbl(.StartPoint.Z))
                vectorEndPoint = New Vector3D(CDbl(.EndPoint.X), CDbl(.EndPoint.Y), CDbl(.EndPoint.Z))

                kVector = Vector3D.Cross(jVector, elementAxisVector)

                kVector.Normalize()

                Dim centerBegin As Vector3D = 0.5 * elementAxisVector
                Dim centerBend As Vector3D
                Dim radiusAxis As Single = CSng(centerBegin.Length)
                centerBegin = centerBegin + vectorStartPoint

                Dim radiansFromDegrees = CSng(Utility.DegToRad(_elementData.Theta))
                centerBend = Math.Cos(radiansFromDegrees) * jVector + (-1 * Math.Sin(radiansFromDegrees) * kVector)
                centerBend.Normalize()
                centerBend = Math.Sqrt(_elementData.Radius ^ 2 - radiusAxis ^ 2) * centerBend
                centerBend += centerBegin

                ' The radial Y axis runs from the requested node toward the bend center.
                If node = ElementNode.Begin Then
                    jVector = centerBend - vectorStartPoint
                Else
                    jVector = centerBend - vectorEndPoint
                End If
                jVector.Normalize()
            End If

            kVector = Vector3D.Cross(jVector, elementAxisVector)

            kVector.Normalize()


            If node = ElementNode.Begin Then
                Dim cQPlaneBegin As Plane = New Plane(.StartPoint, kVector, jVector)
                If _elementData.IsBendElement Then
                    cQPlaneBegin.Rotate(Utility.DegToRad(_elementData.Theta), cQPlaneBegin.AxisZ, cQPlaneBegin.Origin)
                End If
                Return cQPlaneBegin
            Else
                Dim cQPlaneEnd As Plane = New Plane(.EndPoint, kVector, jVector)
                If _elementData.IsBendElement Then
                    cQPlaneEnd.Rotate(Utility.DegToRad(_elementData.Theta), cQPlaneEnd.AxisZ, cQPlaneEnd.Origin)
                End If
                Return cQPlaneEnd
            End If

        End With

    End Function

    ''' <summary>
    ''' Maps world XY onto the plane at StartPoint with X = K and Y = J. Because J is perpendicular
    ''' to the chord, the mapped Z axis is the chord direction, so a mesh modeled along world Z from
    ''' the origin ends up lying along the element.
    ''' </summary>
    Protected Function GetStraightElementTransformation(ByRef axisVector As Vector3D) As Transformation

        Dim VecJ As Vector3D
        Dim VecK As Vector3D

        Dim T2 As New Transformation()


        ' ************************************************************
        '   J = Z-axis x vector_1_2 / length (Z-axis x vector_1_2)
        ' ************************************************************
        VecJ = Vector3D.Cross(axisVector, Vector3D.AxisZ)

        ' For a vertical chord, the same (1,1,0) fallback as in the plane builders fixes how the
        ' section is oriented around a vertical element.
        If VecJ.IsZero Then
            VecJ = New Vector3D(1, 1, 0)
        End If

        VecJ.Normalize()

        ' ************************************************************
        '   K = vector_1_2 x J / length (vector_1_2 x J)
        ' ************************************************************
        VecK = Vector3D.Cross(VecJ, axisVector)

        VecK.Normalize()

        ' ************************************************************
        '   Define transformation
        '   New X as K-vector
        '   New Y as J-vector like YAxis
        '   New Z as the axis
        ' ************************************************************
        T2.Rotation(Plane.XY, New Plane(_elementData.StartPoint, VecK, VecJ))

        Return T2

    End Function

    ''' <summary>
    ''' Computes the bend center as GetCenterOfBend does, then maps world XY onto a plane at
    ''' StartPoint. Its X axis points from the start node to the center and its Y axis is chord ×
    ''' radial, so the mapped Z axis is the arc tangent at the start, pointing toward the end. For
    ''' the chord (6,0,0) with Radius 5 and Theta 0: X = (0.6,-0.8,0), Y = (0,0,-1), Z =
    ''' (0.8,0.6,0). The node planes differ: their X and Y are K and the radial direction.
    ''' </summary>
    Protected Function GetBendElementTransformation(ByRef axisVector As Vector3D) As Transformation

        Dim PlStartPoint As New Vector3D(CDbl(_elementData.StartPoint.X), CDbl(_elementData.StartPoint.Y), CDbl(_elementData.StartPoint.Z))

        Dim VecTemp As Vector3D
        Dim VecJ As Vector3D
        Dim VecK As Vector3D

        Dim Cbend As Vector3D
        Dim VecRadBend As Vector3D

        ' ************************************************************
        '   Calculates vector J and K
        ' ************************************************************
        '   Calculates VecJ
        VecJ = Vector3D.Cross(axisVector, Vector3D.AxisZ)

        If VecJ.IsZero = True Then
            VecJ = New Vector3D(1, 1, 0)
        End If

        VecJ.Normalize()

        '   Calculates Veck
        VecK = Vector3D.Cross(VecJ, axisVector)

        VecK.Normalize()

        ' ************************************************************
        '   Calculates Cbegin and radius of the bend
        ' ************************************************************
        '   Calculates Cbegin
        VecTemp = 0.5 * axisVector

        Dim radtwee As Single = CSng(VecTemp.Length)

        VecTemp += PlStartPoint

        VecJ = Vector3D.Cross(axisVector, Vector3D.AxisZ)

        If VecJ.IsZero Then
            VecJ = New Vector3D(1, 1, 0)
        End If

        VecJ.Normalize()

        VecK = Vector3D.Cross(VecJ, axisVector)

        VecK.Normalize()

        ' ************************************************************
        '   Calculates vector from center (of the sphere) to centre bend
        '   vector J2 = cos(theta) * vector J + -1 * sin(theta) * vector K
        '   Set in the direction 1 -> 2
        ' ************************************************************
        Dim RadiansFromDegrees = CSng(Utility.DegToRad(_elementData.Theta))
        Cbend = Math.Cos(RadiansFromDegrees) * VecJ + (-1 * Math.Sin(RadiansFromDegrees) * VecK)
        Cbend.Normalize()


        ' ************************************************************
        '   J1 = radure * J
        ' ************************************************************
        Cbend = Math.Sqrt(_elementData.Radius ^ 2 - radtwee ^ 2) * Cbend

        ' ************************************************************
        '   C = VecTemp + J1
        ' ************************************************************
        Cbend += VecTemp


        ' Unit vector from the start node to the bend center.
        VecRadBend = Cbend - PlStartPoint

        VecRadBend.Normalize()

        ' axis × radial, so Y is normal to the bend's plane.
        VecK = Vector3D.Cross(axisVector, VecRadBend)

        VecK.Normalize()

        Dim Transform2 As New Transformation()
        Transform2.Identity()
        Transform2.Rotation(Plane.XY, New Plane(_elementData.StartPoint, VecRadBend, VecK))

        Return Transform2

    End Function

End Class
