' Holds one soil layer built from a profile-layer row and its parent layer row. It keeps a name,
' simplified soil type, order, nominal height and named soil values, plus the absolute top and
' bottom that SoilProfile sets later through SetAbsoluteLayerLocation. Soil values are read by
' name through the default property and feed SoilProfile's averages. GetPhiValueForEreal gives a
' phi value from a linear relation chosen by the unsimplified soil type.
Imports IxviLin.Common.UI

Public Enum WizardTable
  SLAYER = 1
  SPROF
  SPRLAY
  SLOC
  SSET
  SLEVELS
  SHORSAND
  SHORCLAY
  SVERSAND
  SVERCLAY
  SSTIF
  SDOME
End Enum


Public Enum InputTable
  KLH = 1
  KLS
  KLT
  F
  UF
  RVS
  RVT
  RH
  SOILNB
End Enum

Public Class SoilProfileLayer
  Private ReadOnly _isCustom As Boolean
  Private ReadOnly _name As String
  Private _zTop As Double
  Private _zBottom As Double
  Private ReadOnly _soilType As EnumSoilType
  ''' <summary>
  ''' Keeps layer_type as stored, before the Clay/Sand folding, for GetPhiValueForEreal.
  ''' </summary>
  Private ReadOnly _soilTypeNonSimplified As EnumSoilType
  Private ReadOnly _soilSubtype As EnumSoilSubtype
  ''' <summary>
  ''' Height from the row; Height returns the larger of this and the placed span.
  ''' </summary>
  Private ReadOnly _height As Double
  Private ReadOnly _order As Integer
  Private ReadOnly _soilValues As Collection

  Public ReadOnly Property IsCustom As Boolean
    Get
      Return _isCustom
    End Get
  End Property

  Public ReadOnly Property Name As String
    Get
      Return _name
    End Get
  End Property

  Public ReadOnly Property ZTop As Double
    Get
      Return _zTop
    End Get
  End Property

  Public ReadOnly Property ZBottom As Double
    Get
      Return _zBottom
    End Get
  End Property

  ''' <summary>
  ''' A layer placed at 10–8 with a row height of 3 reports 3; stretched to 10–6, it reports 4.
  ''' </summary>
  Public ReadOnly Property Height As Double
    Get
      Return Math.Max(_zTop - _zBottom, _height)
    End Get
  End Property

  Public ReadOnly Property Order As Integer
    Get
      Return _order
    End Get
  End Property

  Public ReadOnly Property SoilType As EnumSoilType
    Get
      Return _soilType
    End Get
  End Property


  ''' <summary>
  ''' A missing or null value goes to Messages.BugMsg, after which the getter yields 0.
  ''' </summary>
  Default Public ReadOnly Property SoilValue(ByVal soilValueName As String) As Double
    Get
      If _soilValues.Contains(soilValueName) AndAlso Not IsDBNull(_soilValues(soilValueName)) Then
        Return _soilValues(soilValueName)
      Else
        Messages.BugMsg("Missing soil value " & soilValueName & " for soil layer " & Name,
                        "Reading SoilProfileLayer.SoilValue()", True)
      End If
      Return 0
    End Get
  End Property


  Sub New(ByRef profileLayerRow As DataRow)
    Dim layerRow As DataRow = profileLayerRow.GetParentRow("x0_Layer_x0_ProfileLayers")
    If Not IsNothing(layerRow) Then
      _name = layerRow("layer_name")
      _soilType = CInt(layerRow("layer_type"))
      _isCustom = Not layerRow("layerIsLocked")
      ' Peat folds into Clay, and Gravel and Loam fold into Sand, so SoilType reports only Clay or
      ' Sand for these five types.
      Select Case _soilType
        Case EnumSoilType.Clay, EnumSoilType.Peat
          _soilType = EnumSoilType.Clay
        Case EnumSoilType.Sand, EnumSoilType.Gravel, EnumSoilType.Loam
          _soilType = EnumSoilType.Sand
      End Select
      _soilTypeNonSimplified = CInt(layerRow("layer_type"))

      If IsDBNull(layerRow("layer_subtype")) Then
        ' A null subtype becomes -1, which GetPhiValueForEreal handles through its Case Else.
        _soilSubtype = -1
      Else
        _soilSubtype = CInt(layerRow("layer_subtype"))
      End If
      _order = CInt(profileLayerRow("layer_order"))
      ' Negative orders map to 0-based positions: -1 becomes 0 and -2 becomes 1.
      If _order < 0 Then _order = -_order - 1
      _height = CDbl(profileLayerRow("layer_height"))
      _soilValues = New Collection
      ' Every column from index 7 on becomes a soil value keyed by its column name, nulls
      ' included; earlier columns are not copied.
      For i As Integer = 7 To layerRow.Table.Columns.Count - 1
        _soilValues.Add(layerRow(i), layerRow.Table.Columns(i).ColumnName)
      Next

      ' The layer row must have a delta column. When it is null, clay layers (peat included) get
      ' two thirds of phi and all others get 20.
      If IsDBNull(_soilValues("delta")) Then
        _soilValues.Remove("delta")
        If _soilType = EnumSoilType.Clay Then
          _soilValues.Add(2 / 3 * _soilValues("phi"), "delta")
        Else
          _soilValues.Add(20, "delta")
        End If
      End If
    Else
      Messages.BugMsg("Error creating soil profile layer", "Soil layer row not found", True)
    End If
  End Sub

  Public Sub SetAbsoluteLayerLocation(zTopLayer As Double, zBottomLayer As Double)
    _zTop = zTopLayer
    _zBottom = zBottomLayer
  End Sub

  Public Sub AddSoilValue(soilValueName As String, value As Double)
    _soilValues.Add(value, soilValueName)
  End Sub

  Public Sub AddSoilValues(names() As String, values() As Double)
    If names.GetUpperBound(0) = values.GetUpperBound(0) Then
      For i As Integer = 0 To names.GetUpperBound(0)
        _soilValues.Add(values(i), names(i))
      Next
    End If
  End Sub

  ''' <summary>
  ''' Each non-custom type uses its own straight line in Ereal, and a missing or unknown sand
  ''' subtype uses the clean-sand line. Custom sand returns its stored phi; Clay, Peat and any other
  ''' type return 0.
  ''' </summary>
  Public Function GetPhiValueForEreal(Ereal As Double) As Double
    Select Case _soilTypeNonSimplified
      Case EnumSoilType.Gravel
        Return 0.1222 * Ereal + 26.526
      Case EnumSoilType.Sand
        If _isCustom Then
          Return _soilValues("phi")
        Else

          Select Case _soilSubtype
            Case EnumSoilSubtype.SandClean
              Return 0.1038 * Ereal + 28.019
            Case EnumSoilSubtype.SandSlightlySilty
              Return 0.3667 * Ereal + 14.167
            Case EnumSoilSubtype.SandHighlySilty
              Return 0.3333 * Ereal + 20
            Case Else
              Return 0.1038 * Ereal + 28.019
          End Select
        End If
      Case EnumSoilType.Loam
        Return 0.4873 * Ereal + 28.242
    End Select
    Return 0.00
  End Function

End Class
