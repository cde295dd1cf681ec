''' <summary>
''' represents 1 element of hte chaining
''' </summary>
Friend Class Element

    ''' <summary>
    ''' describes the type of element
    ''' </summary>
    Friend Enum ElementType
        ''' <summary>
        ''' The values are set explicitly and skip 5 to 8, so an Integer cast to this type need
        ''' not match a named member.
        ''' </summary>
        None = 0
        Pipe = 1
        BendElas = 2
        WeakJoint = 3
        Tee = 4
        Other = 9
    End Enum

    ''' <summary>
    ''' describes the vertical assignment between the two points of an element
    ''' </summary>
    Friend Enum VerticalAssignment
        None = 0
        Horizontal = 1
        Vertical = 2
        HorizontalJumpVertical = 3
        VerticalJumpHorizontal = 4
    End Enum

    ''' <summary>
    ''' A new element has type None and verticality None until these are assigned.
    ''' </summary>
    Private _type As ElementType = ElementType.None
    Private _verticality As VerticalAssignment = VerticalAssignment.None
    ''' <summary>
    ''' Setting Verticality does not change this flag, so the two have to be kept consistent
    ''' separately.
    ''' </summary>
    Friend IsVertical As Boolean = False
    Friend IsOnInnerSis As Boolean

    ''' <summary>
    ''' gets / sets the element type
    ''' </summary>
    Friend Property Type() As ElementType
        Get
            Return _type
        End Get
        Set(ByVal value As ElementType)
            _type = value
        End Set
    End Property

    ''' <summary>
    ''' classifiies the elements verticality
    ''' </summary>
    Friend Property Verticality() As VerticalAssignment
        Get
            Return _verticality
        End Get
        Set(ByVal value As VerticalAssignment)
            _verticality = value
        End Set
    End Property

End Class
