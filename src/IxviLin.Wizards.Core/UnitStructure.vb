''' <summary>
''' Structure to define the units used by a wizard. 
''' </summary>
Public Structure UnitStructure
    ''' <summary>
    ''' Gets the ID of the Unit.
    ''' </summary>
    Public ReadOnly Property ID() As Integer
        Get
            Return _id
        End Get
    End Property
    ''' <summary>
    ''' Each field is set only by the constructor, so an instance cannot change after it is created.
    ''' </summary>
    Private _id As Integer

    ''' <summary>
    ''' Gets the description of a unit.
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property
    Private _description As String

    ''' <summary>
    ''' Gets the unit.
    ''' </summary>
    Public ReadOnly Property Unit() As String
        Get
            Return _unit
        End Get
    End Property
    Private _unit As String

    ''' <summary>
    ''' Gets the factor.
    ''' </summary>
    Public ReadOnly Property Factor() As Double
        Get
            Return _factor
        End Get
    End Property
    ''' <summary>
    ''' A default instance has Factor 0, ID 0 and Nothing strings, so it must not be mistaken for a
    ''' real unit.
    ''' </summary>
    Private _factor As Double

    ''' <summary>
    ''' Create new UnitsStructure.
    ''' </summary>
    ''' <param name="id">[Integer] ID of the units (not ID of the index!)</param>
    ''' <param name="description">[String] Description of the units.</param>
    ''' <param name="unit">[String] Unit symbol.</param>
    ''' <param name="factor">[Double] Factor to translate this values.units to the internally used units.</param>
    Public Sub New(ByVal id As Integer, ByVal description As String, ByVal unit As String, ByVal factor As Double)
        _id = id
        _description = description
        _unit = unit
        ' Factor is stored as given; no range is checked, so zero or negative values are accepted.
        _factor = factor
    End Sub
End Structure
