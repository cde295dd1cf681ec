' Builds a textured 3D view of a soil profile in Eyeshot from a profile DataRow and its child
' layer rows. Profile.GetProfileAsBox creates a ProfileAsBoxes. Its ProfileBase constructor sums
' the layer heights and sorts the rows by absolute layer_order, and its Define stacks one
' ProfileLayerAsBox per row downward from z = 0. Each layer builds its box mesh, measure pole and
' labels from a material made of a type-chosen bitmap that is recoloured and tiled. Profile
' collects these into a ViewportEntities and keeps the layers for selection and label
' highlighting, which rely on each layer adding exactly two labels in a fixed order.
Imports IxviLin.Common.UI
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Entities
Imports devDept.Geometry
Imports devDept.Graphics
Imports devDept.Eyeshot.Labels
Imports IxviLin.Common.Visualisation3d.Eyeshot
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Core

''' <summary>
''' Encapsulates <see cref="ProfileBase">profile</see> operations
''' </summary>
''' <remarks></remarks>
Public Class Profile
    Private _profileRow As DataRow 'contains the _profile data to be returned on request
    ''' <summary>
    ''' Filled by GetProfileAsBox in the sorted order of the profile's layers, so index i here
    ''' matches labels 2*i and 2*i+1 of the label list that call built.
    ''' </summary>
    Private ReadOnly _profileLayers As List(Of ProfileLayerEntityBase)
    ''' <summary>
    ''' Passed to each layer's measure label so heights are shown divided by its Factor and followed
    ''' by its Unit.
    ''' </summary>
    Private ReadOnly _unitsLength As UnitStructure

    ''' <summary>
    ''' initializes a new instance of the <see cref="Profile"/> class
    ''' </summary>
    ''' <param name="profileRow">a <see cref="DataRow">profile</see></param>
    ''' <param name="unitsLength">a <see cref="UnitStructure">length units</see></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef profileRow As DataRow, ByRef unitsLength As UnitStructure)
        _profileRow = profileRow 'contains the _profile data to be returned on request
        _profileLayers = New List(Of ProfileLayerEntityBase)()
        _unitsLength = unitsLength
    End Sub

    ''' <summary>
    ''' Each call builds a fresh ProfileAsBoxes and appends its layers to _profileLayers. Box meshes
    ''' go to the rotating entities, measure poles to a "Profile" layer, and two labels per layer to
    ''' the label list. The tile count sets how often each layer texture repeats per side.
    ''' </summary>
    Public Function GetProfileAsBox(Optional ByVal textureTileCount As Integer = 4) As ViewportEntities
        Dim Vp As New ViewportEntities()
        ' Texture numbering starts at 0 and rises by one per layer inside ProfileAsBoxes.
        Dim pab As New ProfileAsBoxes(_profileRow, 0, textureTileCount)

        ' A single layer holds all measure poles, whose line weight is taken from the layer
        ' because they use colorMethodType.byLayer.
        Dim defaultLayer As New Layer("Profile")
        Vp.LayerEntities.Add(defaultLayer, New List(Of Entity)())
        For Each pl In pab.ProfileLayers
            Dim pla = CType(pl, ProfileLayerAsBox)
            Vp.MaterialList.Add(pla.LayerMaterial)
            Vp.RotatingEntityList.Add(pla.Entity)
            Vp.LayerEntities(defaultLayer).AddRange(pla.MeasurePole)
            ' pla(_unitsLength) is the default MeasureLabel property. Adding it before LayerLabel
            ' puts the measure label at index 2*i and the name label at 2*i+1, the order
            ' EmphasizeLayerLabels reads.
            Vp.LabelList.Add(pla(_unitsLength))
            Vp.LabelList.Add(pla.LayerLabel)
            _profileLayers.Add(pla)
        Next
        Return Vp
    End Function

    ''' <summary>
    ''' selects profile layer
    ''' </summary>
    ''' <param name="order">layer order number</param>
    ''' <remarks></remarks>
    Public Sub SelectLayer(ByVal order As Integer)
        ' The order argument is a zero-based position in the sorted layer list, not the
        ' layer_order column value. A value outside 0..Count-1 throws ArgumentOutOfRangeException
        ' from the list indexer.
        If Not IsNothing(_profileLayers) AndAlso Not IsNothing(_profileLayers(order).Entity) Then _profileLayers(order).Entity.Selected = True
    End Sub

    ''' <summary>
    ''' gets Selected Layer Data Row
    ''' </summary>
    ''' <returns>selected profile layer DataRow</returns>
    ''' <remarks></remarks>
    Public Function GetSelectedLayerRow() As DataRow
        ' Returns the row of the first selected layer in sorted order, so when several are
        ' selected only the topmost is reported. Returns Nothing if none is selected.
        For Each pl In _profileLayers
            If pl.Entity.Selected Then Return pl.ProfileLayerRow
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' gets layers data row
    ''' </summary>
    ''' <param name="ent">a <see cref="Entity">layer entity</see></param>
    ''' <returns>the layers data row</returns>
    ''' <remarks></remarks>
    Public Function GetLayerRowFromEntity(ByRef ent As Entities.Entity) As DataRow
        If IsNothing(ent) Then Return Nothing
        ' EntityData holds the layer object only for meshes built by ProfileLayerAsBox.Define. Any
        ' other entity, such as a measure pole line, yields Nothing.
        If TypeOf ent.EntityData Is ProfileLayerEntityBase Then Return CType(ent.EntityData, ProfileLayerEntityBase).ProfileLayerRow

        Return Nothing
    End Function

    ''' <summary>
    ''' Colours both labels of a layer yellow when it is hovered or selected and white otherwise.
    ''' This assumes labels holds exactly the pairs added by GetProfileAsBox, starting at index 0.
    ''' </summary>
    Public Sub EmphasizeLayerLabels(ByRef labels As LabelList, Optional ByVal hoveredLayer As Integer = -1)
        For i As Integer = 0 To _profileLayers.Count - 1

            ' The default of -1 never equals an index, so only selection decides. Or evaluates
            ' both operands, which is harmless here.
            If i = hoveredLayer Or _profileLayers(i).Entity.Selected Then
                CType(labels(2 * i), OutlinedText).Color = Color.Yellow
                CType(labels(2 * i + 1), OutlinedText).Color = Color.Yellow

            Else
                CType(labels(2 * i), OutlinedText).Color = Color.White
                CType(labels(2 * i + 1), OutlinedText).Color = Color.White
            End If
            ' Regen runs once per layer, so the label list is regenerated Count times per call.
            labels.Regen()
        Next

    End Sub

