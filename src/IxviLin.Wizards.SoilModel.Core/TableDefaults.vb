''' <summary>
''' Holds the default uncertainty factors and accuracy for one input table, with shared helpers for
''' a table's description and a generated default-value label. The Uncertainty indexer maps a level
''' to a factor, with the mean level fixed at 1. UncLevel records the selected level, starting at
''' Low for UF and High for every other table.
''' </summary>
Public Class TableDefaults
  Enum UncertaintyLevel
    High = 1
    Mean
    Low
  End Enum

  ''' <summary>
  ''' Holds the table's enum number as text, so KLS is stored as "2".
  ''' </summary>
  ReadOnly _table As String
  Private _uncLow As Double
  Private _uncHigh As Double
  Private _accuracy As Double
  Private _uncLevel As UncertaintyLevel

  ReadOnly Property Table As String
    Get
      Return _table
    End Get
  End Property

  ''' <summary>
  ''' Mean always reads 1.0 and writing it does nothing; only High and Low are stored, and any other
  ''' level reads 0.
  ''' </summary>
  Default Property Uncertainty(ByVal level As UncertaintyLevel) As Double
    Get
      Select Case level
        Case UncertaintyLevel.High
          Return _uncHigh
        Case UncertaintyLevel.Mean
          Return 1.0
        Case UncertaintyLevel.Low
          Return _uncLow
      End Select
    End Get
    Set(ByVal value As Double)
      Select Case level
        Case UncertaintyLevel.High
          _uncHigh = value
        Case UncertaintyLevel.Mean
          'do nothing
        Case UncertaintyLevel.Low
          _uncLow = value
      End Select
    End Set
  End Property

  Property Accuracy As Double
    Get
      Return _accuracy
    End Get
    Set(value As Double)
      _accuracy = value
    End Set
  End Property

  Property UncLevel As UncertaintyLevel
    Get
      Return _uncLevel
    End Get
    Set(value As UncertaintyLevel)
      _uncLevel = value
    End Set
  End Property

  Sub New(table As InputTable, uncHigh As Double, uncLow As Double, accuracy As Double)
    _table = CInt(table)
    _uncLow = uncLow
    _uncHigh = uncHigh
    _accuracy = accuracy
    If Not table = InputTable.UF Then
      _uncLevel = UncertaintyLevel.High
    Else
      _uncLevel = UncertaintyLevel.Low
    End If
  End Sub

  ''' <summary>
  ''' Tables not listed give an empty string.
  ''' </summary>
  Public Shared Function GetTableDescription(table As InputTable) As String
    Select Case table
      Case InputTable.KLH
        Return "horizontal soil stiffness"
      Case InputTable.KLS
        Return "downward vertical soil stiffness"
      Case InputTable.KLT
        Return "upward vertical soil stiffness"
      Case InputTable.F
        Return "longitudinal soil friction"
      Case InputTable.UF
        Return "ultimate soil friction"
      Case InputTable.RVS
        Return "sub-soil bearing capacity"
      Case InputTable.RVT
        Return "top-soil reaction"
      Case InputTable.RH
        Return "horizontal soil reaction"
      Case InputTable.SOILNB
        Return "neutral top-soil load"
      Case Else
        Return ""
    End Select
  End Function

  ''' <summary>
  ''' Only SSET id 1 has text. Its fixed default is divided by force.Factor / length.Factor³ so that
  ''' it shows in the caller's force and length units. Other ids or tables return a bracketed
  ''' placeholder.
  ''' </summary>
  Public Shared Function GetGeneratedText(name As String, id As Integer, force As IxviLin.Wizards.Core.UnitStructure, length As IxviLin.Wizards.Core.UnitStructure) As String
    Select Case name
      Case "SSET"
        Select Case id
          Case 1
            Return "Volume weight of water (Default: " & 9.81 / 10 ^ 6 / (force.Factor / length.Factor ^ 3) & " " & force.Unit & "/" & length.Unit & "³)"
          Case Else
            Return "<unknown ID in table SSET>"
        End Select

      Case Else
        Return "<unknown table name>"
    End Select
  End Function
End Class
