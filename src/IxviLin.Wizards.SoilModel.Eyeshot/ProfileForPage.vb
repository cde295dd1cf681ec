' Builds a flat soil-profile section as a stack of layer meshes between a starting top elevation
' and an absolute bottom elevation. The constructor stores the width, point type, floor, starting
' top and length units, then calls Define, which reads those values and the layer rows held by the
' base class. Define walks the rows downward. It converts each layer height by the units factor,
' clips it at the floor and gives each kept layer the next texture ID; the last row is stretched
' down to the floor.
Imports devDept.Geometry
Imports devDept.Graphics
Imports devDept.Eyeshot.Entities
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Labels
Imports IxviLin.Wizards.SoilModel.Core
Imports IxviLin.Wizards.Core
Imports System.Data
Imports IxviLin.Common.Visualisation3d.Eyeshot


''' <summary>
''' This two dimensional section is created for purposes of measuring it. Used in PageTables and PageReports
''' Mimic class only. But brilliant should be it.
''' </summary>
Friend Class ProfileForPage
    Inherits ProfileTextureBase

    Protected _profileWidth As Single
    Protected _soilPointType As EnumSoilPointType
    Protected _absoluteBottomZ As Single
    ''' <summary>
    ''' Its Factor divides every layer height read from the rows before that height is used as an
    ''' elevation.
    ''' </summary>
    Protected ReadOnly _unitsLength As UnitStructure

    ''' <summary>
    ''' Profile can be only two layer- top Rectangle and Bottom Rectangle to limit the depth of the profile
    ''' </summary>
    Friend Sub New(ByRef profileRow As DataRow, ByVal startTextureID As Integer, ByVal profileWidth As Single, ByVal soilPointType As EnumSoilPointType, ByVal topZ As Single, ByVal bottomZ As Single, ByRef unitsLength As UnitStructure)

        MyBase.New(profileRow, startTextureID, 2)

        _profileWidth = profileWidth
        _soilPointType = soilPointType
        _absoluteBottomZ = bottomZ
        ' The starting top must be set before Define runs, because it is the top of the first
        ' layer and is lowered as each layer is added.
        _currentTop = topZ
        _unitsLength = unitsLength
        Define()
    End Sub

    Protected Overrides Sub Define()

        Dim parentRow As DataRow
        Dim currentBottomZ As Single

        Dim ind As Integer
        Dim tooLow As Boolean
        ' Covers every row except the last, which is handled after the loop; on exit ind equals
        ' the last index, and with one row the loop body is skipped and ind stays 0.
        For ind = 0 To _layerRows.GetUpperBound(0) - 1 Step 1
            tooLow = False
            parentRow = _layerRows(ind).GetParentRow("x0_Layer_x0_ProfileLayers")

            ' With a fixed top, the bottoms run down from _fixedTop (also divided by the factor)
            ' independently of _currentTop; otherwise each bottom is the running top minus the
            ' converted height.
            If _hasFixedTop Then
                If ind = 0 Then
                    currentBottomZ = CSng((_fixedTop - CDbl(_layerRows(ind).Item("layer_height"))) / _unitsLength.Factor)
                Else
                    currentBottomZ -= CSng(CDbl(_layerRows(ind).Item("layer_height")) / _unitsLength.Factor)
                End If
            Else
                currentBottomZ = _currentTop - CSng(CDbl(_layerRows(ind).Item("layer_height")) / _unitsLength.Factor)
            End If

            If currentBottomZ < _absoluteBottomZ Then
                currentBottomZ = _absoluteBottomZ
            End If

            ' A layer whose bottom was clamped up to the running top has no thickness and is
            ' skipped.
            If currentBottomZ >= _currentTop Then
                tooLow = True
            End If

            If Not tooLow Then
                _profileLayers.Add(New ProfileLayerAsRichMesh(parentRow, _layerRows(ind), currentBottomZ, _currentTop, _profileWidth, _textureID, _textureTileCount, _soilPointType))
                _textureID += 1
                ' This sets _currentTop to currentBottomZ, so the next layer starts where this one
                ' ended.
                _currentTop -= (_currentTop - currentBottomZ)
            End If
        Next

        ' With no rows, a single layer with no data spans the whole range from top to floor.
        If _layerRows.GetUpperBound(0) = -1 Then

            _profileLayers.Add(New ProfileLayerAsRichMesh(Nothing, Nothing, _absoluteBottomZ, _currentTop, _profileWidth, _textureID, _textureTileCount, _soilPointType))

        Else
            ' The last row ignores its own height and reaches the floor. For example, top 10,
            ' floor 0, heights 3, 4, 5 and factor 1 give 10-7, 7-3, 3-0; with floor 5 the second
            ' becomes 7-5 and the last is dropped.
            parentRow = _layerRows(ind).GetParentRow("x0_Layer_x0_ProfileLayers")
            If Not (_currentTop <= _absoluteBottomZ) Then
                _profileLayers.Add(New ProfileLayerAsRichMesh(parentRow, _layerRows(ind), _absoluteBottomZ, _currentTop, _profileWidth, _textureID, _textureTileCount, _soilPointType))
            End If
        End If

    End Sub
End Class