End Class

''' <summary>
''' Encapsulates <see cref="ProfileLayerBase.LayerName">Layer Name</see> and height information for a horizontal
''' slice of a <see cref="ProfileBase">profile</see>
''' </summary>
''' <remarks></remarks>
Friend MustInherit Class ProfileLayerBase
    ''' <summary>
    ''' Shared state set once by the constructor and read by the derived entity builders. The
    ''' _layerPoint X coordinate may be changed later by derived classes to move labels.
    ''' </summary>
    Protected _layerName As String
    Protected _layerBottom As Single
    Protected _layerTop As Single
    Protected _layerHeight As Single
    Protected _layerPoint As Point3D

    Friend MustOverride Sub Define()

    Friend ReadOnly Property LayerName As String
        Get
            Return _layerName
        End Get
    End Property

    Friend ReadOnly Property LayerHeight As Single
        Get
            Return _layerHeight
        End Get
    End Property

    ''' <summary>
    ''' Creates a new <see cref="ProfileLayerBase"></see> instance from a passed _layerRow,
    ''' setting the _layerName property by taking the _layerRow's layer_name element
    ''' </summary>
    ''' <param name="layerRow">a <see cref="DataRow"></see> </param>
    Friend Sub New(ByRef layerRow As DataRow, ByVal bottom As Single, ByVal top As Single)
        ' A missing layer row gives a placeholder name rather than an exception. Bottom and top
        ' are absolute z values, so height is their difference.
        If IsNothing(layerRow) Then
            _layerName = "--[Empty Profile]--"
        Else
            _layerName = CStr(layerRow("layer_name"))
        End If
        _layerBottom = bottom
        _layerTop = top
        ' The point sits at mid-height. For example, top 0 and bottom -2 give z = 0 - 2/2 = -1 and
        ' a height of 2.
        _layerPoint = New Point3D(0.0, 0.0, top - (top - bottom) / 2)
        _layerHeight = top - bottom
    End Sub

    ''' <summary>
    ''' The leader starts at _layerPoint and its text is offset by (0, 10). RegenAndCompile is set
    ''' so the label is compiled when regenerated.
    ''' </summary>
    Friend Overridable Function GetProfileLayerLabel() As LeaderAndText

        Dim label = New LeaderAndText(_layerPoint, "Layer " & _layerName, New Font("Tahoma", 8.25), Color.Black, New Vector2D(0, 10))
        label.RegenMode = regenType.RegenAndCompile
        Return label

    End Function

    ''' <summary>
    ''' Reads layer_color as a packed ARGB integer. A DBNull value falls back to -1, which as ARGB
    ''' is 0xFFFFFFFF, opaque white.
    ''' </summary>
    Friend Shared Function GetColorFromSoilLayer(ByRef layerRow As DataRow) As Color
        Dim layerColor As Long
        If Not IsDBNull(layerRow("layer_color")) Then
            layerColor = CLng(layerRow("layer_color"))
        Else
            layerColor = -1 ' screen color
        End If

        ' CInt throws OverflowException if the stored value lies outside the Int32 range.
        Return Color.FromArgb(CInt(layerColor))
    End Function

End Class

''' <summary>
''' Adds the displayable part of a layer: its width, its material from layer_type and layer_color,
''' and the Eyeshot entity that derived classes create in Define.
''' </summary>
Friend MustInherit Class ProfileLayerEntityBase
    Inherits ProfileLayerBase

