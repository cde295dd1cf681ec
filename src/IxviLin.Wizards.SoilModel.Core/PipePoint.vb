' Each PipePoint keeps one pipe node's name, elevation, diameter, wall thickness, modulus, ground
' level and water level. The constructor reads these from a node DataRow and one of its parent
' input rows, scales them by unit factors, and after that they cannot change. The shared functions
' work on a different question: from node and element tables, they decide whether the pipe at a
' node counts as horizontal, vertical, or a jump between the two. IsVerticalNode keeps state
' across calls through its ByRef continuedBendAssignment argument, so each node's answer in a run
' of bends depends on the value the previous call left in that variable.
Imports IxviLin.Common.UI
Imports IxviLin.Wizards.Core

Public Class PipePoint


    Public Enum ElementType
        Normal = 1
        Bend = 2
        Vertical = 3
        Weak = 4
    End Enum

    Public Enum VerticalAssignment

        Horizontal = 1
        Vertical = 2
        HorizontalJumpVertical = 3    'horizontal should jump to vertical element not to the last horizontal node (in case this element is followed after horizontal bend)
        VerticalJumpHorizontal = 4    'vertical should jump to horizontal element not to the last vertical node (in case this element is followed after vertical bend)

    End Enum

    ''' <summary>
    ''' Flag values combine with Or, so Start Or Finish gives 3, meaning both ends.
    ''' </summary>
    <System.Flags()>
    Public Enum InnerPipeSISEnd
        None = 0
        Start = 1
        Finish = 2
    End Enum


#Region "Fields"

    ''' <summary>
    ''' All fields are set only in the constructor; if it exits early, or no parent input row is
    ''' found, they keep their defaults of Nothing, 0 and False.
    ''' </summary>
    Private ReadOnly _name As String
    Private ReadOnly _zCoordinate As Double
    Private ReadOnly _diameter As Double
    Private ReadOnly _gLevel As Double
    Private ReadOnly _wLevel As Double
    Private ReadOnly _zTop As Double
    Private ReadOnly _hasWater As Boolean
    Private ReadOnly _order As Integer
    Private ReadOnly _isVertical As Boolean
    Private ReadOnly _wallThickness As Double
    Private ReadOnly _Epipe As Double


#End Region

#Region "Properties"

    Friend ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property
    Friend ReadOnly Property ZCoordinate As Double
        Get
            Return _zCoordinate
        End Get
    End Property
    Friend ReadOnly Property ZTop As Double
        Get
            Return _zTop
        End Get
    End Property
    Friend ReadOnly Property WLevel As Double?
        Get
            If (_hasWater) Then
                Return _wLevel
            Else
                Return Nothing
            End If
        End Get
    End Property
    Friend ReadOnly Property HasWater As Boolean
        Get
            Return _hasWater
        End Get
    End Property
    Friend ReadOnly Property GLevel As Double
        Get
            Return _gLevel
        End Get
    End Property
    Friend ReadOnly Property Diameter As Double
        Get
            Return _diameter
        End Get
    End Property
    Friend ReadOnly Property IsVertical As Boolean
        Get
            Return _isVertical
        End Get
    End Property
    Friend ReadOnly Property WallThickness As Double
        Get
            Return _wallThickness
        End Get
    End Property
    Friend ReadOnly Property Epipe As Double
        Get
            Return _Epipe
        End Get
    End Property
    Friend ReadOnly Property Order As Integer
        Get
            Return _order
        End Get
    End Property

#End Region

#Region "Constr/Destructors"
    ''' <summary>
    ''' Picks the parent input row by soil point type, copies values from the node row and that
    ''' parent row, and converts lengths and the modulus with the given unit factors.
    ''' </summary>
    Friend Sub New(ByRef pipePointRow As DataRow, soilPointType As EnumSoilPointType, ByRef unitsLength As UnitStructure, ByRef unitsForce As UnitStructure)

        Dim inputLocPlLogRow As DataRow

        Select Case soilPointType
            Case EnumSoilPointType.AtPipePoint, EnumSoilPointType.ToPipePoint


                inputLocPlLogRow = pipePointRow.GetParentRow("x0_InputProperties_x0_PleInput1")

            Case EnumSoilPointType.FromPipePoint


                ' A FromPipePoint prefers the second input relation and falls back to the first
                ' only when that parent row is missing.
                inputLocPlLogRow = pipePointRow.GetParentRow("x0_InputProperties_x0_PleInput2")
                If Not IsNothing(inputLocPlLogRow) Then
                    Exit Select
                End If

                inputLocPlLogRow = pipePointRow.GetParentRow("x0_InputProperties_x0_PleInput1")

            Case Else

                inputLocPlLogRow = Nothing

                ' An unknown soil point type shows an error and leaves every field at its default.
                Messages.ErrorMsg("Unable to generate pipe point.", "Unknown soil point type in PipePoint consutructor.", True, "Error")
                Exit Sub

        End Select

        If Not IsNothing(inputLocPlLogRow) Then

            _name = pipePointRow("ID_string")
            _zCoordinate = pipePointRow("Z-co")
            _diameter = inputLocPlLogRow("Diam")
            _diameter *= unitsLength.Factor
            _wallThickness = inputLocPlLogRow("Wall")
            _wallThickness *= unitsLength.Factor
            _Epipe = inputLocPlLogRow("Epipe")
            ' Epipe is force per length squared, so it is scaled by the force factor over the
            ' squared length factor; for example, factors of 1000 and 0.001 give 1000 / 0.000001 =
            ' 1e9.
            _Epipe *= (unitsForce.Factor / unitsLength.Factor ^ 2)
            _gLevel = inputLocPlLogRow("G-level")
            _gLevel *= unitsLength.Factor

            ' A null W-level means no water, which HasWater and WLevel then report.
            If Not IsDBNull(inputLocPlLogRow("W-level")) Then
                _wLevel = inputLocPlLogRow("W-level")
                _wLevel *= unitsLength.Factor
                _hasWater = True
            Else
                _wLevel = 0
                _hasWater = False
            End If
            ' The pipe top lies half a diameter above the stored Z; for example, Z 2.0 with
            ' diameter 0.5 gives 2.25.
            _zTop = _zCoordinate + 0.5 * _diameter
            _isVertical = inputLocPlLogRow("IsVertical")
            _order = pipePointRow("ID_number")

        End If


    End Sub

#End Region

#Region "Functions"


    ''' <summary>
    ''' Classifies the element at a 1-based node number from its trimmed TYPE text, and for the
    ''' remaining types from whether this node and the next share X and Y; for example, nodeNr 3
    ''' reads element row 2 and node rows 2 and 3.
    ''' </summary>
    Public Shared Function GetElementType(nodeNr As Integer, ByRef nodesTable As DataTable, ByRef elemntsTable As DataTable) As ElementType
        'node number is coming from loadcase table, so it is starting from 1
        If (nodeNr <= 0) Then
            ' Numbers out of range return Weak rather than failing, which lets IsVerticalNode
            ' probe nodeNr - 1 and scan past bends without index errors, and stops those scans at
            ' the table ends.
            Return ElementType.Weak
        ElseIf nodeNr > elemntsTable.Rows.Count Then
            Return ElementType.Weak
        ElseIf (Trim(elemntsTable.Rows(nodeNr - 1)("TYPE").ToString) = "BEND") Or (Trim(elemntsTable.Rows(nodeNr - 1)("TYPE").ToString) = "ELAS") _
        Or (Trim(elemntsTable.Rows(nodeNr - 1)("TYPE").ToString) = "SUPB") Or (Trim(elemntsTable.Rows(nodeNr - 1)("TYPE").ToString) = "SUPE") Then
            Return ElementType.Bend
        ElseIf (Trim(elemntsTable.Rows(nodeNr - 1)("TYPE").ToString) = "WEAK") Or (Trim(elemntsTable.Rows(nodeNr - 1)("TYPE").ToString) = "JOINT") Then
            'JOINT element should be the vertical element. This part of code is just for old version
            Return ElementType.Weak
        ElseIf (nodesTable.Rows(nodeNr - 1)("X") = nodesTable.Rows(nodeNr)("X")) AndAlso (nodesTable.Rows(nodeNr - 1)("Y") = nodesTable.Rows(nodeNr)("Y")) Then
            Return ElementType.Vertical
        Else
            Return ElementType.Normal
        End If

    End Function
    ''' <summary>
    ''' Compares the element before the node with the element at it to choose the node's assignment,
    ''' and updates continuedBendAssignment when a bend run starts, ends or is resolved.
    ''' </summary>
    Public Shared Function IsVerticalNode(nodeNr As Integer, ByRef nodesTable As DataTable, ByRef elemntsTable As DataTable, ByRef continuedBendAssignment As VerticalAssignment) As VerticalAssignment

        Dim prevNodeElemType As ElementType
        Dim elemType As ElementType
        Dim jumpCounter As Integer
        Dim verticalNode As VerticalAssignment

        prevNodeElemType = GetElementType(nodeNr - 1, nodesTable, elemntsTable)
        elemType = GetElementType(nodeNr, nodesTable, elemntsTable)

        ' Exactly one side is a bend, so a bend run starts or ends here, and the carried state
        ' resets to Horizontal.
        If prevNodeElemType = ElementType.Bend Xor elemType = ElementType.Bend Then
            continuedBendAssignment = VerticalAssignment.Horizontal

            If prevNodeElemType = ElementType.Vertical OrElse elemType = ElementType.Vertical Then

                verticalNode = VerticalAssignment.Vertical

            Else

                Select Case continuedBendAssignment
                    Case VerticalAssignment.Horizontal, VerticalAssignment.VerticalJumpHorizontal

                        verticalNode = VerticalAssignment.Horizontal

                    Case VerticalAssignment.Vertical, VerticalAssignment.HorizontalJumpVertical

                        verticalNode = VerticalAssignment.Vertical
                End Select
            End If

        ElseIf prevNodeElemType = ElementType.Bend AndAlso elemType = ElementType.Bend Then

            ' Inside a bend run, a plain Horizontal or Vertical state makes the method look past
            ' the run in both directions to find a vertical element that the run joins.
            Select Case continuedBendAssignment
                Case VerticalAssignment.Horizontal, VerticalAssignment.Vertical

                    ' The scan starts at 2 because nodeNr - 1 is already known to be a bend; for
                    ' example, with bends at 4, 5 and 6 and a vertical at 3, nodeNr 5 stops at 3
                    ' and returns VerticalJumpHorizontal.
                    jumpCounter = 2
                    Do While GetElementType(nodeNr - jumpCounter, nodesTable, elemntsTable) = ElementType.Bend
                        jumpCounter = jumpCounter + 1
                    Loop
                    If GetElementType(nodeNr - jumpCounter, nodesTable, elemntsTable) = ElementType.Vertical Then

                        continuedBendAssignment = VerticalAssignment.Horizontal
                        verticalNode = VerticalAssignment.VerticalJumpHorizontal

                    Else

                        ' When no vertical lies before the run, the scan checks the element after
                        ' the run; if that element is vertical, the state becomes Vertical, so
                        ' later nodes in the run take the Vertical branch of the next check.
                        jumpCounter = 1
                        Do While GetElementType(nodeNr + jumpCounter, nodesTable, elemntsTable) = ElementType.Bend
                            jumpCounter = jumpCounter + 1
                        Loop

                        If GetElementType(nodeNr + jumpCounter, nodesTable, elemntsTable) = ElementType.Vertical Then

                            continuedBendAssignment = VerticalAssignment.Vertical
                            verticalNode = VerticalAssignment.HorizontalJumpVertical
                        Else
                            continuedBendAssignment = VerticalAssignment.Horizontal
                            verticalNode = VerticalAssignment.Horizontal
                        End If

                    End If
                ' A jump state that was passed in maps straight to the direction it jumps to, with
                ' no scan.
                Case VerticalAssignment.HorizontalJumpVertical

                    verticalNode = VerticalAssignment.Vertical
                Case VerticalAssignment.VerticalJumpHorizontal

                    verticalNode = VerticalAssignment.Horizontal

            End Select

        ElseIf (prevNodeElemType = ElementType.Vertical Xor elemType = ElementType.Vertical) Then

            If (prevNodeElemType = ElementType.Weak Xor elemType = ElementType.Weak) Then

                verticalNode = VerticalAssignment.Vertical

            ElseIf prevNodeElemType <> ElementType.Vertical Then

                verticalNode = VerticalAssignment.HorizontalJumpVertical

            Else
                verticalNode = VerticalAssignment.VerticalJumpHorizontal
            End If


        ElseIf prevNodeElemType = ElementType.Vertical AndAlso elemType = ElementType.Vertical Then

            verticalNode = VerticalAssignment.Vertical

        Else

            verticalNode = VerticalAssignment.Horizontal

        End If

        Return verticalNode
    End Function

#End Region

End Class
