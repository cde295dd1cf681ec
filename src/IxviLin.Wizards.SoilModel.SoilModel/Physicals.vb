''' <summary>
''' this represents the phsyical data of chaining in case there are different phsyical data within one chaining
''' </summary>
Friend Class Physicals
    ''' <summary>
    ''' A new instance starts empty, so every getter returns DBNull.Value until CheckEmpty finds
    ''' enough data.
    ''' </summary>
    Private _isEmpty As Boolean
    Private _waterLevelS As Object = DBNull.Value
    Private _waterLevelE As Object = DBNull.Value

    Private _groundLevelS As Object = DBNull.Value
    Private _groundLevelE As Object = DBNull.Value

    Private _diameter As Object = DBNull.Value
    Private _wallthickness As Object = DBNull.Value
    Private _youngsmodulus As Object = DBNull.Value

    ''' <summary>
    ''' changes the soil layers start depth
    ''' </summary>
    Friend Property GroundLevelS() As Object
        Get
            ' While the object counts as empty, this returns DBNull even if a value was
            ' stored. For example, with only GroundLevelS set, both ground level getters
            ' return DBNull until GroundLevelE is also set.
            If _isEmpty Then Return DBNull.Value
            Return _groundLevelS
        End Get
        Set(ByVal Value As Object)
            _groundLevelS = Value
            CheckEmpty()
        End Set
    End Property


    ''' <summary>
    ''' changes the soil layers end depth
    ''' </summary>
    Friend Property GroundLevelE() As Object
        Get
            If _isEmpty Then Return DBNull.Value
            Return _groundLevelE
        End Get
        Set(ByVal Value As Object)
            _groundLevelE = Value
            CheckEmpty()
        End Set
    End Property

    ''' <summary>
    ''' changes the soil layers water levelstart value
    ''' </summary>
    Friend Property WaterLevelS() As Object
        Get
            If _isEmpty Then Return DBNull.Value
            Return _waterLevelS
        End Get
        Set(ByVal Value As Object)
            _waterLevelS = Value
            CheckEmpty()
        End Set
    End Property

    ''' <summary>
    ''' changes the soil layers water level end value
    ''' </summary>
    Friend Property WaterLevelE() As Object
        Get
            If _isEmpty Then Return DBNull.Value
            Return _waterLevelE
        End Get
        Set(ByVal Value As Object)
            _waterLevelE = Value
            CheckEmpty()
        End Set
    End Property

    ''' <summary>
    ''' changes the soil layers diameter
    ''' </summary>
    Friend Property Diameter() As Object
        Get
            If _isEmpty Then Return DBNull.Value
            Return _diameter
        End Get
        Set(ByVal Value As Object)
            _diameter = Value
            CheckEmpty()
        End Set
    End Property

    Friend Property WallThickness() As Object
        Get
            If _isEmpty Then Return DBNull.Value
            Return _wallthickness
        End Get
        Set(ByVal Value As Object)
            _wallthickness = Value
            CheckEmpty()
        End Set
    End Property

    Friend Property YoungsModulus() As Object
        Get
            If _isEmpty Then Return DBNull.Value
            Return _youngsmodulus
        End Get
        Set(ByVal Value As Object)
            _youngsmodulus = Value
            CheckEmpty()
        End Set
    End Property

    ''' <summary>
    ''' returns true if the elements has ground level entered
    ''' </summary>
    Friend ReadOnly Property HasGroundLevel() As Boolean
        Get
            ' This reads the fields directly, so unlike the getters it ignores the empty flag.
            Return HasValue(_groundLevelS) And HasValue(_groundLevelE)
        End Get
    End Property

    ''' <summary>
    ''' returns true if the elements has phsyical values for water level start and end entered
    ''' </summary>
    Friend ReadOnly Property HasWaterLevel() As Boolean
        Get
            Return HasValue(_waterLevelS) And HasValue(_waterLevelE)
        End Get
    End Property

    ''' <summary>
    ''' returns true if the elements has diameter entered
    ''' </summary>
    Friend ReadOnly Property HasDiameter() As Boolean
        Get
            Return HasValue(_diameter)
        End Get
    End Property


    Friend ReadOnly Property HasWallThickness() As Boolean
        Get
            Return HasValue(_wallthickness)
        End Get
    End Property

    Friend ReadOnly Property HasYoungsModulus() As Boolean
        Get
            Return HasValue(_youngsmodulus)
        End Get
    End Property


    Friend Sub New()
        _isEmpty = True
    End Sub

    ''' <summary>
    ''' Ground and water levels count only as complete start/end pairs. Any one of diameter,
    ''' wall thickness or Young's modulus is enough on its own. Once the object is not empty,
    ''' the getters also return a lone start or end value that was stored earlier.
    ''' </summary>
    Private Sub CheckEmpty()
        _isEmpty = False
        If (HasValue(_groundLevelS) And HasValue(_groundLevelE)) Then Exit Sub
        If (HasValue(_waterLevelS) And HasValue(_waterLevelE)) Then Exit Sub
        If HasValue(_diameter) Then Exit Sub
        If HasValue(_wallthickness) Then Exit Sub
        If HasValue(_youngsmodulus) Then Exit Sub
        _isEmpty = True
    End Sub

    ''' <summary>
    ''' Both Nothing and DBNull mean no value. Any other object counts as a value, including
    ''' zero.
    ''' </summary>
    Private Function HasValue(ByVal data As Object) As Boolean
        If IsNothing(data) Then Return False
        If IsDBNull(data) Then Return False
        Return True

    End Function


End Class