#Region "   Members"
    Protected _layerWidth As Single
    Protected _layerColor As Color
    Protected _layerType As Integer
    Protected _layerMaterial As Material
    Protected _materialID As Integer
    ''' <summary>
    ''' Set by Define in the derived class. It stays Nothing when Define matches no case.
    ''' </summary>
    Protected _entity As Entity
    Protected _textureTileCount As Integer
    ''' <summary>
    ''' The profile's own layer row. This differs from layerRow, which is the soil layer definition
    ''' holding name, type and colour.
    ''' </summary>
    Protected _profileLayerRow As DataRow

#End Region

#Region "   Initialization"
    ''' <summary>
    ''' The material is built before the derived constructor calls Define, so Define can use
    ''' _layerMaterial.Description. Without a layer row, type 0 and white are used, which selects
    ''' the blank bitmap.
    ''' </summary>
    Friend Sub New(ByRef layerRow As DataRow, ByRef profileLayerRow As DataRow, ByVal bottom As Single, ByVal top As Single,
                   ByVal width As Single, ByVal materialID As Integer, ByVal textureTileCount As Integer)
        MyBase.New(layerRow, bottom, top)
        _layerWidth = width
        _materialID = materialID
        _textureTileCount = textureTileCount
        _profileLayerRow = profileLayerRow

        If IsNothing(layerRow) Then
            _layerType = 0
            _layerColor = Color.White
        Else
            _layerType = CInt(layerRow("layer_type"))
            If IsDBNull(layerRow("layer_color")) Then
                _layerColor = Color.White
            Else
                _layerColor = Color.FromArgb(CInt(layerRow("layer_color")))
            End If
        End If

        _layerMaterial = GetLayerMaterial(_layerType, _layerColor, _textureTileCount)
    End Sub

    Friend ReadOnly Property ProfileLayerRow As DataRow
        Get
            Return _profileLayerRow
        End Get
    End Property

    Friend ReadOnly Property LayerMaterial As Material
        Get
            Return _layerMaterial
        End Get
    End Property

    Friend ReadOnly Property Entity As Entity
        Get
            Return _entity
        End Get
    End Property

#End Region

#Region "   Instance operations"
    ''' <summary>
    ''' Does nothing when either the entity or the transformation is Nothing.
    ''' </summary>
    Friend Sub Transform(ByRef tf As Transformation)
        If Not IsNothing(_entity) AndAlso Not IsNothing(tf) Then _entity.TransformBy(tf)
    End Sub

    ''' <summary>
    ''' Type values 1 to 5 pick a texture resource and any other value picks the blank one. Exactly
    ''' white pixels are then replaced by the layer colour and the result is tiled tileCount by
    ''' tileCount.
    ''' </summary>
    Private Function GetLayerMaterial(ByVal layerType As Integer, ByVal layerColor As Color, ByVal tileCount As Integer) As Material
        Dim layerBitmap As Bitmap
        Dim resourceBitmap As Bitmap
        Select Case layerType
            Case 1
                resourceBitmap = My.Resources.Zand16
            Case 2
                resourceBitmap = My.Resources.Klei16
            Case 3
                resourceBitmap = My.Resources.Veen16
            Case 4
                resourceBitmap = My.Resources.Grind16
            Case 5
                resourceBitmap = My.Resources.Leem16
            Case Else
                resourceBitmap = My.Resources.blank
        End Select
        ' The resource is copied into a new Bitmap before disposal, so recolouring works on a
        ' separate image.
        layerBitmap = New Bitmap(resourceBitmap)
        resourceBitmap.Dispose()
        'change bitmap colors
        For xx = 0 To layerBitmap.Width - 1
            For yy = 0 To layerBitmap.Height - 1
                ' Colours are compared as ARGB integers, so only pixels of exactly opaque white
                ' are recoloured and near-white ones stay unchanged.
                If layerBitmap.GetPixel(xx, yy).ToArgb = Color.White.ToArgb Then
                    layerBitmap.SetPixel(xx, yy, layerColor)
                End If
            Next
        Next
        Dim colouredBitmap As Bitmap = layerBitmap
        Try
            ' The recoloured bitmap is disposed in Finally even if tiling throws. layerBitmap then
            ' refers to the tiled copy that the material keeps.
            layerBitmap = RepeatBitmap(colouredBitmap, tileCount, tileCount)
        Finally
            colouredBitmap.Dispose()
        End Try

        ' The name and description are "type_colour", for example "1_" followed by the
        ' Color.ToString text. ApplyMaterial finds the material by this description, so layers
        ' with equal type and colour produce the same name.
        Dim mat As Material = New Material(layerType.ToString() & "_" & layerColor.ToString(), layerBitmap)
        mat.Description = layerType.ToString() & "_" & layerColor.ToString()
        Return mat

    End Function

    ''' <summary>
    ''' The result is original size times the factors, and copies are drawn at steps of one original
    ''' size. For example, a 16-pixel bitmap with factor 4 gives 64 pixels, drawn at 0, 16, 32 and
    ''' 48. A factor of 0 gives a zero-size Bitmap, which the Bitmap constructor rejects with
    ''' ArgumentException.
    ''' </summary>
    Private Function RepeatBitmap(ByRef original As Bitmap, ByVal widthFactor As Double, ByVal heightFactor As Double) As Bitmap
        ' Define the size (in pixels) of the resulting tiled image.
        Dim destImg As New Bitmap(CInt(original.Width * widthFactor), CInt(original.Height * heightFactor), original.PixelFormat)
        Dim g As Graphics = Graphics.FromImage(destImg)

        ' Tile the destination image with the specified image.
        For i As Integer = 0 To destImg.Width - 1 Step original.Width
            For j As Integer = 0 To destImg.Height - 1 Step original.Height
                g.DrawImageUnscaled(original, i, j)
            Next
        Next

        ' The Graphics object is disposed before returning, while destImg is handed to the caller.
        g.Dispose()

        Return destImg
    End Function

