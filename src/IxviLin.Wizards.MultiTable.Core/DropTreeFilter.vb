Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' Draw filter of the layout tree: while tables are dragged it remembers the node under the
''' pointer and whether the drop goes above or below it, and draws the drop line there.
''' Invalidate asks the tree to repaint when the line moves or goes.
''' </summary>
Public Class DropTreeFilter
    Implements IUIElementDrawFilter

    Public Event Invalidate(ByVal sender As Object, ByVal e As EventArgs)

    Private _dropHighLightNode As UltraTreeNode
    Private _dropLinePosition As DropLinePositionEnum = DropLinePositionEnum.None

    Public ReadOnly Property DropHightLightNode As UltraTreeNode
        Get
            Return _dropHighLightNode
        End Get
    End Property

    Public ReadOnly Property DropLinePosition As DropLinePositionEnum
        Get
            Return _dropLinePosition
        End Get
    End Property

    ''' <summary>
    ''' The upper half of the node drops above it, the lower half below it.
    ''' </summary>
    Public Sub SetDropHighlightNode(ByVal node As UltraTreeNode, ByVal pointInTreeCoords As Point)
        Dim bounds As Rectangle = node.Bounds
        Dim position As DropLinePositionEnum = If(pointInTreeCoords.Y < bounds.Top + bounds.Height \ 2, DropLinePositionEnum.AboveNode, DropLinePositionEnum.BelowNode)
        If node IsNot _dropHighLightNode OrElse position <> _dropLinePosition Then
            _dropHighLightNode = node
            _dropLinePosition = position
            RaiseEvent Invalidate(Me, EventArgs.Empty)
        End If
    End Sub

    Public Sub ClearDropHighlight()
        If _dropHighLightNode Is Nothing Then Return
        _dropHighLightNode = Nothing
        _dropLinePosition = DropLinePositionEnum.None
        RaiseEvent Invalidate(Me, EventArgs.Empty)
    End Sub

    Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter
        If _dropHighLightNode IsNot Nothing AndAlso drawParams.Element.GetContext(GetType(UltraTreeNode)) Is _dropHighLightNode Then
            Return DrawPhase.AfterDrawElement
        End If
        Return DrawPhase.None
    End Function

    Public Function DrawElement(ByVal drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement
        Dim rect As Rectangle = drawParams.ElementResultRect
        Dim y As Integer = If(_dropLinePosition = DropLinePositionEnum.AboveNode, rect.Top, rect.Bottom - 1)
        Using pen As New Pen(SystemColors.ControlText, 2)
            drawParams.Graphics.DrawLine(pen, rect.Left, y, rect.Right, y)
        End Using
        Return False
    End Function

End Class
