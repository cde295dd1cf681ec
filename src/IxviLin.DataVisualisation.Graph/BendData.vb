' Holds one bend, with its number, centre and two tangent points, each kept in data units (Double)
' and drawing units (Single).
Imports IxviLin.Common.Utils


Public Structure BendData

#Region "Declarations"
    '
    '
    ' General information
    '
    Public BendNr As Integer
    '
    Public CenterX As Double
    ''' <summary>
    ''' Scaled copies are Single to match drawing coordinates.
    ''' </summary>
    Public CenterScaledX As Single
    Public CenterY As Double
    Public CenterScaledY As Single
    '
    Public Tangent1X As Double
    Public Tangent1ScaledX As Single
    Public Tangent1Y As Double
    Public Tangent1ScaledY As Single
    '
    Public Tangent2X As Double
    Public Tangent2ScaledX As Single
    Public Tangent2Y As Double
    Public Tangent2ScaledY As Single
    '
    Public Ident As String
#End Region

End Structure