#End Region
End Class

''' <summary>
''' Builds a layer as a flat vertical textured mesh instead of a box. The soil point type chooses a
''' full-width face or a half-width face on either side of x = 0.
''' </summary>
Friend Class ProfileLayerAsRichMesh
    Inherits ProfileLayerEntityBase

#Region "   Members"
    Protected _soilPointType As EnumSoilPointType
    ''' <summary>
    ''' Shared across every instance, so successive GetProfileLayerLabel calls on any layers
    ''' alternate label placement, whatever profile they belong to.
    ''' </summary>
    Private Shared SwapLabelPosition As Boolean = False
#End Region

#Region "   Initialization"
    Friend Sub New(ByRef layerRow As DataRow, ByRef profileLayerRow As DataRow, ByVal bottom As Single, ByVal top As Single,
                   ByVal width As Single, ByVal textureID As Integer, ByVal textureTileCount As Integer, Optional ByVal soilPointType As EnumSoilPointType = EnumSoilPointType.AtPipePoint)
        MyBase.New(layerRow, profileLayerRow, bottom, top, width, textureID, textureTileCount)
        _soilPointType = soilPointType
        Define()
    End Sub

#End Region

#Region "   Instance operations"
    ''' <summary>
    ''' Every case extrudes a line at the layer bottom upward by the layer height, giving a face in
    ''' the XZ plane at y = 0. Only the width and orientation differ between cases.
    ''' </summary>
    Friend Overrides Sub Define()
        Dim entity As Mesh

        'all in 2d!
        Dim ratio As Single = _layerHeight / _layerWidth
        Dim mappingFactor As Single = _textureTileCount

        ' Texture scale is width over height. For example, width 2 and height 4 give 0.5 in both
        ' directions.
        Dim xf As Single = _layerWidth / _layerHeight
        Select Case _soilPointType
            Case EnumSoilPointType.AtPipePoint
                ' The face spans x from -w/2 to w/2. Unlike the other cases, RegenMode is left
                ' unchanged here.
                entity = New Line(-_layerWidth / 2, 0.0, _layerBottom, _layerWidth / 2, 0, _layerBottom).ExtrudeAsMesh(0.0, 0.0, _layerHeight, 1.0, Mesh.natureType.RichPlain)
                ' The face is turned about X only while the cubic mapping is applied and then
                ' turned back, so the rotation affects the texture coordinates and not the final
                ' position.
                entity.Rotate(Math.PI / 2, Vector3D.AxisX)
                entity.ApplyMaterial(_layerMaterial.Description, textureMappingType.Cubic, xf, xf)
                entity.Rotate(-Math.PI / 2, Vector3D.AxisX)
                ' Rotating a copy 180 degrees about Z maps x to -x on the same plane with the
                ' opposite facing. Merging it in makes the face visible from both sides.
                Dim e2 As Mesh = CType(entity.Clone(), Mesh)
                e2.Rotate(Utility.DegToRad(180), Vector3D.AxisZ)
                entity.MergeWith(e2, True, True)
                e2.Dispose()

            Case EnumSoilPointType.FromPipePoint
                ' Covers only x from 0 to w/2, the half on the positive side.
                entity = New Line(0.0, 0.0, _layerBottom, _layerWidth / 2, 0, _layerBottom).ExtrudeAsMesh(0.0, 0.0, _layerHeight, 1.0, Mesh.natureType.RichPlain)
                entity.Rotate(Math.PI / 2, Vector3D.AxisX)
                entity.ApplyMaterial(_layerMaterial.Description, textureMappingType.Cubic, xf, xf)
                entity.Rotate(-Math.PI / 2, Vector3D.AxisX)
                entity.RegenMode = regenType.RegenAndCompile

            Case EnumSoilPointType.ToPipePoint
                entity = New Line(0.0, 0.0, _layerBottom, _layerWidth / 2, 0, _layerBottom).ExtrudeAsMesh(0.0, 0.0, _layerHeight, 1.0, Mesh.natureType.RichPlain)
                entity.Rotate(Math.PI / 2, Vector3D.AxisX)
                entity.ApplyMaterial(_layerMaterial.Description, textureMappingType.Cubic, xf, xf)
                entity.Rotate(-Math.PI / 2, Vector3D.AxisX)
                ' Rotating the half face 180 degrees about Z moves it to x from -w/2 to 0.
                entity.Rotate(Math.PI, Vector3D.AxisZ)
                entity.RegenMode = regenType.RegenAndCompile

            Case Else
                ' Unknown types leave _entity as Nothing, which Transform tolerates.
                entity = Nothing
        End Select

        _entity = entity

    End Sub

