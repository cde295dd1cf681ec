' Extends node data with the ident placed on that node: its name, the names of idents joined with
' it, a vertical assignment from PipePoint and an inner-pipe end indicator. The vertical
' assignment is worked out once in the constructor from the position of the chosen node row in its
' table, and the properties only return stored values.
Imports IxviLin.Wizards.SoilModel.Core

<Serializable()> Public Class IdentInfo : Inherits NodeInfo

    ' Consider joint areas
    Private ReadOnly _ident As String
    Private ReadOnly _verticalIndicator As PipePoint.VerticalAssignment
    Private ReadOnly _jointIdents As List(Of String)
    Private ReadOnly _innerPipeSISEndIndicator As PipePoint.InnerPipeSISEnd

    Public ReadOnly Property IdentName As String
        Get
            Return _ident
        End Get
    End Property

    Public ReadOnly Property VerticalIndicator As PipePoint.VerticalAssignment
        Get
            Return _verticalIndicator
        End Get
    End Property

    Public ReadOnly Property CoversMultipleIdents As Boolean
        Get
            ' Returns True only for a list of two or more names; a missing list or a single-entry
            ' list counts as one ident.
            If Not IsNothing(_jointIdents) AndAlso _jointIdents.Count > 1 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property JointIdentNames As String
        Get
            If IsNothing(_jointIdents) Then
                Return _ident
            Else
                ' A list holding "A" and "B" yields "A, B". An empty list yields an empty string,
                ' not the ident name.
                Return Join(_jointIdents.ToArray, ", ")
            End If
        End Get
    End Property

    Public ReadOnly Property InnerPipeSISEnd As PipePoint.InnerPipeSISEnd
        Get
            Return _innerPipeSISEndIndicator
        End Get
    End Property


    Public Sub New(ByVal identName As String, ByRef elementRow As DataRow, ByRef pipedimRow As DataRow, ByRef levelRow As DataRow,
                   ByRef firstNodeRow As DataRow, ByRef secondNodeRow As DataRow,
                   Optional ByVal useEndPoint As Boolean = False,
                   Optional ByRef continuedBendAssignment As PipePoint.VerticalAssignment = PipePoint.VerticalAssignment.Horizontal,
                   Optional ByRef jointIdents As List(Of String) = Nothing, Optional ByVal innerPipeSISEndIndicator As PipePoint.InnerPipeSISEnd = PipePoint.InnerPipeSISEnd.None)

        ' Passing useEndPoint to the base makes Point and NodeNumber come from the second node
        ' row, which is the same row used for the vertical check below.
        MyBase.New(elementRow, pipedimRow, levelRow, firstNodeRow, secondNodeRow, useEndPoint)

        _ident = identName
        _jointIdents = jointIdents

        ' IsVerticalNode takes the 1-based row position of the node the ident sits on.
        _verticalIndicator = PipePoint.IsVerticalNode(firstNodeRow.Table.Rows.IndexOf(If(useEndPoint, secondNodeRow, firstNodeRow)) + 1, firstNodeRow.Table, elementRow.Table, continuedBendAssignment)
        _innerPipeSISEndIndicator = innerPipeSISEndIndicator

    End Sub

End Class
