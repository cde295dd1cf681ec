' Builds the soil layering at one pipe point from a profile row and that row's layer rows in the
' same DataSet, then answers depth-range queries over those layers. The constructor turns each
' layer height into absolute top and bottom levels. It starts from a fixed top or from the point's
' ground level, skips layers lying above ground, and stretches the lowest layer to 1.5 pipe
' diameters below the pipe centre when needed, setting warning flags as it goes.
' GetSoilLayersByRange is the shared filter. GetHeight and GetAverage clip its layers to the asked
' range and let the lowest layer reach the range bottom.
Imports IxviLin.Common.UI

Public Enum EnumDeformationSpeed
  Slow
  Fast
End Enum

Public Enum EnumInstallationMethod
  TrenchUnCompressed
  TrenchCompressed
  Boring
  HDD
End Enum

Public Enum EnumSoilNB
  Neutral
  Real
End Enum

Public Enum EnumSoilType
  ''' <summary>
  ''' NotDefined (0) is what GetAverage takes to mean every soil type.
  ''' </summary>
  NotDefined = 0
  Sand = 1
  Clay
  Peat
  Gravel
  Loam
End Enum

Public Enum EnumSoilSubtype
  SandClean = 1
  SandSlightlySilty
  SandHighlySilty
End Enum

Public Enum EnumSoilPointType
  AtPipePoint = 1
  ToPipePoint
  FromPipePoint
End Enum

Public Class SoilProfile
  ''' <summary>
  ''' The constructor compares profile_id with this value; on a match it sets IsEmpty and builds no
  ''' layers.
  ''' </summary>
  Public Const EmptyProfileID As Integer = -13
  Public Const EmptyProfileSISID As Integer = -12
  Public Const ProfilePlaceholderID As Integer = -1
  Public Const EmptyProfileName As String = "--[Empty Profile]--"

  ''' <summary>
  ''' Only the data-row constructor sets these flags. TopGroundWarn means the first kept layer
  ''' starts from a fixed top that lies below the point's ground level.
  ''' </summary>
  Public ReadOnly TopGroundWarn As Boolean = False
  Public ReadOnly BottomGroundWarn As Boolean = False
  Public ReadOnly BottomPipeWarn As Boolean = False
  Public ReadOnly BottomPipeNeededWarn As Boolean = False

  Private ReadOnly _name As String
  ''' <summary>
  ''' Layers are keyed by their Order as text and kept in the order they were added. Index Count
  ''' (1-based) is the lowest layer, which the range queries treat specially.
  ''' </summary>
  Private ReadOnly _soilLayers As Collection
  Private ReadOnly _hasFixedTop As Boolean
  Private ReadOnly _fixedTop As Integer = 0
  Private ReadOnly _isEmpty As Boolean = False
  Private ReadOnly _allCustomLayers As Boolean = True

  Public ReadOnly Property Name As String
    Get
      Return _name
    End Get
  End Property


  Public ReadOnly Property AllCustomLayers As Boolean
    Get
      Return _allCustomLayers
    End Get
  End Property

  ''' <summary>
  ''' A missing key shows a message box and returns Nothing instead of throwing.
  ''' </summary>
  Default Public ReadOnly Property SoilLayer(layerName As String) As SoilProfileLayer
    Get
      If _soilLayers.Contains(layerName) Then
        Return _soilLayers(layerName)
      Else
        MsgBox("Missing soil layer " & layerName & " for soil profile " & _name)
      End If
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property IsEmpty As Boolean
    Get
      Return _isEmpty
    End Get
  End Property

  Private Sub New(name As String)
    _name = name
    _soilLayers = New Collection
  End Sub

  Sub New(ByRef profileRow As DataRow, ByRef pipePoint As PipePoint)
    Me.New(profileRow("profile_name").ToString)
    Dim rows() As DataRow
    Dim row As DataRow
    Dim layer As SoilProfileLayer
    Dim passedGroundLevel As Boolean
    Dim zt As Double
    Dim pointgl As Double

    ' An empty profile leaves the constructor with no layers, no fixed top and every warning
    ' False.
    If profileRow("profile_id").ToString = EmptyProfileID.ToString Then
      _isEmpty = True
      Exit Sub
    End If


    _hasFixedTop = Not IsDBNull(profileRow("fixedTop"))
    If _hasFixedTop Then
      _fixedTop = profileRow("fixedTop")
    End If

    pointgl = pipePoint.GLevel


    ' Select sorts rows ascending by layer_order. When the first order is negative the rows are
    ' reversed, so orders -3, -2, -1 are walked as -1, -2, -3.
    rows = profileRow.Table.DataSet.Tables("x0_ProfileLayers").Select("profile_id = " & profileRow("profile_id").ToString, "layer_order")
    If rows.GetUpperBound(0) >= 0 AndAlso Not IsDBNull(rows(0)("layer_order")) AndAlso Not rows(0)("layer_order") >= 0 Then
      Array.Reverse(rows)
    End If


    For r As Integer = 0 To rows.GetUpperBound(0)
      row = rows(r)
      layer = New SoilProfileLayer(row)
      passedGroundLevel = False
      ' Each height is taken off the previous level. With no fixed top, ground 10 and heights 2
      ' then 3 give layers 10–8 and 8–5. With a fixed top of 12, the first bottom is 12 minus its
      ' height. A null height leaves zt at its previous value.
      If Not IsDBNull(row("layer_height")) Then
        If _hasFixedTop Then
          If r = 0 Then
            zt = _fixedTop - row("layer_height")
          Else
            zt = zt - row("layer_height")
          End If
        Else
          zt = pointgl - row("layer_height")
        End If
        ' A layer whose bottom is at or above the current level is skipped, unless it is the last
        ' row. For example, fixed top 12, ground 10 and a first height of 1 give zt 11, so that
        ' layer is dropped and pointgl stays 10.
        If zt >= pointgl AndAlso r < rows.GetUpperBound(0) Then passedGroundLevel = True
      End If

      If Not passedGroundLevel Then
        If _hasFixedTop Then
          If pointgl > _fixedTop AndAlso r = 0 Then
            TopGroundWarn = True
          End If
        End If

        ' Any kept layer whose layer row is locked clears AllCustomLayers.
        If CBool(row.GetParentRow("x0_Layer_x0_ProfileLayers")("layerIsLocked")) Then _allCustomLayers = False

        layer.SetAbsoluteLayerLocation(pointgl, zt)
        ' A second layer with the same Order raises an error, because Collection keys must be
        ' unique.
        AddSoilLayer(layer.Order, layer)

        ' The next kept layer starts where this one ends.
        pointgl = zt
      End If
    Next

    If _soilLayers.Count > 0 Then

      ' The last added item is the lowest layer.
      layer = DirectCast(_soilLayers(_soilLayers.Count), SoilProfileLayer)

      ' BottomGroundWarn means even the lowest layer ends above ground level.
      If layer.ZBottom > pipePoint.GLevel Then
        BottomGroundWarn = True
      End If

      ' Take pipe Z 5 and diameter 1. A lowest bottom of 4.8 is above the pipe bottom 4.5, so the
      ' layer is stretched to 3.5 and BottomPipeWarn is set. A bottom of 4.0 takes the next
      ' branch, is stretched to 3.5 and sets BottomPipeNeededWarn. A bottom of 3.5 or lower is
      ' left alone.
      If layer.ZBottom > pipePoint.ZCoordinate - 0.5 * pipePoint.Diameter Then

        ' if the bottom of the lowest soil layer is above the bottom of the pipe extend this last layer to 1.5D below the pipe center
        layer.SetAbsoluteLayerLocation(layer.ZTop, pipePoint.ZCoordinate - 1.5 * pipePoint.Diameter)
        If Not BottomGroundWarn Then
          BottomPipeWarn = True
        End If
      ElseIf layer.ZBottom > pipePoint.ZCoordinate - 1.5 * pipePoint.Diameter Then
        ' if the pipe center is less than 1.5D above the bottom of lowest soil layer extend this layer to 1.5D below the pipe center
        layer.SetAbsoluteLayerLocation(layer.ZTop, pipePoint.ZCoordinate - 1.5 * pipePoint.Diameter)
        If Not BottomGroundWarn Then
          BottomPipeNeededWarn = True
        End If
      End If
    End If
  End Sub

  Public Sub AddSoilLayer(order As Integer, ByRef soilLayer As SoilProfileLayer)
    _soilLayers.Add(soilLayer, order)
  End Sub

  ''' <summary>
  ''' Adds nothing when the two arrays differ in length; a repeated name raises an error.
  ''' </summary>
  Public Sub AddSoilValues(names() As String, soilLayers() As SoilProfileLayer)
    If names.GetUpperBound(0) = soilLayers.GetUpperBound(0) Then
      For i As Integer = 0 To names.GetUpperBound(0)
        _soilLayers.Add(soilLayers(i), names(i))
      Next
    End If
  End Sub

  ''' <summary>
  ''' Sums, inside zTop..zBottom, the thickness of layers of one simplified type; a layer at 10–8
  ''' with range 9–5 adds 1. Peat, Gravel and Loam layers report Clay or Sand, so asking for those
  ''' three types sums nothing.
  ''' </summary>
  Public Function GetHeight(zTop As Double, zBottom As Double, soilType As EnumSoilType) As Double
    Dim sum As Double = 0
    Dim layerTop As Double
    Dim layerBottom As Double
    Dim layers As List(Of SoilProfileLayer) = GetSoilLayersByRangeAndType(zTop, zBottom, soilType)
    If IsNothing(layers) Then Return 0
    For Each item In layers
      layerTop = Math.Min(item.ZTop, zTop)
      layerBottom = Math.Max(item.ZBottom, zBottom)
      ' The lowest layer counts down to zBottom even below its own bottom. A last layer at 5–3
      ' with range 6–1 adds 4, not 2.
      If item.Equals(_soilLayers(_soilLayers.Count)) Then
        If item.ZBottom > zBottom Then
          layerBottom = zBottom
        End If
      End If
      sum += layerTop - layerBottom
    Next
    Return sum
  End Function

  ''' <summary>
  ''' Returns the thickness-weighted mean of one named soil value. A missing bound means unbounded,
  ''' and soilType 0 means every type. Layers at 10–8 with value 30 and 8–5 with value 20 over range
  ''' 9–6 give (1·30 + 2·20)/3 ≈ 23.3.
  ''' </summary>
  Public Function GetAverage(soilValueName As String, zTop As Double?, zBottom As Double?, Optional soilType As EnumSoilType = 0) As Double
    Dim sum As Double = 0
    Dim sumHeight As Double = 0
    Dim layerTop As Double
    Dim layerBottom As Double
    Dim layerHeight As Double
    Dim zt As Double = zTop.GetValueOrDefault(Double.MaxValue)
    Dim zb As Double = zBottom.GetValueOrDefault(Double.MinValue)
    Dim layers As List(Of SoilProfileLayer)
    If soilType > 0 Then
      layers = GetSoilLayersByRangeAndType(zt, zb, soilType)
    Else
      layers = GetSoilLayersByRange(zt, zb)
    End If

    If IsNothing(layers) Then Return 0
    If layers.Count = 0 Then Return 0

    For Each item In layers
      layerTop = Math.Min(item.ZTop, zt)
      layerBottom = Math.Max(item.ZBottom, zb)
      ' The lowest layer is stretched to zb only when a bottom bound was given, so an open bottom
      ' is never stretched to Double.MinValue.
      If zBottom.HasValue AndAlso item.Equals(_soilLayers(_soilLayers.Count)) Then
        If item.ZBottom > zb Then
          layerBottom = zb
        End If
      End If
      layerHeight = layerTop - layerBottom
      sumHeight = sumHeight + layerHeight
      sum = sum + layerHeight * item(soilValueName)
    Next
    ' When nothing overlaps, the method returns 0 instead of dividing by zero.
    If sumHeight = 0 Then Return 0
    sum = sum / sumHeight
    Return sum
  End Function

  ''' <summary>
  ''' Keeps only layers whose simplified SoilType matches, in range order.
  ''' </summary>
  Public Function GetSoilLayersByRangeAndType(zTop As Double, zBottom As Double, soilType As EnumSoilType) As List(Of SoilProfileLayer)
    Dim layersInRange As List(Of SoilProfileLayer)
    Dim result As New List(Of SoilProfileLayer)
    layersInRange = GetSoilLayersByRange(zTop, zBottom)
    If IsNothing(layersInRange) Then Return Nothing
    For Each item In layersInRange
      If item.SoilType = soilType Then
        result.Add(item)
      End If
    Next
    Return result
  End Function

  ''' <summary>
  ''' Returns overlapping layers in collection order, and the lowest layer is tested as if it
  ''' reached zBottom.
  ''' </summary>
  Public Function GetSoilLayersByRange(zTop As Double, zBottom As Double) As List(Of SoilProfileLayer)
    Dim result As New List(Of SoilProfileLayer)
    Dim layerTop As Double
    Dim layerBottom As Double
    For Each item In _soilLayers
      Dim l As SoilProfileLayer = item
      layerTop = l.ZTop
      layerBottom = l.ZBottom
      If l.Equals(_soilLayers(_soilLayers.Count)) Then
        If l.ZBottom > zBottom Then
          layerBottom = zBottom
        End If
      End If
      If IsNothing(zTop) And IsNothing(zBottom) Then
        result.Add(l)
      Else
        If IsNothing(zTop) And layerTop > zBottom Then
          result.Add(l)
        Else
          If IsNothing(zBottom) And layerBottom < zTop Then
            result.Add(l)
          Else
            ' Overlap is strict, so a layer at 8–5 with range 10–8 only touches the bottom bound
            ' and is left out.
            If layerBottom < zTop And layerTop > zBottom Then
              result.Add(l)
            End If
          End If
        End If
      End If
    Next
    Return result
  End Function


End Class
