' Builds a node's soil-profile page as an Eyeshot block. AddProfileLayerMeshes uses the number of
' profile rows to choose between one full-width box and two half-width boxes, one for before the
' node and one for after it. For each box, GetSpanningPointsSoilPointType computes four corners,
' and the bounding lines, the label and the ground meshes are all built from them. Normal profiles
' add ProfileForPage layer entities, turned to follow the node direction, and add their materials
' to the returned list. Empty and undefined profiles get placeholder meshes instead. Labels
' collect in _profileLabels and are shown or hidden together through Selected.
Imports devDept.Eyeshot

Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Core

Imports devDept.Graphics
Imports devDept.Geometry
Imports devDept.Eyeshot.Entities
Imports devDept.Eyeshot.Labels

' Code for ground profiles at nodes
Friend Class PageProfile
    Inherits PageGroundLevel

#Region "Fields"
    ''' <summary>
    ''' Holds the labels created by AddProfileLayerMeshes, one for each empty or defined profile.
    ''' Their visibility follows Selected.
    ''' </summary>
    Protected _profileLabels As New List(Of Label)
#End Region

#Region "Propeties"
    Friend ReadOnly Property ProfileLabels() As List(Of Label)
        Get
            Return _profileLabels
        End Get
    End Property

    Friend Overrides Property Selected() As Boolean
        Get
            Return _isSelected
        End Get
        Set(ByVal value As Boolean)
            ' Labels are only touched when the state actually changes, so assigning the same value
            ' again does nothing.
            If Not _isSelected = value Then
                _isSelected = value
                For Each label In _profileLabels
                    label.Visible = _isSelected
                Next
            End If
        End Set
    End Property
#End Region

#Region "Constructor"
    Friend Sub New(ByRef nodeInfo As NodeInfo)
        MyBase.New(nodeInfo, -1)

    End Sub
#End Region