#End Region

#Region "   Labels"
    ''' <summary>
    ''' override basic label to implement alternate positioning (left/right)
    ''' </summary>
    ''' <returns>a <see cref="LeaderAndText">leader and text</see> object</returns>
    Friend Overrides Function GetProfileLayerLabel() As LeaderAndText
        ' Alternates the leader anchor between x = 0 and x = layer width on each call, so
        ' neighbouring labels land on opposite sides.
        If SwapLabelPosition Then
            _layerPoint.X = _layerWidth
        Else
            _layerPoint.X = 0
        End If
        SwapLabelPosition = Not SwapLabelPosition

        Return MyBase.GetProfileLayerLabel
    End Function

    Public Function GetProfileSimpleLabel() As TextOnly
        ' The text shows the name and raw height, for example "Sand: 2". It is placed at a fixed
        ' multiple of the width, at the label point's y and z.
        Dim Label As New TextOnly(1.1428571428571428 * _layerWidth, _layerPoint.Y, _layerPoint.Z, _layerName & ": " & _layerHeight, New Font("Tahoma", 8.25), Color.Black)
        Return Label
    End Function

#End Region
End Class

''' <summary>
''' Builds a layer as a closed textured box w wide, w/2 deep and the layer height tall, centred on
''' the z axis. It also supplies measure pole lines and two labels.
''' </summary>
Friend Class ProfileLayerAsBox
    Inherits ProfileLayerEntityBase

#Region "   Expose entity"
    ''' <summary>
    ''' Each read creates new entities: a vertical line of the layer height with short horizontal
    ''' caps of half-width w/20 at both ends. These are not stored on the object.
    ''' </summary>
    Friend ReadOnly Property MeasurePole As List(Of Entity)
        Get
            Dim measureHatHalfWidth = _layerWidth / 20
            Dim measurePoleLine As Line = New Line(New Point3D(0, 0, 0), New Point3D(0, 0, _layerHeight))
            Dim measureHeadBottom As Line = New Line(New Point3D(-measureHatHalfWidth, 0, _layerHeight), New Point3D(measureHatHalfWidth, 0, _layerHeight))
            Dim measureHeadTop As Line = New Line(New Point3D(-measureHatHalfWidth, 0, 0), New Point3D(measureHatHalfWidth, 0, 0))
            Dim ents As New List(Of Entity) From {
                measurePoleLine, measureHeadTop, measureHeadBottom
            }
            For Each ent In ents
                ' The two translations add up to (-1.5w, -w/8, bottom). For w = 2 the pole stands
                ' at x = -3, y = -0.25, left of the box, which spans x from -1 to 1.
                ent.Translate(-_layerWidth, _layerWidth / 8, _layerBottom)
                ent.LineWeightMethod = colorMethodType.byLayer
                ent.LineWeight = 2
                ent.Selectable = False ' metingen moeten niet kunnen worden geselecteerd
                ent.Translate(-_layerWidth / 2, -_layerWidth / 4, 0)
            Next
            Return ents
        End Get
    End Property

    ''' <summary>
    ''' The default property, so pla(units) reads it. The text is the layer height divided by the
    ''' unit Factor, then a space and the unit.
    ''' </summary>
    Default Friend ReadOnly Property MeasureLabel(ByVal unitsLength As UnitStructure) As Label
        Get
            ' x = -w + w/20 - 0.5w = -1.45w, which is w/20 right of the pole at -1.5w, at the cap
            ' tip, and z is mid-layer. For w = 2 that is x = -2.9.
            Dim otlText = New OutlinedText(-_layerWidth + _layerWidth / 20 - 0.5 * _layerWidth, 0, _layerBottom + _layerHeight / 2, _layerHeight / unitsLength.Factor & " " & unitsLength.Unit, New Font("Tahoma", 8.25))
            otlText.Alignment = ContentAlignment.MiddleLeft
            Return otlText
        End Get
    End Property

    Friend ReadOnly Property LayerLabel As Label
        Get

            ' Placed at x = 0.75w, a quarter width right of the box edge at 0.5w, at mid-layer
            ' height.
            Dim otlText = New OutlinedText(0.75 * _layerWidth, 0, _layerBottom + _layerHeight / 2, _layerName.ToString(), New Font("Tahoma", 8.25))
            otlText.Alignment = ContentAlignment.MiddleLeft
            Return otlText

        End Get
    End Property

