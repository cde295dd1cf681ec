' Defines markers drawn at a node. The abstract Marker keeps the node data and the list of
' entities to draw, and its constructor calls the overridden Define, so each instance is complete
' once created. IdentMarker draws a square outline block and inserts a reference to it, scaled by
' the pipe diameter and turned onto the node's frame. Selection is pushed to every listed entity,
' and labels sit at the node point.
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Entities
Imports devDept.Eyeshot.Labels
Imports devDept.Geometry

<Serializable()> Friend MustInherit Class Marker

    Protected ReadOnly _nodeInfo As NodeInfo
    Protected ReadOnly _entities As List(Of Entity)
    Protected _isSelected As Boolean
    Protected _block As Block
    Protected MustOverride Sub Define()
    Private _blockReference As BlockReference
    Private _indexOfDefaultMaterial As Integer

    Friend ReadOnly Property Entities() As List(Of Entity)
        Get
            Return _entities
        End Get
    End Property

    Friend ReadOnly Property NodeInfo() As NodeInfo
        Get
            Return _nodeInfo
        End Get
    End Property

    Friend ReadOnly Property Block() As Block
        Get
            Return _block
        End Get
    End Property


    Friend Sub New(ByRef nodeInfo As NodeInfo, Optional ByVal indexOfDefaultMaterial As Integer = -1)

        _nodeInfo = nodeInfo
        _entities = New List(Of Entity)
        _isSelected = False


        _indexOfDefaultMaterial = indexOfDefaultMaterial

        ' Define runs while the base constructor is still executing, before any derived
        ' constructor body, so overrides may rely only on _nodeInfo, _entities and constants.
        Define()

    End Sub

    Friend Overridable Property Selected As Boolean
        Get
            Return _isSelected
        End Get
        Set(ByVal value As Boolean)

            _isSelected = value

            If Not IsNothing(_entities) Then
                For Each entity As Entity In _entities
                    entity.Selected = _isSelected
                Next
            End If
        End Set
    End Property


    Public Function GetLabel(ByVal text As String) As Label
        Return New OutlinedText(Me._nodeInfo.Point.X, Me._nodeInfo.Point.Y, Me._nodeInfo.Point.Z, text, New System.Drawing.Font("Tahoma", 8.25!)) With {.Vertical = True}
    End Function


End Class

<Serializable()> Friend Class IdentMarker : Inherits Marker

    Private Const _widthFactor_ As Single = 1.5

    Friend Sub New(ByRef nodeInfo As NodeInfo)
        MyBase.New(nodeInfo)
    End Sub


    Protected Overrides Sub Define()

        Dim identMarkerBlock As Block
        Dim identMarkerReference As BlockReference
        Dim markerRotation As Transformation

        ' _block is an instance field and is still Nothing here, so each marker builds its own
        ' block named IdentMarker around a unit square centred on the origin.
        If IsNothing(_block) Then
            identMarkerBlock = New Block("IdentMarker") With {
                .Description = "IdentMarker"
                }

            Dim lp As New LinearPath(5)
            lp.Vertices(0) = New Point3D(0.5, 0.5, 0)
            lp.Vertices(1) = New Point3D(-0.5, 0.5, 0)
            lp.Vertices(2) = New Point3D(-0.5, -0.5, 0)
            lp.Vertices(3) = New Point3D(0.5, -0.5, 0)
            lp.Vertices(4) = New Point3D(0.5, 0.5, 0)
            lp.ColorMethod = colorMethodType.byLayer
            lp.LineWeightMethod = colorMethodType.byLayer
            lp.Color = Color.Black
            lp.LineWeight = 2

            identMarkerBlock.Entities.Add(lp)

            _block = identMarkerBlock
        End If

        ' The reference finds its block only by the name IdentMarker. Its X and Y scale of
        ' 2·Diameter makes the unit square 2·Diameter wide, so a diameter of 0.5 gives a 1-unit
        ' square.
        identMarkerReference = New BlockReference(Point3D.Origin, "IdentMarker", 2 * _nodeInfo.Diameter, 2 * _nodeInfo.Diameter, 1, 0)
        markerRotation = New Transformation()
        ' Mapping the XY plane onto the plane through the node point spanned by XVector and
        ' YVector moves the origin-based reference to the node and orients it in one step.
        markerRotation.Rotation(Plane.XY, New Plane(_nodeInfo.Point, _nodeInfo.XVector, _nodeInfo.YVector))
        identMarkerReference.TransformBy(markerRotation)
        _entities.Add(identMarkerReference)

    End Sub

    Protected Overridable Sub GetSpanningPoints(
            ByRef spanningPoints As Point3D())

        Dim v(3) As Vector3D
        Dim nodeVector As New Vector3D(_nodeInfo.Point.X, _nodeInfo.Point.Y, _nodeInfo.Point.Z)

        ' These are the corners of a square centred on the node, 1.5·Diameter out along each axis
        ' in both directions. With Diameter 2 the corners lie at ±3 along XVector and YVector. The
        ' caller must pass an array of at least four points.
        v(0) = -1.5F * _nodeInfo.Diameter * _nodeInfo.XVector + -1.5F * _nodeInfo.Diameter * _nodeInfo.YVector
        v(1) = -1.5F * _nodeInfo.Diameter * _nodeInfo.XVector + _widthFactor_ * _nodeInfo.Diameter * _nodeInfo.YVector
        v(2) = _widthFactor_ * _nodeInfo.Diameter * _nodeInfo.XVector + _widthFactor_ * _nodeInfo.Diameter * _nodeInfo.YVector
        v(3) = _widthFactor_ * _nodeInfo.Diameter * _nodeInfo.XVector + -1.5F * _nodeInfo.Diameter * _nodeInfo.YVector

        v(0) += nodeVector
        v(1) += nodeVector
        v(2) += nodeVector
        v(3) += nodeVector

        For i As Integer = 0 To v.GetUpperBound(0)
            spanningPoints(i) = New Point3D(v(i).X, v(i).Y, v(i).Z)
        Next i

    End Sub

End Class


<Serializable()> Friend MustInherit Class PageAtNode : Inherits Marker

    Friend Sub New(ByRef nodeInfo As NodeInfo, Optional ByVal indexOfDefaultMaterial As Integer = -1)
        MyBase.New(nodeInfo, indexOfDefaultMaterial)
    End Sub

End Class
