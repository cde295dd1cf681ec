''' <summary>
''' What PleImporter2 gathers about one ident: its node and coordinates, the elements around it,
''' the pipe data before and after it, and the steps found there.
''' </summary>
Friend Class IdentData

    ''' <summary>
    ''' The kind of SIS step at an ident: none, inside the inner pipe only, or a transition.
    ''' </summary>
    Friend Enum SisType
        None = 0
        OnlyInner = 1
        SoilToInner = 2
        InnerToSoil = 3
    End Enum

    Friend Name As String
    Friend Node As Integer
    Friend X As Double
    Friend Y As Double
    Friend Z As Double
    Friend ReadOnly DataBefore As New Physicals
    Friend ReadOnly DataAfter As New Physicals
    Friend ReadOnly Element As New Element
    Friend ReadOnly PrevElement As New Element
    Friend ReadOnly NextElement As New Element
    Friend HasDataStep As Boolean
    Friend HasDataKink As Boolean
    Friend HasSisStep As SisType = SisType.None
    Friend IsVerticalBefore As Boolean
    Friend IsVerticalAfter As Boolean

    ''' <summary>
    ''' The element ending at the ident is numbered one below the ident's node.
    ''' </summary>
    Friend ReadOnly Property PrevNode As Integer
        Get
            Return Node - 1
        End Get
    End Property

    Friend ReadOnly Property HasPrevNode As Boolean
        Get
            Return PrevElement.Type <> Element.ElementType.None
        End Get
    End Property

    Friend ReadOnly Property HasNextNode As Boolean
        Get
            Return Element.Type <> Element.ElementType.None
        End Get
    End Property

    Friend ReadOnly Property HasAfterNextNode As Boolean
        Get
            Return NextElement.Type <> Element.ElementType.None
        End Get
    End Property

    Friend ReadOnly Property HasVerticalStep As Boolean
        Get
            Return IsVerticalBefore <> IsVerticalAfter
        End Get
    End Property

    Friend Sub SetElement(type As Element.ElementType, isVertical As Boolean, isOnInnerSis As Boolean)
        SetValues(Element, type, isVertical, isOnInnerSis)
    End Sub

    Friend Sub SetPrevElement(type As Element.ElementType, isVertical As Boolean, isOnInnerSis As Boolean)
        SetValues(PrevElement, type, isVertical, isOnInnerSis)
    End Sub

    Friend Sub SetNextElement(type As Element.ElementType, isVertical As Boolean, isOnInnerSis As Boolean)
        SetValues(NextElement, type, isVertical, isOnInnerSis)
    End Sub

    ''' <summary>
    ''' An ident between two bend elements lies on the bend itself.
    ''' </summary>
    Friend Function IsBendTangent() As Boolean
        Return PrevElement.Type = Element.ElementType.BendElas AndAlso Element.Type = Element.ElementType.BendElas
    End Function

    ''' <summary>
    ''' An ident where a tee element ends with no element beyond it.
    ''' </summary>
    Friend Function IsTeeEndpoint() As Boolean
        Return (PrevElement.Type = Element.ElementType.Tee AndAlso Not HasNextNode) OrElse
               (Element.Type = Element.ElementType.Tee AndAlso Not HasPrevNode)
    End Function

    ''' <summary>
    ''' An ident with the inner pipe of a SIS section on both sides.
    ''' </summary>
    Friend Function IsOnInnerSis() As Boolean
        Return PrevElement.IsOnInnerSis AndAlso Element.IsOnInnerSis
    End Function

    Private Shared Sub SetValues(element As Element, type As Element.ElementType, isVertical As Boolean, isOnInnerSis As Boolean)
        element.Type = type
        element.IsVertical = isVertical
        element.IsOnInnerSis = isOnInnerSis
    End Sub

End Class