#End Region

#Region "   Initialization"
    Friend Sub New(ByRef layerRow As DataRow, ByRef profileLayerRow As DataRow, ByVal bottom As Single, ByVal top As Single, ByVal width As Single, ByVal textureID As Integer, ByVal textureTileCount As Integer)
        MyBase.New(layerRow, profileLayerRow, bottom, top, width, textureID, textureTileCount)
        ' Moves the base label point to the box's right side before the entity is built.
        _layerPoint.X = _layerWidth
        Define()
    End Sub

#End Region

#Region "   Instance operations"
    ''' <summary>
    ''' Six faces are built around the origin, with x from 0 to w, y from 0 to w/2 and z from 0 to
    ''' height. The box is then merged and moved so it is centred in x and y with its base at the
    ''' layer bottom.
    ''' </summary>
    Friend Overrides Sub Define()
        'pre-build
        Dim lines As Entities.Line() = New Line(1) {}
        Dim meshes As Entities.Mesh() = New Mesh(5) {}
        Dim _max As Single = Math.Max(_layerWidth, _layerHeight)

        'first create a layer's base entities
        lines(0) = New Line(0, 0, 0, _layerWidth, 0, 0)         'the base line

        lines(1) = New Line(0, 0, 0, 0, _layerWidth / 2, 0)      'the Height line
        'build meshes of these base entities

        meshes(0) = lines(0).ExtrudeAsMesh(0, 0, _layerHeight, 1, Mesh.natureType.RichPlain)
        ' As in the rich mesh, the face is turned only while the texture is mapped and then turned
        ' back. Scaling by w over max(w, h) keeps the texture proportion; for w = 2 and h = 3 the
        ' scale is 2/3.
        meshes(0).Rotate(Math.PI / 2, Vector3D.AxisX)
        meshes(0).ApplyMaterial(_layerMaterial.Description, textureMappingType.Cubic, _layerWidth / _max, _layerWidth / _max)
        meshes(0).Rotate(-Math.PI / 2, Vector3D.AxisX)

        ' The bottom face is an extrusion of the base line along y by w/2, lying at z = 0.
        meshes(1) = lines(0).ExtrudeAsMesh(0, _layerWidth / 2, 0, 1, Mesh.natureType.RichPlain)
        meshes(1).Rotate(Math.PI, Vector3D.AxisX)
        meshes(1).ApplyMaterial(_layerMaterial.Description, textureMappingType.Cubic, 1, 1)
        meshes(1).Rotate(-Math.PI, Vector3D.AxisX)

        ' The side face is an extrusion of the y-line upward, in the plane x = 0. Its scale uses
        ' the larger of depth w/2 and height.
        meshes(2) = lines(1).ExtrudeAsMesh(0, 0, _layerHeight, 1, Mesh.natureType.RichPlain)
        meshes(2).Rotate(Math.PI / 2, Vector3D.AxisY)
        meshes(2).Rotate(Math.PI / 2, Vector3D.AxisZ)
        _max = Math.Max(_layerWidth / 2, _layerHeight)
        meshes(2).ApplyMaterial(_layerMaterial.Description, textureMappingType.Cubic, _layerWidth / _max, _layerWidth / _max)
        meshes(2).Rotate(-Math.PI / 2, Vector3D.AxisZ)
        meshes(2).Rotate(-Math.PI / 2, Vector3D.AxisY)

        'copy base meshes 180 degr.
        meshes(3) = CType(meshes(0).Clone(), Mesh)
        ' The clones become the opposite faces, so the box has two faces of each kind.
        meshes(4) = CType(meshes(1).Clone(), Mesh)
        meshes(5) = CType(meshes(2).Clone(), Mesh)

        'set pos of 1st copy
        meshes(3).Rotate(Utility.DegToRad(180), Vector3D.AxisX)
        ' A 180-degree turn about X maps (x, y, z) to (x, -y, -z). Lifting by h then returns the
        ' face to y = 0 and z from 0 to h, facing the other way.
        meshes(3).Translate(0, 0, _layerHeight)

        ' The original front face moves to y = w/2 and becomes the back face.
        meshes(0).Translate(0, _layerWidth / 2, 0)


        meshes(4).Rotate(Utility.DegToRad(180), Vector3D.AxisY)
        ' A 180-degree turn about Y maps x to -x and z to -z, so the bottom face lands at x from
        ' -w to 0. Translating by (w, 0, h) makes it the top face at z = h.
        meshes(4).Translate(_layerWidth, 0, _layerHeight)

        'set pos of 2nd copy
        meshes(5).Rotate(Utility.DegToRad(180), Vector3D.AxisY)
        ' The same turn and shift take the side at x = 0 to x = w, giving the opposite side.
        meshes(5).Translate(_layerWidth, 0, _layerHeight)

        'now joining the meshes to form a layer-box
        'set them to the location of previous layer
        Dim boxMesh As Mesh = meshes(0)
        ' All faces merge into meshes(0), so the merged box stays that mesh object.
        For i As Integer = 1 To meshes.GetUpperBound(0)
            boxMesh.MergeWith(meshes(i), True, True)
        Next
        boxMesh.LineWeightMethod = colorMethodType.byLayer
        boxMesh.LineWeight = 1
        ' Translating by (-w/2, -w/4, bottom) centres the box on x and y. For w = 2 it spans x
        ' from -1 to 1 and y from -0.5 to 0.5.
        boxMesh.Translate(-_layerWidth / 2, -_layerWidth / 4, _layerBottom)
        'store layer data in boxMesh.EntityData
        boxMesh.EntityData = Me
        ' EntityData = Me lets Profile.GetLayerRowFromEntity get from a picked mesh back to its
        ' layer row.
        _entity = boxMesh

    End Sub

#End Region


#Region "   Labels"
    ''' <summary>
    ''' Same text as the rich mesh version, but white and at a smaller multiple of the width.
    ''' </summary>
    Public Function GetProfileSimpleLabel() As TextOnly
        Dim Label As New TextOnly(0.6428571428571429 * _layerWidth, _layerPoint.Y, _layerPoint.Z, _layerName & ": " & _layerHeight, New Font("Tahoma", 8.25), Color.White)
        Return Label
    End Function