#Region "Methods"
    ' Overloaded sub Define -> Do nothing
    Protected Overrides Sub Define()

    End Sub

    ''' <summary>
    ''' Returns the materials of every profile layer added, in creation order. It returns Nothing
    ''' when profileRows is Nothing, and an empty list when only empty or undefined profiles occur.
    ''' With two rows, row 0 is drawn as the before-node box and row 1 as the after-node box.
    ''' startTextureID is ByVal, so its increments stay local and carry over only from the first
    ''' profile to the second.
    ''' </summary>
    Friend Overridable Function AddProfileLayerMeshes(ByRef profileRows As List(Of DataRow), _
                                    ByVal startTextureID As Integer _
                                    , ByRef unitsLength As UnitStructure _
                                    , Optional addGround As Boolean = False) As List(Of Material)

        If IsNothing(profileRows) Then
            Return Nothing
        End If

        ' Initialize method variables
        Dim soilProfile As ProfileForPage
        Dim profileID As Integer
        ' Block Name
        Dim blockName As String = "PageGroundLevelAtNode" & _nodeInfo.NodeNumber

        ' We may have to vertex pages, one page with an empty profile and another page where we will draw the profile on a plane
        ' perpendicular to the plane used at the pile
        Dim newBlock As New Block(blockName, _nodeInfo.Point)
        ' The same name is passed to the BlockReference below, which resolves its geometry by
        ' name, so both must match.
        newBlock.Description = blockName

        ' B. Transformations on x-axis normal to this node
        Dim xVector As Vector3D
        Dim transformation As Transformation
        Dim planeOrigin As Point3D



        ' Define a list of material for the texture mapping
        Dim materials As New List(Of Material)

        ' Get array of 4 vertex points spanning the page
        Dim spanningPoints(3) As Point3D

        ' Define a collection of Soil Point Types to cover
        Dim hasEmptyProfile As Boolean
        Dim soilPointTypes As New List(Of EnumSoilPointType)
        ' Exactly two rows split the page into two half-width boxes. Zero, one or more than two
        ' rows give one full-width box. With zero rows, dr stays Nothing and the box is treated as
        ' NotDefined.
        If profileRows.Count = 2 Then
            soilPointTypes.Add(EnumSoilPointType.ToPipePoint)
            soilPointTypes.Add(EnumSoilPointType.FromPipePoint)
        Else
            ' only one profile => always full width
            soilPointTypes.Add(EnumSoilPointType.AtPipePoint)
        End If

        Dim dr As DataRow
        Dim profileHeight As Single

        ' Loop various soil point types
        For Each soilPointType In soilPointTypes
            ' Get the relevant profile
            dr = Nothing
            profileHeight = 0
            Select Case soilPointType
                Case EnumSoilPointType.AtPipePoint
                    If profileRows.Count >= 1 Then
                        dr = profileRows(0)
                    End If
                Case EnumSoilPointType.ToPipePoint
                    If profileRows.Count >= 1 Then
                        dr = profileRows(0)
                    End If
                Case EnumSoilPointType.FromPipePoint
                    If profileRows.Count = 2 Then
                        dr = profileRows(1)
                    ElseIf profileRows.Count = 1 Then
                        dr = profileRows(0)
                    End If
            End Select

            If IsNothing(dr) Then
                profileID = EnumSoilProfileDataType.NotDefined
            Else
                ' profile_id is compared below with the EnumSoilProfileDataType markers for empty,
                ' transparent and undefined profiles; any other value counts as a normal profile.
                profileID = CInt(dr("profile_id"))
            End If
            ' Get the relevant data for this point
            Select Case profileID
                Case EnumSoilProfileDataType.EmptyProfileAfterThisNode, _
                        EnumSoilProfileDataType.EmptyProfileBeforeThisNode
                    hasEmptyProfile = True
                    ' Empty profiles use a small fixed-size box around the pipe instead of one
                    ' that spans from ground level to the absolute bottom.
                    GetSpanningPointsSoilPointType(spanningPoints, soilPointType, profileHeight, hasEmptyProfile)
                    newBlock.Entities.AddRange(GetBoundingLines(spanningPoints))
                Case Else
                    hasEmptyProfile = False
                    ' spanningPoints is shared by all loop passes and overwritten here. The lines,
                    ' label and meshes for this box must therefore all be built within the same
                    ' pass.
                    GetSpanningPointsSoilPointType(spanningPoints, soilPointType, profileHeight, hasEmptyProfile)
                    ' Get the enveloping lines
                    newBlock.Entities.AddRange(GetBoundingLines(spanningPoints))
                    ' Create the ground and water level
                    If addGround Then
                        Dim groundline As Entity = GetGroundLine()
                        If Not IsNothing(groundline) Then
                            newBlock.Entities.Add(groundline)
                        End If
                    End If

                    ' The water line is attempted for every non-empty profile, while the ground
                    ' line depends on addGround. Either helper may return Nothing.
                    Dim waterline As Entity = GetWaterLine()
                    If Not IsNothing(waterline) Then
                        newBlock.Entities.Add(waterline)
                    End If
            End Select


            If profileID = EnumSoilProfileDataType.EmptyProfileAfterThisNode OrElse _
                    profileID = EnumSoilProfileDataType.EmptyProfileBeforeThisNode Then
                ' Empty profile -> Add a label with the profile name
                _profileLabels.Add(GetProfileLabelSoilPointType(spanningPoints, soilPointType, "--[Empty Profile]--"))

            ElseIf profileID = EnumSoilProfileDataType.NotDefined Then
                ' Nothing to do
            Else
                ' Single profile
                ' Add Profile Layers
                If Not IsNothing(dr) Then
                    ' The layers are built three diameters wide, between this node's ground level
                    ' and the absolute bottom shared by all nodes.
                    soilProfile = New ProfileForPage(dr, startTextureID, 3 * _nodeInfo.Diameter, soilPointType _
                                                     , _nodeInfo.GroundLevel, NodeInfo.AbsoluteBottomZ, unitsLength)
                    ' Transformations
                    ' A. Rotate around Z-axis
                    xVector = _nodeInfo.XVector
                    transformation = New Transformation()
                    planeOrigin = New Point3D(_nodeInfo.Point.X, _nodeInfo.Point.Y, 0)
                    ' Rotates about the Z axis so the layers' local X runs along the reverse of
                    ' the node's xVector, and moves their origin to the node's X and Y. For a
                    ' horizontal xVector, the target plane lies at Z 0 with an upward normal, so
                    ' layer heights stay unchanged.
                    transformation.Rotation(Plane.XY, New Plane(planeOrigin, -1 * xVector, Vector3D.Cross(xVector, Vector3D.AxisZ)))

                    For Each profileLayer As ProfileLayerEntityBase In soilProfile.ProfileLayers
                        profileLayer.Transform(transformation)
                        materials.Add(profileLayer.LayerMaterial)
                        ' Keeps the texture ID in step with the materials taken, so a second
                        ' profile on this page is built with IDs that follow the first one's
                        ' layers.
                        startTextureID += 1
                        ' Add the layer if required
                        If Not IsNothing(profileLayer.Entity) Then
                            newBlock.Entities.Add(profileLayer.Entity)
                        End If
                    Next
                    _profileLabels.Add(GetProfileLabelSoilPointType(spanningPoints, soilPointType, soilProfile.ProfileName))
                End If
            End If


            ' Add Ground Mesh
            Dim groundMesh As Entity = GetGroundMeshSoilPointTypeSpecialProfile(spanningPoints, soilPointType, profileID)
            ' The special-profile mesh is created only for empty and undefined profiles and fills
            ' their box. The second call below covers transparent profiles and the uncovered half
            ' of a split page.
            If Not IsNothing(groundMesh) Then
                newBlock.Entities.Add(groundMesh)

            End If

            ' Add Ground Mesh
            groundMesh = GetGroundMeshSoilPointType(spanningPoints, soilPointType, profileID)
            If Not IsNothing(groundMesh) Then
                newBlock.Entities.Add(groundMesh)
            End If

            ' Assign the block to the global blocks variable
            _block = newBlock

        Next

        ' Add a reference to the model
        Dim galleryPage As New BlockReference(_nodeInfo.Point, blockName, 1, 1, 1, 0)
        ' EntityData stores this page on the reference, so a picked entity can be traced back to
        ' its page object.
        galleryPage.EntityData = Me
        _entities.Add(galleryPage)

        ' Return the material
        Return materials
    End Function

    ''' <summary>
    ''' Builds a leader label anchored at the plan midpoint of corners 0 and 3, at the height of
    ''' corner 1. The before-node label is raised by 65 instead of 50, so the two labels of a split
    ''' page are drawn at different heights.
    ''' </summary>
    Protected Overridable Function GetProfileLabelSoilPointType(ByRef spanningPoints() As Point3D, _
                                                   ByVal soilPointType As EnumSoilPointType, profileName As String) As Label

        Dim labelOffset As Integer = 50
        ' The position of the label
        Dim labelPosition As New Point3D((spanningPoints(0).X + spanningPoints(3).X) / 2, (spanningPoints(0).Y + spanningPoints(3).Y) / 2, spanningPoints(1).Z)

        Select Case soilPointType
            Case EnumSoilPointType.FromPipePoint
                ' Full profile + empty profile
                profileName = "After this node: " & profileName
            Case EnumSoilPointType.ToPipePoint
                ' Empty Profile + Full Profile
                profileName = "Before this node: " & profileName
                labelOffset = 65
            Case EnumSoilPointType.AtPipePoint
                ' Label already ok
        End Select

        ' Add a label with the profilename
        Dim newLabel As LeaderAndText = New LeaderAndText( _
                labelPosition, _
                profileName, _
                New Font("Tahoma", 8.25F), _
                Color.DarkGray, _
                New Vector2D(0, labelOffset))
        newLabel.FillColor = Color.Yellow
        newLabel.Alignment = ContentAlignment.BottomLeft
        newLabel.RegenMode = regenType.CompileOnly
        ' New labels match the page's current selection state; Selected only updates them when
        ' that state later changes.
        newLabel.Visible = _isSelected

        Return newLabel
    End Function

    ''' <summary>
    ''' Fills the caller's four-element spanningPoints array in place with the world corners of one
    ''' box. Heights run along yVector and widths along xVector from the node point. The full box is
    ''' ordered bottom-left, top-left, top-right, bottom-right, with left on the -xVector side. Both
    ''' half boxes are ordered outer-bottom, outer-top, then top and bottom on the node axis.
    ''' </summary>
    Protected Overridable Sub GetSpanningPointsSoilPointType(ByRef spanningPoints() As Point3D _
                                                  , ByVal soilPointType As EnumSoilPointType _
                                                  , profileHeight As Single _
                                                  , Optional hasEmptyProfile As Boolean = False)

        Dim localSpanningPoints(3) As Vector3D

        Dim localProfileHeight As Single
        Dim bottomLevel As Single
        Dim widthFactor As Single
        Dim specialOffsetHeight As Single
        Dim minWaterLevel As Single


        ' Normal box: the top is the ground level and the bottom is the shared absolute bottom,
        ' both relative to the node Z. For example, node Z 10, ground 12 and bottom -20 give
        ' offsets of 2 and -30 along yVector.
        If Not hasEmptyProfile Then
            'Ground/Water levels are relative to the node we are processing
            localProfileHeight = _nodeInfo.GroundLevel - _nodeInfo.Point.Z

            If _nodeInfo.HasWaterLevel Then
                minWaterLevel = _nodeInfo.WaterLevel - _nodeInfo.Point.Z
            End If

            bottomLevel = NodeInfo.AbsoluteBottomZ - _nodeInfo.Point.Z
            ' Normal profile
            widthFactor = WidthFactor_
            specialOffsetHeight = 0
        Else

            ' Empty box: fixed size regardless of levels. For diameter 100, the half-width is 0.5
            ' × (100 + 10) = 55, the top is 60 and the bottom is -40.
            localProfileHeight = 0.5 * _nodeInfo.Diameter + 10
            bottomLevel = -0.5 * _nodeInfo.Diameter + 10

            ' Empty profile
            widthFactor = 0.5
            specialOffsetHeight = 10

        End If

        ' Calculate the spanning points relative to node
        'Getting vectors from nodeInfo has a performace penalty
        Dim xVector = _nodeInfo.XVector
        Dim yVector = _nodeInfo.YVector
        Dim planeOrigin As New Vector3D(_nodeInfo.Point.X, _nodeInfo.Point.Y, _nodeInfo.Point.Z)

        Select Case soilPointType
            ' Full box from minus to plus the half-width, where the half-width is widthFactor ×
            ' (diameter + specialOffsetHeight).
            Case EnumSoilPointType.AtPipePoint
                ' The full box
                localSpanningPoints(0) = -widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * xVector + bottomLevel * yVector
                localSpanningPoints(1) = -widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * xVector + localProfileHeight * yVector
                localSpanningPoints(2) = +widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * xVector + localProfileHeight * yVector
                localSpanningPoints(3) = +widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * xVector + bottomLevel * yVector
            ' Half box on the +xVector side: corners 0 and 1 sit at the outer edge at +half-width,
            ' corners 2 and 3 on the node axis.
            Case EnumSoilPointType.ToPipePoint
                ' The box is positioned on the left
                localSpanningPoints(3) = bottomLevel * yVector
                localSpanningPoints(2) = localProfileHeight * yVector
                localSpanningPoints(1) = +widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * xVector + localProfileHeight * yVector
                localSpanningPoints(0) = +widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * xVector + bottomLevel * yVector
            ' Half box on the -xVector side: corners 0 and 1 sit at the outer edge at -half-width,
            ' corners 2 and 3 on the node axis.
            Case EnumSoilPointType.FromPipePoint
                ' The box is positioned on the right
                localSpanningPoints(0) = -widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * xVector + bottomLevel * yVector
                localSpanningPoints(1) = -widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * xVector + localProfileHeight * yVector
                localSpanningPoints(2) = localProfileHeight * yVector
                localSpanningPoints(3) = bottomLevel * yVector
        End Select

        For i As Integer = 0 To localSpanningPoints.GetUpperBound(0)
            ' Shifts the node-relative offsets to world coordinates.
            localSpanningPoints(i) += planeOrigin
            spanningPoints(i) = New Point3D(localSpanningPoints(i).X, localSpanningPoints(i).Y, localSpanningPoints(i).Z)
        Next

    End Sub


    ''' <summary>
    ''' Outlines the box. The full box gets a closed five-vertex rectangle. Either half box gets an
    ''' open path 3→0→1→2 that leaves out the edge on the node axis. Vertices are cloned, so the
    ''' path shares no point objects with spanningPoints.
    ''' </summary>
    Protected Overridable Function GetBoundingLinearPathSoilPointType(ByRef spanningPoints() As Point3D _
                                          , ByVal soilPointType As EnumSoilPointType) As Entity

        Dim lp As LinearPath = Nothing

        Select Case soilPointType
            Case EnumSoilPointType.AtPipePoint
                lp = New LinearPath(5)
                lp.Vertices(0) = spanningPoints(0).Clone
                lp.Vertices(1) = spanningPoints(1).Clone
                lp.Vertices(2) = spanningPoints(2).Clone
                lp.Vertices(3) = spanningPoints(3).Clone
                lp.Vertices(4) = spanningPoints(0).Clone
            Case EnumSoilPointType.ToPipePoint
                lp = New LinearPath(4)
                lp.Vertices(0) = spanningPoints(3).Clone
                lp.Vertices(1) = spanningPoints(0).Clone
                lp.Vertices(2) = spanningPoints(1).Clone
                lp.Vertices(3) = spanningPoints(2).Clone
            Case EnumSoilPointType.FromPipePoint
                lp = New LinearPath(4)
                lp.Vertices(0) = spanningPoints(3).Clone
                lp.Vertices(1) = spanningPoints(0).Clone
                lp.Vertices(2) = spanningPoints(1).Clone
                lp.Vertices(3) = spanningPoints(2).Clone
        End Select

        If Not IsNothing(lp) Then
            lp.ColorMethod = colorMethodType.byEntity
            lp.Color = Color.Black
        End If

        Return lp

    End Function


    ''' <summary>
    ''' Returns a thin mesh grown from the outer edge, corners 0 to 1, along xVector with tolerance
    ''' diameter/100. Empty boxes get the Blank material and undefined boxes a double-sided
    ''' Transparent mesh. Any other profile ID returns Nothing.
    ''' </summary>
    Protected Overridable Function GetGroundMeshSoilPointTypeSpecialProfile(ByRef spanningPoints() As Point3D _
                                              , ByVal soilPointType As EnumSoilPointType, profileID As Integer) As Mesh

        Dim newMesh As Mesh = Nothing
        Dim newMesh2 As Mesh

        ' Handle spcial profiles
        Dim widthFactor As Single
        ' Check if the profile is a special profile
        Dim specialOffsetHeight As Single
        If profileID = EnumSoilProfileDataType.EmptyProfileBeforeThisNode Or profileID = EnumSoilProfileDataType.EmptyProfileAfterThisNode Then
            ' Empty profile
            ' actual profilewidth is less than the deafult width
            widthFactor = 0.5
            ' Actual profile height is less than the default height
            specialOffsetHeight = 10
        Else
            ' Normal profile
            widthFactor = WidthFactor_
            specialOffsetHeight = 0
        End If

        Dim lineTemp As New Line(spanningPoints(0).Clone, spanningPoints(1).Clone)

        Select Case profileID
            Case EnumSoilProfileDataType.EmptyProfileAfterThisNode, EnumSoilProfileDataType.EmptyProfileBeforeThisNode
                Select Case soilPointType
                    ' Corner 0 lies at -half-width, and the empty half-width is 0.5 × (diameter +
                    ' 10), so extruding the full diameter + 10 reaches +half-width. Merging a
                    ' flipped clone makes the mesh visible from both sides.
                    Case EnumSoilPointType.AtPipePoint
                        ' The full box
                        newMesh = lineTemp.ExtrudeAsMesh((_nodeInfo.Diameter + specialOffsetHeight) * _nodeInfo.XVector _
                                                        , _nodeInfo.Diameter / 100)
                        newMesh2 = CType(newMesh.Clone, Mesh)
                        newMesh2.FlipNormal()
                        newMesh.MergeWith(newMesh2, True, True)
                    ' Runs from corner 0 at +half-width back to the node axis.
                    Case EnumSoilPointType.ToPipePoint
                        ' The box is positioned on the left

                        newMesh = lineTemp.ExtrudeAsMesh(-widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * _nodeInfo.XVector _
                                                         , _nodeInfo.Diameter / 100)
                    ' Runs from corner 0 at -half-width forward to the node axis.
                    Case EnumSoilPointType.FromPipePoint
                        ' The box is positioned on the right
                        newMesh = lineTemp.ExtrudeAsMesh(+widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * _nodeInfo.XVector _
                                                         , _nodeInfo.Diameter / 100)

                End Select
                newMesh.ApplyMaterial("Blank", textureMappingType.Planar, 1, 1)
            ' Direction factor: -1 for the before-node half, 2 for the full box and 1 for the
            ' after-node half. The mesh therefore always runs from corner 0 across the whole box.
            Case EnumSoilProfileDataType.NotDefined
                ' Profile not defined
                newMesh = lineTemp.ExtrudeAsMesh(If(soilPointType = EnumSoilPointType.ToPipePoint, -1, If(soilPointType = EnumSoilPointType.AtPipePoint, 2, 1)) * widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * _nodeInfo.XVector _
                                                 , _nodeInfo.Diameter / 100)
                newMesh2 = CType(newMesh.Clone, Mesh)
                newMesh2.FlipNormal()
                newMesh.MergeWith(newMesh2, True, True)
                newMesh.ApplyMaterial("Transparent", textureMappingType.Planar, 1, 1)

        End Select

        Return newMesh

    End Function

    ''' <summary>
    ''' Returns the result of GetTransparantProfile for transparent profiles. Otherwise, on a split
    ''' page, it returns a single-sided transparent mesh over the half this box does not cover.
    ''' Undefined profiles and full boxes get Nothing.
    ''' </summary>
    Protected Overridable Function GetGroundMeshSoilPointType(ByRef spanningPoints() As Point3D _
                                          , ByVal soilPointType As EnumSoilPointType, profileID As Integer) As Mesh

        Dim newMesh As Mesh

        Dim lineTemp As Line
        Dim newMesh2 As Mesh

        ' Handle special profiles
        Dim widthFactor As Single
        ' Check if the profile is a special profile
        Dim specialOffsetHeight As Single
        If profileID = EnumSoilProfileDataType.EmptyProfileBeforeThisNode Or profileID = EnumSoilProfileDataType.EmptyProfileAfterThisNode Then
            ' Empty profile
            ' Actual width is less than the default width
            widthFactor = 0.5
            ' Actual height is less than the default height
            specialOffsetHeight = 10
        Else
            ' Normal profile
            widthFactor = WidthFactor_
            specialOffsetHeight = 0
        End If

        If profileID = EnumSoilProfileDataType.NotDefined Then
            ' Special case
            Return Nothing
        End If

        If profileID = EnumSoilProfileDataType.TransparentProfile Then
            'Add a transparent mesh
            Return GetTransparantProfile(spanningPoints, False)
        End If

        Select Case soilPointType
            Case EnumSoilPointType.AtPipePoint
                'Do not Add a mesh since we have a normal profile
                Return Nothing
            Case EnumSoilPointType.ToPipePoint
                ' The box is positioned on the left
                lineTemp = New Line(spanningPoints(0).Clone, spanningPoints(1).Clone)
                ' Extrudes from the outer edge to the node axis, then shifts one half-width
                ' further so the mesh covers the opposite side. For an empty box with half-width
                ' 55, the strip moves from +55..0 to 0..-55.
                newMesh = lineTemp.ExtrudeAsMesh(-widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * _nodeInfo.XVector _
                                                 , _nodeInfo.Diameter / 100)
                newMesh.Translate(-widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * _nodeInfo.XVector)
            Case EnumSoilPointType.FromPipePoint
                ' The box is positioned on the right
                lineTemp = New Line(spanningPoints(0).Clone, spanningPoints(1).Clone)
                ' Mirror of the before-node case: the strip from -55..0 is moved to 0..+55 for an
                ' empty box with half-width 55.
                newMesh = lineTemp.ExtrudeAsMesh(+widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * _nodeInfo.XVector _
                                                 , _nodeInfo.Diameter / 100)
                newMesh.Translate(+widthFactor * (_nodeInfo.Diameter + specialOffsetHeight) * _nodeInfo.XVector)
            Case Else
                Return Nothing
        End Select

        'Formatting
        newMesh.EdgeStyle = devDept.Eyeshot.Entities.Mesh.edgeStyleType.None
        ' Edges are hidden and color comes from the entity itself rather than its layer.
        newMesh.ColorMethod = colorMethodType.byEntity
        newMesh.ApplyMaterial("Transparent", textureMappingType.Planar, 1, 1)

        Return newMesh

    End Function

#End Region

End Class
