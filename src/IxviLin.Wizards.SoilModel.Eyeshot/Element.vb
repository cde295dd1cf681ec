' Abstract element that reads an element row and a pipe-dimension row into protected fields, then
' calls Define so a subclass can build from them. TYPE decides which columns are read. WEAK and
' JOINT skip length, pipe dimensions and position and are flagged weak, while BEND, ELAS, SUPB and
' SUPE also read RADIUS and THETA. If either row is Nothing, no column is read and Define is not
' called.
Imports devDept.Geometry

Public MustInherit Class Element

#Region "member declarations"
    ' when adding element type here, also correct default constructor
    Protected _length As Single
    Protected _wallthickness As Single
    Protected _elementnr As Integer
    Protected _type As String
    Protected _diameter As Single
    Protected _radius As Single
    Protected _theta As Single
    Protected _isBendOrElastic As Boolean
    Protected _isWeak As Boolean
    Protected _startPoint As Point3D
    Protected _endPoint As Point3D
    Protected _elementPoint As Point3D
#End Region

#Region "public properties"
    Public ReadOnly Property ElementLength As Single
        Get
            Return _length
        End Get
    End Property

    Public ReadOnly Property ElementNumber As Single
        Get
            Return _elementnr
        End Get
    End Property

    Public ReadOnly Property ElementDiameter As Single
        Get
            Return _diameter
        End Get
    End Property

    Public ReadOnly Property ElementWallthickness As Single
        Get
            Return _wallthickness
        End Get
    End Property

    Public ReadOnly Property ElementType As String
        Get
            Return _type
        End Get
    End Property

    Public ReadOnly Property IsBendElement As Boolean
        Get
            Return _isBendOrElastic
        End Get
    End Property

    Public ReadOnly Property IsWeak As Boolean
        Get
            Return _isWeak
        End Get
    End Property

    Public ReadOnly Property ElementRadius As Single
        Get
            Return _radius
        End Get
    End Property

    Public ReadOnly Property ElementTheta As Single
        Get
            Return _theta
        End Get
    End Property

    Public ReadOnly Property ElementPosition As Point3D
        Get
            Return _elementPoint
        End Get
    End Property
#End Region

#Region "Protected methods"
    ''' <summary>
    ''' Implement this method. It's called by the base classes constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub Define()
#End Region

    ''' <summary>
    ''' The flags are cleared first, so they are False even when the rows are missing.
    ''' </summary>
    Public Sub New(ByRef elementRow As DataRow, ByRef pipedimRow As DataRow, startPoint As Point3D, endPoint As Point3D)

        _isBendOrElastic = False
        _isWeak = False

        If Not IsNothing(elementRow) AndAlso
           Not IsNothing(pipedimRow) Then

            _elementnr = CInt(elementRow("ELEM"))

            _type = Trim(CType(elementRow("TYPE"), String))
            _startPoint = startPoint
            _endPoint = endPoint


            If Not (_type = "WEAK" Or _type = "JOINT") Then
                _length = CSng(elementRow("LENGTH"))
                _diameter = CSng(pipedimRow("DOUT"))
                ' Wall thickness is read from the column T_NOM, so the pipe-dimension table must
                ' have a column with exactly that name.
                _wallthickness = CSng(pipedimRow("T_NOM"))
                _elementPoint = New Point3D(CDbl(elementRow("X")), CDbl(elementRow("Y")), CDbl(elementRow("Z")))
            Else
                _isWeak = True
            End If

            If _type = "BEND" OrElse _type = "ELAS" OrElse _type = "SUPB" OrElse _type = "SUPE" Then
                _isBendOrElastic = True
                _radius = CSng(elementRow("RADIUS"))
                _theta = CSng(elementRow("THETA"))
            End If

            ' Define runs from the base constructor, before the derived class's field initializers
            ' and constructor body, so it can rely only on the fields set above.
            Define()


        End If

    End Sub

End Class