#End Region
End Class

''' <summary>
''' Base class for <see cref="ProfileBase">profiles</see> that contain textures
''' </summary>
''' <remarks></remarks>
Friend MustInherit Class ProfileTextureBase
    Inherits ProfileBase

    ''' <summary>
    ''' Starting texture number, raised by one per layer as ProfileAsBoxes builds them. The tile
    ''' count is handed to each layer's material.
    ''' </summary>
    Protected _textureID As Integer
    Protected _textureTileCount As Integer

    ''' <summary>
    ''' Creates a new <see cref="ProfileTextureBase">Profile with texture</see> instance from a passed layerdata
    ''' </summary>
    ''' <param name="profileRow">a _Profile.</param>
    Friend Sub New(ByRef profileRow As DataRow, ByVal startTextureID As Integer, Optional ByVal textureTileCount As Integer = 4)
        MyBase.New(profileRow)
        _textureID = startTextureID
        _textureTileCount = textureTileCount
    End Sub
End Class

''' <summary>
''' Base class for _profile Shapes.
''' Contains a <see cref="ProfileLayerBase"/> list
''' </summary>
''' <remarks>
''' The _profile is bottom-up with the lowest layer e_soilPointType.Left (on position 0)
''' </remarks>
Friend MustInherit Class ProfileBase
    Implements IComparer

#Region "   Members"
    Protected _profileName As String
    Protected _profileLayersCount As Integer
    Protected _profileLayers As List(Of ProfileLayerBase)
    Protected _otherEntities As List(Of Entity)
    Protected _profileTotalHeight As Single
    ''' <summary>
    ''' Holds every child row, deleted ones included, sorted by Compare. Define must skip the
    ''' deleted rows.
    ''' </summary>
    Protected _layerRows As DataRow()
    Protected _hasFixedTop As Boolean
    Protected _fixedTop As Integer
    ''' <summary>
    ''' The running top for the next layer. It starts at 0 and falls by each layer's height, so
    ''' layers stack downward.
    ''' </summary>
    Protected _currentTop As Single

#End Region

#Region "   MustOverrides"
    ''' <summary>
    ''' Each inheriting class must define its own Entities method
    ''' </summary>
    Protected MustOverride Sub Define()
#End Region

#Region "   Properties& initialization"
    Public ReadOnly Property ProfileName As String
        Get
            Return _profileName
        End Get
    End Property

    Public ReadOnly Property ProfileLayersCount As Integer
        Get
            Return _profileLayersCount
        End Get
    End Property

    Public ReadOnly Property ProfileLayers As List(Of ProfileLayerBase)
        Get
            Return _profileLayers
        End Get
    End Property

    Public ReadOnly Property ProfileTotalHeight As Single
        Get
            Return _profileTotalHeight
        End Get
    End Property

    ''' <summary>
    ''' Creates a new <see cref="ProfileBase">Profile</see> instance from a passed DataRow
    ''' </summary>
    ''' <param name="profileRow">a _Profile.</param>
    Public Sub New(ByRef profileRow As DataRow)
        ' With no row, every field keeps its default value, including Nothing for the lists and
        ' row array.
        If IsNothing(profileRow) Then Exit Sub

        _profileLayersCount = 0
        _profileName = profileRow("profile_name").ToString
        _profileLayers = New List(Of ProfileLayerBase)
        _otherEntities = New List(Of Entity)()
        _profileTotalHeight = 0
        _currentTop = 0

        ' fixedTop is optional; _fixedTop is set only when the column is not DBNull.
        _hasFixedTop = Not IsDBNull(profileRow("fixedTop"))
        If _hasFixedTop Then _fixedTop = CInt(profileRow("fixedTop"))

        'get total net height & total number of layers
        Dim layerRows As DataRow() = profileRow.GetChildRows("x0_Profile_x0_ProfileLayers")
        ' Deleted rows are skipped, so the total height and count cover only live layers.
        For Each lay As DataRow In layerRows
            If lay.RowState = DataRowState.Deleted Then Continue For
            _profileTotalHeight += CSng(lay("layer_height"))
            _profileLayersCount += 1
        Next

        'get all profile layers in correct order, use Comparer
        ' A plain DataRow array: Define passes its elements ByRef, which a typed row array refuses.
        _layerRows = profileRow.GetChildRows("x0_Profile_x0_ProfileLayers").Cast(Of DataRow).ToArray()
        ' Passing Me uses the Compare method below. Array.Sort is not stable, so rows with equal
        ' absolute order may come out in any order.
        Array.Sort(_layerRows, Me)

    End Sub


