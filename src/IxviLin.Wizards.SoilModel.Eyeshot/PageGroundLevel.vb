' Builds the Eyeshot block that shows the ground and water levels at one soil node, and the text
' labels for both levels. The block holds a rectangle of bounding lines from the absolute bottom
' up to ground level, horizontal ground and water lines, and transparent profile meshes. Define
' drives the work: GetSpanningPoints fills a four-point array, and GetBoundingLines and
' GetTransparentProfiles then read that same array, so it must be filled first. Every point is in
' absolute coordinates: the node point plus offsets along the node's XVector and YVector, with
' heights taken as level minus node Z.
Imports devDept.Eyeshot.Entities
Imports devDept.Graphics
Imports devDept.Eyeshot.Labels
Imports devDept.Geometry
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Core

<Serializable>
Friend Class PageGroundLevel : Inherits PageAtNode
    Protected Const WidthFactor_ As Single = 1.5  'This factor * d will be added left and rigth of a spanning point of a profile
    Private Const BottomFactor As Single = 1.5
    Friend Sub New(nodeInfo As NodeInfo, Optional indexOfDefaultMaterial As Integer = -1)
        MyBase.New(nodeInfo, indexOfDefaultMaterial)
    End Sub

    Protected Overrides Sub Define()
        Dim spanningPoints(3) As Point3D
        ' The name is built only from the node number, so two pages for the same node produce the
        ' same block name.
        Dim BlockName As String = "PageGroundLevelAtNode" & _nodeInfo.NodeNumber
        ' The block's base point is the node point and the reference below is inserted at that
        ' same point with scale 1 and rotation 0. The net transform is identity, so the absolute
        ' coordinates inside the block display unchanged.
        Dim BlockGroundLevel As New devDept.Eyeshot.Block(BlockName, _nodeInfo.Point)
        BlockGroundLevel.Description = BlockName
        ' Must run before GetBoundingLines and GetTransparentProfiles, which index
        ' spanningPoints(0) to spanningPoints(3).
        GetSpanningPoints(spanningPoints)
        BlockGroundLevel.Entities.AddRange(GetBoundingLines(spanningPoints))
        Dim groundLine As Entity = GetGroundLine()
        ' GetGroundLine returns Nothing when ground level lies below the absolute bottom, so the
        ' line is then skipped.
        If Not IsNothing(groundLine) Then BlockGroundLevel.Entities.Add(groundLine)
        If (_nodeInfo.HasWaterLevel) Then
            Dim waterLine As Entity = GetWaterLine()
            If Not IsNothing(waterLine) Then BlockGroundLevel.Entities.Add(waterLine)
        End If
        BlockGroundLevel.Entities.AddRange(GetTransparentProfiles(spanningPoints))
        Dim BlockRef As New devDept.Eyeshot.Entities.BlockReference(_nodeInfo.Point, BlockName, 1, 1, 1, 0)
        ' Stores this page on the reference, so code that holds the picked reference can reach the
        ' page.
        BlockRef.EntityData = Me
        _entities.Add(BlockRef)
        _block = BlockGroundLevel
    End Sub
    ''' <summary>
    ''' Returns a brown horizontal line at ground height, reaching 3 diameters either side of the
    ''' node axis. Example: diameter 0.5 gives ends at -1.5 and +1.5 along XVector, past the
    ''' bounding box edges at ±0.75.
    ''' </summary>
    Protected Function GetGroundLine() As Entity
        Dim L, L0 As Single
        Dim LineSpanningPoints(1) As Vector3D
        Dim NodeVector As Vector3D
        L = _nodeInfo.GroundLevel - _nodeInfo.Point.Z
        L0 = NodeInfo.AbsoluteBottomZ - _nodeInfo.Point.Z
        ' Equal levels pass, and the line is then drawn on the bottom edge of the box.
        If L < L0 Then Return Nothing
        NodeVector = New Vector3D(_nodeInfo.Point.X, _nodeInfo.Point.Y, _nodeInfo.Point.Z)
        LineSpanningPoints(0) = (-3 * _nodeInfo.Diameter) * _nodeInfo.XVector + L * _nodeInfo.YVector
        LineSpanningPoints(1) = (3 * _nodeInfo.Diameter) * _nodeInfo.XVector + L * _nodeInfo.YVector
        LineSpanningPoints(0) += NodeVector
        LineSpanningPoints(1) += NodeVector
        Dim GroundLine As New devDept.Eyeshot.Entities.Line(LineSpanningPoints(0).X, LineSpanningPoints(0).Y, LineSpanningPoints(0).Z, LineSpanningPoints(1).X, LineSpanningPoints(1).Y, LineSpanningPoints(1).Z)
        ' byEntity makes the entity's own color and line weight apply instead of inherited ones.
        GroundLine.ColorMethod = colorMethodType.byEntity
        GroundLine.Color = Color.Brown
        GroundLine.LineWeightMethod = colorMethodType.byEntity
        GroundLine.LineWeight = 2F
        Return GroundLine
    End Function

    Protected Function GetWaterLine() As Entity
        ' Repeats the check made in Define, so a direct caller also gets Nothing without a water
        ' level.
        If Not _nodeInfo.HasWaterLevel Then Return Nothing
        Dim L As Single = _nodeInfo.WaterLevel - _nodeInfo.Point.Z
        Dim L0 As Single = NodeInfo.AbsoluteBottomZ - _nodeInfo.Point.Z
        If L < L0 Then Return Nothing
        Dim LineSpanningPoints(1) As Vector3D
        Dim NodeVector As Vector3D
        NodeVector = New Vector3D(_nodeInfo.Point.X, _nodeInfo.Point.Y, _nodeInfo.Point.Z)
        LineSpanningPoints(0) = (-3 * _nodeInfo.Diameter) * _nodeInfo.XVector + L * _nodeInfo.YVector
        LineSpanningPoints(1) = (3 * _nodeInfo.Diameter) * _nodeInfo.XVector + L * _nodeInfo.YVector
        LineSpanningPoints(0) += NodeVector
        LineSpanningPoints(1) += NodeVector
        Dim WaterLine As New devDept.Eyeshot.Entities.Line(LineSpanningPoints(0).X, LineSpanningPoints(0).Y, LineSpanningPoints(0).Z, LineSpanningPoints(1).X, LineSpanningPoints(1).Y, LineSpanningPoints(1).Z)
        WaterLine.ColorMethod = colorMethodType.byEntity
        WaterLine.Color = Color.Blue
        WaterLine.LineWeightMethod = colorMethodType.byEntity
        WaterLine.LineWeight = 2F
        Return WaterLine
    End Function

    ''' <summary>
    ''' Fills the four box corners: 0 bottom-left, 1 top-left, 2 top-right, 3 bottom-right, at ±1.5
    ''' diameters and heights L0 (bottom) and L (ground). Example: node Z 0, ground 2, bottom -10
    ''' and diameter 0.5 give (-0.75,-10), (-0.75,2), (0.75,2), (0.75,-10) in XVector and YVector
    ''' units.
    ''' </summary>
    Protected Overridable Sub GetSpanningPoints(ByRef spanningPoints As Point3D())
        Dim L, L0 As Single
        Dim NodeVector As Vector3D
        Dim Vectors(3) As Vector3D
        L = _nodeInfo.GroundLevel - _nodeInfo.Point.Z
        L0 = NodeInfo.AbsoluteBottomZ - _nodeInfo.Point.Z
        NodeVector = New Vector3D(_nodeInfo.Point.X, _nodeInfo.Point.Y, _nodeInfo.Point.Z)
        Vectors(0) = (-1.5F * _nodeInfo.Diameter) * _nodeInfo.XVector + L0 * _nodeInfo.YVector
        Vectors(1) = (-1.5F * _nodeInfo.Diameter) * _nodeInfo.XVector + L * _nodeInfo.YVector
        Vectors(2) = (1.5F * _nodeInfo.Diameter) * _nodeInfo.XVector + L * _nodeInfo.YVector
        Vectors(3) = (1.5F * _nodeInfo.Diameter) * _nodeInfo.XVector + L0 * _nodeInfo.YVector
        Vectors(0) += NodeVector
        Vectors(1) += NodeVector
        Vectors(2) += NodeVector
        Vectors(3) += NodeVector
        ' The caller's array must have at least four slots.
        For i As Integer = 0 To Vectors.GetUpperBound(0)
            spanningPoints(i) = New Point3D(Vectors(i).X, Vectors(i).Y, Vectors(i).Z)
        Next
    End Sub

    ''' <summary>
    ''' Joins the corners in order 0, 1, 2, 3 and back to 0, giving a closed rectangle of four
    ''' lines, each with weight 2.
    ''' </summary>
    Protected Overridable Function GetBoundingLines(ByRef spanningPoints As Point3D()) As Entity()
        Dim LineUp As New devDept.Eyeshot.Entities.Line(spanningPoints(0), spanningPoints(1))
        Dim LineRight As New devDept.Eyeshot.Entities.Line(spanningPoints(1), spanningPoints(2))
        Dim LineDown As New devDept.Eyeshot.Entities.Line(spanningPoints(2), spanningPoints(3))
        Dim LineLeft As New devDept.Eyeshot.Entities.Line(spanningPoints(3), spanningPoints(0))
        LineUp.ColorMethod = colorMethodType.byEntity
        LineRight.ColorMethod = colorMethodType.byEntity
        LineDown.ColorMethod = colorMethodType.byEntity
        LineLeft.ColorMethod = colorMethodType.byEntity
        LineUp.LineWeightMethod = colorMethodType.byEntity
        LineRight.LineWeightMethod = colorMethodType.byEntity
        LineDown.LineWeightMethod = colorMethodType.byEntity
        LineLeft.LineWeightMethod = colorMethodType.byEntity
        LineUp.LineWeight = 2F
        LineRight.LineWeight = 2F
        LineDown.LineWeight = 2F
        LineLeft.LineWeight = 2F
        Return New devDept.Eyeshot.Entities.Line() {LineUp, LineRight, LineDown, LineLeft}
    End Function

    ''' <summary>
    ''' Extrudes the left edge (0 to 1) along +XVector and the right edge (3 to 2) along -XVector,
    ''' then merges the two strips into one transparent mesh. Example: widthFactor 1.5 and diameter
    ''' 0.5 give an extrusion length of 2 × 1.5 × 0.5 = 1.5, the full box width.
    ''' </summary>
    Protected Overridable Function GetTransparantProfile(ByRef spanningPoints As Point3D(), Optional hasEmptyProfile As Boolean = False) As Mesh
        Dim widthFactor, EmptyProfileExpansion As Single
        If Not hasEmptyProfile Then
            widthFactor = WidthFactor_
            EmptyProfileExpansion = 0
        Else
            ' Empty profile: widthFactor 0.5 and the diameter enlarged by 10. Diameter 0.5 then
            ' gives an extrusion length of 2 × 0.5 × 10.5 = 10.5.
            widthFactor = WidthFactor_ / 3
            EmptyProfileExpansion = 10
        End If
        Dim LeftProfile As devDept.Eyeshot.Entities.Mesh =
            New devDept.Eyeshot.Entities.Line(spanningPoints(0), spanningPoints(1)). _
                ExtrudeAsMesh(2 * ((widthFactor * (_nodeInfo.Diameter + EmptyProfileExpansion)) * _nodeInfo.XVector),
                              _nodeInfo.Diameter / 100,
                              Mesh.natureType.Smooth)
        Dim RightProfile As devDept.Eyeshot.Entities.Mesh =
            New devDept.Eyeshot.Entities.Line(spanningPoints(3), spanningPoints(2)). _
                ExtrudeAsMesh(2 * ((-widthFactor * (_nodeInfo.Diameter + EmptyProfileExpansion)) * _nodeInfo.XVector),
                              _nodeInfo.Diameter / 100,
                              Mesh.natureType.Smooth)
        ' The right strip is merged into LeftProfile, and only LeftProfile is returned.
        LeftProfile.MergeWith(RightProfile, True, True)
        LeftProfile.ColorMethod = colorMethodType.byEntity
        LeftProfile.Color = Color.Transparent
        Return LeftProfile
    End Function
    ''' <summary>
    ''' Builds four meshes, a strip from each side edge extruded toward the box centre, each side
    ''' twice with opposite point order. The extrusion length is widthFactor × (diameter +
    ''' expansion). Example: 1.5 × 0.5 = 0.75, so strips from ±0.75 meet at the node axis.
    ''' </summary>
    Protected Overridable Function GetTransparentProfiles(ByRef spanningPoints As Point3D(), Optional hasEmptyProfile As Boolean = False) As Entity()
        Dim widthFactor, EmptyProfileExpansion As Single
        Dim curveSpanningPoints As Point3D()
        Dim profileMeshes(3) As Mesh
        Dim profileLine As Line
        If Not hasEmptyProfile Then
            widthFactor = WidthFactor_
            EmptyProfileExpansion = 0
        Else
            widthFactor = WidthFactor_ / 3
            EmptyProfileExpansion = 10
        End If

        ' Diameter / 100 is passed as the extrusion tolerance, so it scales with the node size.
        profileLine = New Line(spanningPoints(0), spanningPoints(1))
        profileMeshes(0) = profileLine.ExtrudeAsMesh(widthFactor * (_nodeInfo.Diameter + EmptyProfileExpansion) * _nodeInfo.XVector,
                                              _nodeInfo.Diameter / 100,
                                              Mesh.natureType.Smooth)
        profileLine = New Line(spanningPoints(2), spanningPoints(3))
        profileMeshes(1) = profileLine.ExtrudeAsMesh(-widthFactor * (_nodeInfo.Diameter + EmptyProfileExpansion) * _nodeInfo.XVector,
                                              _nodeInfo.Diameter / 100,
                                              Mesh.natureType.Smooth)
        ' Same edges as meshes 0 and 1, with start and end points swapped.
        profileLine = New Line(spanningPoints(1), spanningPoints(0))
        profileMeshes(2) = profileLine.ExtrudeAsMesh(widthFactor * (_nodeInfo.Diameter + EmptyProfileExpansion) * _nodeInfo.XVector,
                                              _nodeInfo.Diameter / 100,
                                              Mesh.natureType.Smooth)
        profileLine = New Line(spanningPoints(3), spanningPoints(2))
        profileMeshes(3) = profileLine.ExtrudeAsMesh(-widthFactor * (_nodeInfo.Diameter + EmptyProfileExpansion) * _nodeInfo.XVector,
                                              _nodeInfo.Diameter / 100,
                                              Mesh.natureType.Smooth)

        For Each profileMesh As Mesh In profileMeshes
            profileMesh.ColorMethod = colorMethodType.byEntity
            ' The material is looked up by the name "Transparent", and hiding the edges keeps the
            ' strips from drawing outlines.
            profileMesh.ApplyMaterial("Transparent", textureMappingType.Cubic, 1, 1)
            profileMesh.EdgeStyle = Mesh.edgeStyleType.None
        Next
        Return profileMeshes
    End Function

    ''' <summary>
    ''' Returns one label at ground height and, when a water level exists, a second one at water
    ''' height. The text shows the absolute level followed by the length unit. Unlike the lines, the
    ''' labels are not dropped when a level lies below the absolute bottom.
    ''' </summary>
    Public Function GetGroundAndWaterLevelLabels(ByRef unitsLength As UnitStructure) As List(Of Label)
        Dim labels As New List(Of Label)
        Dim L As Single
        Dim NodeVector As Vector3D
        Dim labelVector As Vector3D
        NodeVector = New Vector3D(_nodeInfo.Point.X, _nodeInfo.Point.Y, _nodeInfo.Point.Z)
        L = _nodeInfo.GroundLevel - _nodeInfo.Point.Z
        labelVector = GetLabelVector(L, NodeVector)
        ' A new 8.25 pt Tahoma font is created for each label.
        labels.Add(New OutlinedText(labelVector.X, labelVector.Y, labelVector.Z, "Ground level: " & _nodeInfo.GroundLevel & " " & unitsLength.Unit, New Font("Tahoma", 8.25F)))
        ' Without a water level, the list holds only the ground label.
        If Not _nodeInfo.HasWaterLevel Then Return labels
        L = _nodeInfo.WaterLevel - _nodeInfo.Point.Z
        labelVector = GetLabelVector(L, NodeVector)
        labels.Add(New OutlinedText(labelVector.X, labelVector.Y, labelVector.Z, "Water level: " & _nodeInfo.WaterLevel & " " & unitsLength.Unit, New Font("Tahoma", 8.25F)))
        Return labels
    End Function

    ''' <summary>
    ''' Gives the left end point of the ground or water line at that height, 3 diameters along
    ''' -XVector, so each label sits at the line's start.
    ''' </summary>
    Private Function GetLabelVector(topLevel As Single, nodeVector As Vector3D) As Vector3D
        Return (-3 * _nodeInfo.Diameter) * _nodeInfo.XVector + topLevel * _nodeInfo.YVector + nodeVector
    End Function
End Class