#End Region

#Region "   IComparer Interface"
    ''' <summary>
    ''' Compares 2 Objects, that should be layer rows.
    ''' They are compared on the order value
    ''' </summary>
    ''' <param name="x">probably a layer row</param>
    ''' <param name="y">probably a layer row</param>
    ''' <returns>substraction of the 2 orders</returns>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim firstLayer As DataRow
        Dim secondLayer As DataRow

        ' Anything other than two DataRows compares as equal.
        If Not (TypeOf x Is DataRow And TypeOf y Is DataRow) Then
            Return 0
        End If

        Try

            firstLayer = CType(x, DataRow)
            secondLayer = CType(y, DataRow)
            ' Compares absolute values of layer_order. For example, orders -3 and 1 give 3 - 1 =
            ' 2, so the first row sorts after the second.
            Compare = CInt(Math.Abs(CInt(firstLayer("layer_order"))) - Math.Abs(CInt(secondLayer("layer_order"))))
        Catch ex As Exception
            ' A read or cast failure is reported through Messages.BugMsg and the pair is treated
            ' as equal, so sorting continues.
            Messages.BugMsg("Error comparing layer order", ex.Message, True)
            Compare = 0
        End Try
    End Function

#End Region

End Class

''' <summary>
''' A profile whose layers are ProfileLayerAsBox objects, all sharing one width derived from the
''' total profile height.
''' </summary>
Friend Class ProfileAsBoxes
    Inherits ProfileTextureBase

#Region "   Constants"
    ''' <summary>
    ''' Box width is a quarter of the total live height. For example, a total of 8 gives every layer
    ''' a width of 2 and a depth of 1.
    ''' </summary>
    Friend Const WidthFactor_ As Single = 0.25
#End Region

#Region "   Initialization"
    ''' <summary>
    ''' Instantiates a profile with BoxLayers and build entities
    ''' </summary>
    ''' <param name="profileRow"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByRef profileRow As DataRow, ByVal startTextureID As Integer, Optional ByVal textureTileCount As Integer = 4)
        ' Define runs after the base constructors, so the rows are already sorted and the total
        ' height is known.
        MyBase.New(profileRow, startTextureID, textureTileCount)
        Define()
    End Sub

    Protected Overrides Sub Define()
        Dim profileRow As DataRow
        For Each layerRow As DataRow In _layerRows
            If layerRow.RowState = DataRowState.Deleted Then Continue For
            ' The soil layer definition comes from the parent row over the layer relation. If
            ' there is no parent, the layer gets the placeholder name, type 0 and white.
            profileRow = layerRow.GetParentRow("x0_Layer_x0_ProfileLayers")
            ' The first sorted row sits directly below z = 0. For example, heights 1 then 2 give z
            ' from -1 to 0 and then z from -3 to -1.
            Dim bottom As Single = CSng(_currentTop - CDbl(layerRow("layer_height")))
            _profileLayers.Add(New ProfileLayerAsBox(profileRow, layerRow, bottom, _currentTop, WidthFactor_ * _profileTotalHeight, _textureID, _textureTileCount))
            _textureID += 1
            _currentTop -= CSng(layerRow("layer_height"))
        Next
    End Sub


#End Region

#Region "   Instance operations -- delegate to layers   "
    ''' <summary>
    ''' Delegates to each layer and returns its current entity.
    ''' </summary>
    Friend Function GetProfileAsEntities() As List(Of Entity)
        Dim entities As New List(Of Entity)
        For Each pl As ProfileLayerAsBox In _profileLayers
            ' Define rebuilds the mesh, so the returned entities are new objects. Entities handed
            ' out earlier, such as those in a viewport from GetProfileAsBox, are no longer the
            ' ones the layers hold.
            pl.Define()
            entities.Add(pl.Entity)
        Next
        Return entities
    End Function

#End Region


End Class
