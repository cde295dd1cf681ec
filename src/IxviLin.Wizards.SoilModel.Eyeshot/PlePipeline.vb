' Builds a 3D pipeline model for the soil wizard from six input DataTables and keeps it in Shared
' fields, so every instance sees the same model. The first construction reads the tables once and
' fills one entity, block and label list per Layer: mesh elements for each node pair, ground and
' water profiles, a direction arrow and ident markers. It also builds the ident lookups, bend
' centres and the flags for vertical elements. Later constructions reuse that model until Dispose
' clears it and resets the flag. The build steps depend on each other, so their order in the
' constructor matters.
Imports System.ArgumentException
Imports System.Data
Imports System.Collections.Generic
Imports System.Drawing

Imports devDept.Eyeshot
Imports devDept.Eyeshot.Control.Win
Imports devDept.Eyeshot.Entities
Imports devDept.Geometry
Imports devDept.Graphics
Imports ginRuntime = Infragistics.Win.UltraWinToolbars

Imports IxviLin.Wizards.SoilModel.Core
Imports IxviLin.Common.UI
Imports IxviLin.Common.Visualisation3d
Imports IxviLin.Common.Visualisation3d.Core
Imports IxviLin.Common.Visualisation3d.Core.Memory
Imports IxviLin.Common.Visualisation3d.Core.Entities.SupplementaryInfo
Imports IxviLin.Common.Visualisation3d.Eyeshot
Imports IxviLin.Common.Visualisation3d.Eyeshot.Entities
Imports IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo


Public Class PlePipeline

#Region "Fields"

    ''' <summary>
    ''' Trimmed, upper-cased element TYPE codes that mark an element as a bend in the first node
    ''' pass of InitializeIdentInfoCollection; the third pass there tests its own four codes
    ''' instead.
    ''' </summary>
    Private Shared ReadOnly _idBends() As String = {"BEND", "ELAS", "MITRE", "SUPB", "SUPE"}

    ''' <summary>
    ''' Shared by all instances: the constructor builds the model only while this is False, and
    ''' Dispose sets it back to False in its Finally block.
    ''' </summary>
    Private Shared _isInitialized As Boolean = False

    ''' <summary>
    ''' The tables are matched by row index: node rows i and i+1 bound element i, which uses
    ''' element, pipedim and group-element row i, while profile rows follow the nodes.
    ''' </summary>
    Private Shared _tableIdents As DataTable = Nothing
    Private Shared _tableNodes As DataTable = Nothing
    Private Shared _tablePipedims As DataTable = Nothing
    Private Shared _tableElements As DataTable = Nothing
    Private Shared _tableProfiles As DataTable = Nothing
    Private Shared _tableGroupElements As DataTable = Nothing

    ''' <summary>
    ''' One element per consecutive node pair, so index i spans node rows i and i+1, and the count
    ''' is the node count minus one.
    ''' </summary>
    Private Shared _elementList As List(Of ElementBase)
    ''' <summary>
    ''' Subset of _elementList flagged by SetVerticalElements; the VerticalElements branch of
    ''' LayerEntitiesVisible walks this list instead of a layer list.
    ''' </summary>
    Private Shared _verticalElementList As List(Of ElementBase)
    ''' <summary>
    ''' IdentInfo objects keyed by the first ident name found at their node, added in node order.
    ''' </summary>
    Private Shared _identInfoCollection As Collection
    ''' <summary>
    ''' Keyed by the node number as a string; each value is a List(Of String) of the accepted idents
    ''' at that node, in table order.
    ''' </summary>
    Private Shared _nodeIdentCollection As Collection
    ''' <summary>
    ''' Zero-based node row indexes (node number minus _firstNodeNr) of bend centres found in
    ''' InitializeIdentInfoCollection.
    ''' </summary>
    Private Shared _bendCenterNodeList As List(Of Integer)
    Private Shared _materialList As List(Of Material)

    ''' <summary>
    ''' NODE value of the first node row, set in InitializeIdentInfoCollection; a row index is node
    ''' number minus this value, and it stays 1 until that method runs.
    ''' </summary>
    Private Shared _firstNodeNr As Integer = 1

    ''' <summary>
    ''' Created by InitializeLayers with a list for every Layer value, so the code can use
    ''' Item(layer) for any layer without a key check.
    ''' </summary>
    Private Shared _layerEntities As Dictionary(Of Layer, List(Of Entity))
    Private Shared _layerBlocks As Dictionary(Of Layer, List(Of devDept.Eyeshot.Block))
    Private Shared _layerLabels As Dictionary(Of Layer, List(Of devDept.Eyeshot.Labels.Label))

#End Region

#Region "Construction etc."


    ''' <summary>
    ''' Create and initialize the pipeline model from the provided input tables.
    ''' </summary>
    ''' <param name="inputTables">Container, that must provide the settings tables (Dictionary key = 
    ''' tableName, Value = contained table)</param>
    ''' <remarks>Required tables (Key / tableName):
    ''' do_IDENTS, do_NODES, do_PIPEDIM, do_ELEMNTS, do_PROFILE, do_GRELEM</remarks>
    Public Sub New(ByRef inputTables As Dictionary(Of String, DataTable), identsCollection As Collection)
        ' Only the first construction reads inputTables and identsCollection; a missing table key
        ' throws KeyNotFoundException before any state is built.
        If Not _isInitialized Then
            _tableIdents = inputTables.Item("do_IDENTS")
            _tableNodes = inputTables.Item("do_NODES")
            _tablePipedims = inputTables.Item("do_PIPEDIM")
            _tableElements = inputTables.Item("do_ELEMNTS")
            _tableProfiles = inputTables.Item("do_PROFILE")
            _tableGroupElements = inputTables.Item("do_GRELEM")

            ' Order matters: layers must exist before anything is added to them. Elements come
            ' before SetVerticalElements and the profiles, which index _elementList. The node
            ' ident collection must precede InitializeIdentInfoCollection, which sets _firstNodeNr
            ' for SetVerticalElements. DefineIdentMarkers needs the finished IdentInfo collection.
            InitializeLayers()
            DefineAllElements()
            InitializeIdentInfo()

            'Create internal data structures
            InitializeNodeIdentCollection(identsCollection)
            InitializeIdentInfoCollection()

            _materialList = New List(Of Material)
            SetVerticalElements()

            DefinePipelineDirectionArrow()
            DefineAllProfilesBetweenNodes()
            DefineIdentMarkers()
            _isInitialized = True
        Else
            ' Later instances ignore their arguments and share the existing model; they only mark
            ' each non-null entity with regenType.None.
            Dim allEntities As List(Of Entity)
            For Each entityLayer As PlePipeline.Layer In System.Enum.GetValues(GetType(PlePipeline.Layer))
                allEntities = _layerEntities.Item(entityLayer)
                For Each layerEntity As Entity In allEntities
                    If Not IsNothing(layerEntity) Then
                        layerEntity.RegenMode = regenType.None
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' The model is Shared, so disposing through any instance clears it for all of them, and the
    ''' next constructor rebuilds it from its own tables. If any step throws, the remaining steps
    ''' are skipped and Messages.BugMsg reports the error, but the flag is still reset.
    ''' </summary>
    Public Sub Dispose()
        Dim allEntities As List(Of Entity)

        If _isInitialized Then
            Try
                _tableIdents.Dispose()
                _tableNodes.Dispose()
                _tablePipedims.Dispose()
                _tableElements.Dispose()
                _tableProfiles.Dispose()

                ' Each entity is disposed before its layer list is cleared, so no list is left
                ' holding disposed entities.
                For Each entityLayer As PlePipeline.Layer In System.Enum.GetValues(GetType(PlePipeline.Layer))
                    allEntities = _layerEntities.Item(entityLayer)
                    For Each layerEntity As Entity In allEntities
                        If Not IsNothing(layerEntity) Then
                            layerEntity.Dispose()
                        End If
                    Next
                    _layerEntities(entityLayer).Clear()
                Next

                ' Blocks and labels are only removed from their lists here, not disposed.
                For Each blockLayer As PlePipeline.Layer In System.Enum.GetValues(GetType(PlePipeline.Layer))
                    _layerBlocks.Item(blockLayer).Clear()
                Next

                For Each labelLayer As PlePipeline.Layer In System.Enum.GetValues(GetType(PlePipeline.Layer))
                    _layerLabels.Item(labelLayer).Clear()
                Next

                'Dispose all object
                _layerEntities.Clear()
                _layerEntities = Nothing

                _layerLabels.Clear()
                _layerLabels = Nothing

                _elementList.Clear()
                _elementList = Nothing

                _verticalElementList.Clear()
                _verticalElementList = Nothing

                _bendCenterNodeList.Clear()
                _bendCenterNodeList = Nothing

                _identInfoCollection.Clear()
                _identInfoCollection = Nothing

                _nodeIdentCollection.Clear()
                _nodeIdentCollection = Nothing

                _materialList.Clear()
                _materialList = Nothing

            Catch ex As Exception
                Messages.BugMsg("Unable to dispose all Wizard Objects.", "Problem while exiting Soil Wizard: " & ex.Message, True)
            Finally
                ' Reset in Finally so that a later construction rebuilds the model even after a
                ' partial teardown.
                _isInitialized = False
            End Try
        End If
    End Sub


#End Region

#Region "Methods"

    Private Sub InitializeLayers()
        ' The capacity is the number of Layer values (GetUpperBound(0) + 1); each value then gets
        ' an empty list, and the same holds for labels and blocks below.
        _layerEntities = New Dictionary(Of Layer, List(Of Entity))(System.Enum.GetValues(GetType(Layer)).GetUpperBound(0) + 1)
        For Each entityLayer As PlePipeline.Layer In System.Enum.GetValues(GetType(PlePipeline.Layer))
            _layerEntities.Add(entityLayer, New List(Of Entity))
        Next

        _layerLabels = New Dictionary(Of Layer, List(Of devDept.Eyeshot.Labels.Label))(System.Enum.GetValues(GetType(Layer)).GetUpperBound(0) + 1)
        For Each labelLayer As PlePipeline.Layer In System.Enum.GetValues(GetType(PlePipeline.Layer))
            _layerLabels.Add(labelLayer, New List(Of devDept.Eyeshot.Labels.Label))
        Next

        _layerBlocks = New Dictionary(Of Layer, List(Of devDept.Eyeshot.Block))(System.Enum.GetValues(GetType(Layer)).GetUpperBound(0) + 1)
        For Each blockLayer As PlePipeline.Layer In System.Enum.GetValues(GetType(PlePipeline.Layer))
            _layerBlocks.Add(blockLayer, New List(Of devDept.Eyeshot.Block))
        Next
    End Sub

    ''' <summary>
    ''' Creates one ElementAsMeshEntity per consecutive node pair. For example, five node rows give
    ''' loop indexes 0 to 3 and four elements; element 2 joins node rows 2 and 3 and uses element
    ''' row 2 and pipedim row 2.
    ''' </summary>
    Private Sub DefineAllElements()
        _elementList = New List(Of ElementBase)

        ' The mesh precision comes from MemoryAdvisor, based on the number of elements (node rows
        ' minus one).
        Dim elementPrecision As Integer = MemoryAdvisor.GetRecomendedPrecision(_tableNodes.Rows.Count - 1)

        Dim fromPoint, toPoint As Point3D
        Dim newElement As ElementBase
        Dim elementRow, nodeRowFrom, nodeRowTo As DataRow
        For nodeFromIndex As Integer = 0 To _tableNodes.Rows.Count - 2
            nodeRowFrom = _tableNodes.Rows(nodeFromIndex)
            nodeRowTo = _tableNodes.Rows(nodeFromIndex + 1)
            fromPoint = New Point3D
            toPoint = New Point3D
            ' X and Y are shifted by the NodeInfo offsets while Z stays absolute, so the element
            ' geometry sits in a plan origin local to those offsets.
            fromPoint.X = CDbl(nodeRowFrom.Item("X")) - NodeInfo.OffsetX
            fromPoint.Y = CDbl(nodeRowFrom.Item("Y")) - NodeInfo.OffsetY
            fromPoint.Z = CDbl(nodeRowFrom.Item("Z"))
            toPoint.X = CDbl(nodeRowTo.Item("X")) - NodeInfo.OffsetX
            toPoint.Y = CDbl(nodeRowTo.Item("Y")) - NodeInfo.OffsetY
            toPoint.Z = CDbl(nodeRowTo.Item("Z"))
            elementRow = _tableElements.Rows(nodeFromIndex)
            newElement = New ElementAsMeshEntity(elementRow, _tablePipedims.Rows(nodeFromIndex), fromPoint, toPoint, elementPrecision)

            _elementList.Add(newElement)
            ' The same entity object goes into the Elements layer, so layer visibility and
            ' GetEntirePipeline act on the element meshes themselves.
            _layerEntities(Layer.Elements).Add(newElement.ElementEntity)
        Next
    End Sub

    ''' <summary>
    ''' Sets the NodeInfo absolute bottom level. It starts from the lowest node Z minus 1.5 times
    ''' the largest DOUT, then lowers it to the lowest Z-GROUND minus the largest DOUT if that is
    ''' lower. For example, node Z 10 and DOUT 0.5 give 9.25; ground 9.6 gives 9.1, so 9.1 is used.
    ''' An empty table reports an error and returns before SetAbsoluteBottomZ is called.
    ''' </summary>
    Private Sub InitializeIdentInfo()
        Dim sortedRows() As DataRow 'array of DataRow

        ' Select with no filter returns every row in the given sort order, so row 0 is the lowest
        ' node; an upper bound below 0 means the table is empty.
        sortedRows = _tableNodes.Select(Nothing, "Z ASC")
        If sortedRows.GetUpperBound(0) < 0 Then
            Messages.BugMsg("No nodes could be found in project input.", "Wizards.SoilModel.Eyeshot.PlePipeline.InitializeIdentInfo()", True)
            Exit Sub
        Else
            Dim nodeBottomAbsoluteLevel As Single = CType(sortedRows(0).Item("Z"), Single)
            sortedRows = _tablePipedims.Select(Nothing, "DOUT DESC")
            If sortedRows.GetUpperBound(0) < 0 Then
                Messages.BugMsg("No pipe dimensions could be found in project input.", "Wizards.SoilModel.Eyeshot.PlePipeline.InitializeIdentInfo()", True)
                Exit Sub
            Else
                'Absolute bottom level of all nodes includes buffer of 1.5 times the largest diameter in project
                nodeBottomAbsoluteLevel -= CType(1.5 * CType(sortedRows(0).Item("DOUT"), Double), Single)
                ' The same largest DOUT is also stored as NodeInfo's biggest diameter, which is
                ' set only when the pipedim table has rows.
                NodeInfo.SetAbsoluteBiggestDiameter(CType(sortedRows(0).Item("DOUT"), Single))
                Dim absDiameterBiggestPipe As Single = CType(sortedRows(0).Item("DOUT"), Single)
                sortedRows = _tableProfiles.Select(Nothing, "Z-GROUND ASC")
                If sortedRows.GetUpperBound(0) < 0 Then
                    Messages.BugMsg("No profiles could be found in project input.", "Wizards.SoilModel.Eyeshot.PlePipeline.InitializeIdentInfo()", True)
                    Exit Sub
                Else
                    nodeBottomAbsoluteLevel = Math.Min(nodeBottomAbsoluteLevel, CType(sortedRows(0).Item("Z-GROUND"), Single) - absDiameterBiggestPipe)
                End If

                NodeInfo.SetAbsoluteBottomZ(nodeBottomAbsoluteLevel)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Groups the trimmed IDENT values of do_IDENTS by their Node column and keeps only idents that
    ''' are keys in identsCollection. For example, rows (3, "A1s") and (3, "A1e"), both accepted,
    ''' give key "3" with the list {"A1s", "A1e"}. If _tableIdents is Nothing, the collection stays
    ''' empty.
    ''' </summary>
    Private Sub InitializeNodeIdentCollection(identsCollection As Collection)
        _nodeIdentCollection = New Collection

        Dim identList As List(Of String)
        Dim tmpStr As String

        If Not IsNothing(_tableIdents) Then
            For Each identRow As DataRow In _tableIdents.Rows
                tmpStr = Trim(CStr(identRow.Item("IDENT")))

                If identsCollection.Contains(tmpStr) Then
                    If Not _nodeIdentCollection.Contains(CStr(identRow.Item("Node"))) Then
                        identList = New List(Of String)
                        identList.Add(tmpStr)
                        _nodeIdentCollection.Add(identList, CStr(identRow.Item("Node")))
                    Else 'We create a List only if any is found for a same node number...
                        identList = CType(_nodeIdentCollection.Item(identRow.Item("Node").ToString()), List(Of String))
                        identList.Add(tmpStr)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Works in three passes over the nodes. The first finds the nodes where an inner pipe starts
    ''' or ends, taken from the group elements. The second finds bend starts, centres and ends from
    ''' the element types and the ident suffixes "s" and "e". The third builds one IdentInfo for
    ''' each node that has idents, using the results of the first pass. Dictionary.Add throws if the
    ''' same ident is recorded twice in one dictionary.
    ''' </summary>
    Private Sub InitializeIdentInfoCollection()
        _identInfoCollection = New Collection
        _bendCenterNodeList = New List(Of Integer)

        Dim elementType As String
        Dim isBend, prevIsBend, inputModified As Boolean
        Dim elementRow, nodeFromRow, nodeToRow, dimRow As DataRow
        Dim identListItem As String
        Dim identList As List(Of String)
        Dim verticalIndicator As PipePoint.VerticalAssignment
        Dim newIdentInfo As IdentInfo
        Dim inBend As New Dictionary(Of String, Integer)
        Dim outBend As New Dictionary(Of String, Integer)
        Dim rightSingleInformation As New Dictionary(Of String, Integer)
        Dim rightInnerPipeInfo As New Dictionary(Of String, Integer)
        Dim leftInnerPipeInfo As New Dictionary(Of String, Integer)

        Dim innerPipeSISInfo As PipePoint.InnerPipeSISEnd
        Dim pipeThicknessProcessed As Boolean = False

        verticalIndicator = PipePoint.VerticalAssignment.Horizontal

        Try
            ' A non-numeric or non-positive first NODE is reported and then rethrown as
            ' OperationCanceledException, which leaves the constructor with _isInitialized still
            ' False.
            _firstNodeNr = CType(_tableNodes.Rows(0).Item("NODE"), Integer)
            If _firstNodeNr < 1 Then
                Throw New System.ArgumentOutOfRangeException()
            End If
        Catch ex As Exception
            Messages.BugMsg("Illegal first node number.", ex.Message, True)
            Throw New OperationCanceledException("First node number could not be determined.")
        End Try

        ' Group row i describes the element leaving node i. A start is recorded where the outgoing
        ' NAME1 begins with "PipeIn" and differs from the incoming one; an end is recorded where
        ' the incoming NAME1 begins with "PipeIn" and differs from the outgoing one. For example,
        ' "Pipe", "PipeIn1", "PipeIn1", "Pipe" gives a start at node 1 and an end at node 3. Both
        ' use the node's first ident as the key.
        If _tableGroupElements.Rows.Count > 0 Then
            For iNode = 0 To _tableNodes.Rows.Count - 1
                If _nodeIdentCollection.Contains((iNode + _firstNodeNr).ToString) Then
                    'Test if this is a nodeset with inner pipe, which changes sucessively... (This is the case with more than one...)
                    If iNode = 0 Then ' At the beginning of the pipeline there is always a new inner pipe...
                        If Trim(_tableGroupElements.Rows(iNode).Item("NAME1").ToString).StartsWith("PipeIn") Then
                            rightSingleInformation.Add(CType(CType(_nodeIdentCollection.Item(CType(iNode + _firstNodeNr, String)), List(Of String)).Item(0), String), iNode)
                        End If
                    ElseIf iNode = _tableNodes.Rows.Count - 1 Then ' at the end of the pipeline the internal pipe ends...
                        If Trim(_tableGroupElements.Rows(iNode - 1).Item("NAME1").ToString).StartsWith("PipeIn") Then
                            leftInnerPipeInfo.Add(CType(CType(_nodeIdentCollection.Item(CType(iNode + _firstNodeNr, String)), List(Of String)).Item(0), String), iNode)
                        End If
                    Else
                        If Trim(_tableGroupElements.Rows(iNode).Item("NAME1").ToString).StartsWith("PipeIn") AndAlso Not Trim(_tableGroupElements.Rows(iNode - 1).Item("NAME1").ToString) = Trim(_tableGroupElements.Rows(iNode).Item("NAME1").ToString) Then
                            rightSingleInformation.Add(CType(CType(_nodeIdentCollection.Item(CType(iNode + _firstNodeNr, String)), List(Of String)).Item(0), String), iNode)
                        End If
                        If Trim(_tableGroupElements.Rows(iNode - 1).Item("NAME1").ToString).StartsWith("PipeIn") AndAlso Not Trim(_tableGroupElements.Rows(iNode - 1).Item("NAME1").ToString) = Trim(_tableGroupElements.Rows(iNode).Item("NAME1").ToString) Then
                            leftInnerPipeInfo.Add(CType(CType(_nodeIdentCollection.Item(CType(iNode + _firstNodeNr, String)), List(Of String)).Item(0), String), iNode)
                        End If
                    End If
                End If
            Next iNode
        End If

        ' Here isBend describes the element leaving the node, and prevIsBend the element arriving,
        ' which is False at node 0. An ident ending in "s" at the start of a bend goes to inBend.
        ' Every ident at a node between two bend elements goes to outBend as a centre. An ident
        ' ending in "e" after a bend goes to rightInnerPipeInfo as a bend end.
        For iNode = 0 To _tableNodes.Rows.Count - 1
            If iNode = _tableNodes.Rows.Count - 1 Then
                isBend = False
            Else
                isBend = Array.IndexOf(_idBends, Trim(_tableElements.Rows(iNode).Item("TYPE").ToString.ToUpperInvariant)) >= 0
            End If

            If _nodeIdentCollection.Contains((_firstNodeNr + iNode).ToString) Then
                'Collect node numbers at bend starts and ends (bottom)
                For Each ident As String In CType(_nodeIdentCollection.Item((_firstNodeNr + iNode).ToString), List(Of String))
                    If isBend AndAlso Right(ident, 1) = "s" Then
                        inBend.Add(ident, iNode)
                    End If
                    If prevIsBend Then
                        If isBend Then
                            outBend.Add(ident, iNode)
                        End If
                    End If
                    If prevIsBend AndAlso Right(ident, 1) = "e" Then
                        rightInnerPipeInfo.Add(ident, iNode)
                    End If
                Next ident
            End If
            prevIsBend = isBend
        Next iNode

        ' Collect node numbers at bends
        For Each ident As String In outBend.Keys
            If inBend.ContainsKey(ident & "s") AndAlso rightInnerPipeInfo.ContainsKey(ident & "e") Then
                Dim startNodeNr As Integer = CType(inBend.Item(CType(ident & "s", String)), Integer) + _firstNodeNr
                Dim centerNodeNr As Integer = CType(outBend.Item(CType(ident, String)), Integer) + _firstNodeNr
                Dim endNodeNr As Integer = CType(rightInnerPipeInfo.Item(CType(ident & "e", String)), Integer) + _firstNodeNr
                _bendCenterNodeList.Add(centerNodeNr - _firstNodeNr)
            End If
        Next ident

        'calculate all identInfo from Group Collections
        prevIsBend = False

        ' The last node has no outgoing element, so the element, pipedim and from-node rows of the
        ' element before it are used, and inputModified is set to True. This branch reads row
        ' iNode - 1, so there must be at least two node rows.
        For iNode = 0 To _tableNodes.Rows.Count - 1
            If iNode = _tableNodes.Rows.Count - 1 Then
                elementRow = _tableElements.Rows(iNode - 1)
                isBend = False
                inputModified = True
                nodeFromRow = _tableNodes.Rows(iNode - 1)
                nodeToRow = _tableNodes.Rows(iNode)
                dimRow = _tablePipedims.Rows(iNode - 1)
            Else
                elementRow = _tableElements.Rows(iNode)
                elementType = Trim(elementRow.Item("TYPE").ToString)
                ' This bend test compares the trimmed TYPE without upper-casing and checks only
                ' these four codes.
                If elementType = "BEND" OrElse elementType = "ELAS" OrElse elementType = "SUPB" OrElse elementType = "SUPE" Then
                    isBend = True
                Else
                    isBend = False
                End If
                nodeFromRow = _tableNodes.Rows(iNode)
                nodeToRow = _tableNodes.Rows(iNode + 1)
                dimRow = _tablePipedims.Rows(iNode)
            End If

            If _nodeIdentCollection.Contains((_firstNodeNr + iNode).ToString) Then
                'seperate used id's from node number stack
                identList = CType(_nodeIdentCollection.Item((_firstNodeNr + iNode).ToString), List(Of String))
                identListItem = identList.Item(0)

                innerPipeSISInfo = PipePoint.InnerPipeSISEnd.None

                ' The Finish check runs before the skip test, so the end node is still processed
                ' and the skipping stops there. A Start node is processed, and the nodes after it
                ' are skipped until its end node. Skipped nodes get no IdentInfo and leave
                ' prevIsBend unchanged. A node that both ends one inner pipe and starts another
                ' keeps only Start, because the assignment overwrites the Finish bit.
                If leftInnerPipeInfo.ContainsValue(iNode) Then
                    innerPipeSISInfo = innerPipeSISInfo Or PipePoint.InnerPipeSISEnd.Finish
                    pipeThicknessProcessed = False
                End If

                If pipeThicknessProcessed Then
                    Continue For
                End If

                If rightSingleInformation.ContainsValue(iNode) Then
                    innerPipeSISInfo = PipePoint.InnerPipeSISEnd.Start
                    pipeThicknessProcessed = True
                End If

                'put in info...
                If isBend Xor prevIsBend Then verticalIndicator = PipePoint.VerticalAssignment.Horizontal

                ' At a WEAK or JOINT element that does not start at node 0, the IdentInfo is built
                ' from the element and pipedim before it, from the previous node to this node,
                ' with the modified flag True and a horizontal assignment.
                If (Trim(CType(elementRow.Item("TYPE"), String)) = "WEAK" Or Trim(CType(elementRow.Item("TYPE"), String)) = "JOINT") And iNode > 0 Then
                    newIdentInfo = New IdentInfo(identListItem, _tableElements.Rows(iNode - 1), _tablePipedims.Rows(iNode - 1), _
                        _tableProfiles.Rows(iNode), _tableNodes.Rows(iNode - 1), nodeFromRow, True, _
                        PipePoint.VerticalAssignment.Horizontal, identList, innerPipeSISInfo)
                Else
                    newIdentInfo = New IdentInfo(identListItem, elementRow, dimRow, _tableProfiles.Rows(iNode), nodeFromRow, nodeToRow, inputModified, verticalIndicator, identList, innerPipeSISInfo)
                End If
                ' The key is the node's first ident, so the same first ident at two nodes makes
                ' Collection.Add throw ArgumentException.
                _identInfoCollection.Add(newIdentInfo, identListItem)
            End If

            prevIsBend = isBend
        Next
    End Sub

    ''' <summary>
    ''' Element n (1-based) starts at node number n + _firstNodeNr - 1. The vertical flag is carried
    ''' forward and changes only at nodes whose first ident has an IdentInfo: a jump indicator turns
    ''' it on, any other indicator turns it off. For example, a jump at the start of element 3 and a
    ''' horizontal ident at the start of element 7 make elements 3 to 6 vertical.
    ''' </summary>
    Private Sub SetVerticalElements()
        If Not IsNothing(_elementList) Then
            _verticalElementList = New List(Of ElementBase)
            Dim elementIsInVerticalPart As Boolean = False
            Dim identName As String
            For elementNr As Integer = 1 To _elementList.Count
                Dim commonNodeNr = elementNr + _firstNodeNr - 1
                If _nodeIdentCollection.Contains(commonNodeNr.ToString) Then
                    identName = CType(_nodeIdentCollection(commonNodeNr.ToString()), List(Of String))(0)
                    If _identInfoCollection.Contains(identName) Then
                        Select Case CType(_identInfoCollection(identName), IdentInfo).VerticalIndicator
                            Case PipePoint.VerticalAssignment.VerticalJumpHorizontal, _
                                PipePoint.VerticalAssignment.HorizontalJumpVertical
                                elementIsInVerticalPart = True
                            Case Else
                                elementIsInVerticalPart = False
                        End Select
                    End If
                End If

                If elementIsInVerticalPart Then
                    'like element number 3, 4, 5, 6 are calculated as the vertical part
                    _elementList(elementNr - 1).ElementIsVerticalForSoilCalculation = True
                    _verticalElementList.Add(_elementList(elementNr - 1))
                Else
                    _elementList(elementNr - 1).ElementIsVerticalForSoilCalculation = False
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' For each element with an entity, builds two NodeInfo objects: one from profile row i,
    ''' flagged False, and one from profile row i+1, flagged True. ProfilesBetweenNodes turns them
    ''' into a ground profile and, when present, a water profile. The water layer therefore holds
    ''' entries only for segments that have one, which is what HasWaterLevel tests.
    ''' </summary>
    Private Sub DefineAllProfilesBetweenNodes()
        Dim curBetween As ProfilesBetweenNodes
        Dim soilLineFrom, soilLineTo As NodeInfo
        Dim startRow, endRow, elementRow As DataRow

        For nodeIndex As Integer = 0 To _tableNodes.Rows.Count - 2
            startRow = _tableNodes.Rows(nodeIndex)
            endRow = _tableNodes.Rows(nodeIndex + 1)
            elementRow = _tableElements.Rows(nodeIndex)

            If Not IsNothing(_elementList(nodeIndex).ElementEntity) Then
                soilLineFrom = New NodeInfo(elementRow, _
                    _tablePipedims.Rows(nodeIndex), _tableProfiles.Rows(nodeIndex), _
                         startRow, endRow,
                    False)
                soilLineTo = New NodeInfo(elementRow, _
                    _tablePipedims.Rows(nodeIndex), _tableProfiles.Rows(nodeIndex + 1), _
                         startRow, endRow,
                    True)
                curBetween = New ProfilesBetweenNodes(soilLineFrom, soilLineTo)

                _layerEntities(Layer.GroundLevel).Add(curBetween.GroundProfile)
                If Not IsNothing(curBetween.WaterProfile) Then
                    _layerEntities(Layer.WaterLevel).Add(curBetween.WaterProfile)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates one IdentMarker per IdentInfo, in node order. Only the block of the first marker is
    ''' added to the IdentMarkers block list, while the entities and the label built from
    ''' JointIdentNames are added for every marker.
    ''' </summary>
    Private Sub DefineIdentMarkers()
        Dim newMarker As Marker
        Dim defBlock As devDept.Eyeshot.Block = Nothing

        For Each ident As IdentInfo In Me.IdentInfo
            newMarker = New IdentMarker(ident)
            If IsNothing(defBlock) Then
                defBlock = newMarker.Block
                _layerBlocks(Layer.IdentMarkers).Add(defBlock)
            End If
            _layerEntities(PlePipeline.Layer.IdentMarkers).AddRange(newMarker.Entities)
            _layerLabels(PlePipeline.Layer.IdentMarkers).Add(newMarker.GetLabel(ident.JointIdentNames))
        Next
    End Sub

    ''' <summary>
    ''' Uses the first node as the plan origin: the arrow runs from (0, 0, Z0) to the second node's
    ''' X and Y relative to the first node, with its absolute Z. For example, nodes (100, 200, 5)
    ''' and (103, 204, 6) give (0, 0, 5) to (3, 4, 6). Fewer than two nodes give no arrow.
    ''' </summary>
    Private Sub DefinePipelineDirectionArrow()
        If _tableNodes.Rows.Count >= 2 Then
            Dim storedFirstNode, storedSecondNode As DataRow
            Dim nodePositionZero As New Point3D(0, 0, 0)
            Dim relativeFirstNodeCoordinate As New Point3D
            storedFirstNode = _tableNodes.Rows(0)
            storedSecondNode = _tableNodes.Rows(1)
            nodePositionZero.Z = CType(storedFirstNode.Item("Z"), Double)
            relativeFirstNodeCoordinate.X = CType(storedSecondNode.Item("X"), Double) - CType(storedFirstNode.Item("X"), Double)
            relativeFirstNodeCoordinate.Y = CType(storedSecondNode.Item("Y"), Double) - CType(storedFirstNode.Item("Y"), Double)
            relativeFirstNodeCoordinate.Z = CType(storedSecondNode.Item("Z"), Double)
            ' The NodeInfo here serves only to take the diameter of the first element for the
            ' arrow size.
            Dim fromInfo As New NodeInfo(_tableElements.Rows(0), _tablePipedims.Rows(0), _tableProfiles.Rows(0), _
                 _tableNodes.Rows(0), _tableNodes.Rows(1), False)

            _layerEntities.Item(Layer.DirectionArrow).Add(VisualisationAddInsController.GetPipelineDirectionArrow(nodePositionZero, relativeFirstNodeCoordinate, fromInfo.Diameter))
        End If
    End Sub

    ''' <summary>
    ''' Each call creates new Eyeshot layers and fills them in the fixed order Elements,
    ''' GroundLevel, WaterLevel, DirectionArrow. With cloned True, the element entities and the
    ''' arrow are cloned, so the caller can change them without touching the shared model. Ground
    ''' and water entities are always passed as the shared objects.
    ''' </summary>
    Public Function GetEntirePipeline(cloned As Boolean) As ViewportEntities
        Dim returnEntities As New ViewportEntities()

        'Setup layer definition dictionary for entities to be returned
        Dim returnLayers As New Dictionary(Of Layer, devDept.Eyeshot.Layer)
        returnLayers.Add(Layer.Elements, New devDept.Eyeshot.Layer("Elements"))
        returnLayers.Item(Layer.Elements).LineWeight = 3.0F
        returnLayers.Add(Layer.GroundLevel, New devDept.Eyeshot.Layer("GroundLevel", Color.Brown, Nothing, 2.0F, True, False))
        returnLayers.Add(Layer.WaterLevel, New devDept.Eyeshot.Layer("WaterLevel", Color.Blue, Nothing, 2.0F, True, False))
        returnLayers.Add(Layer.DirectionArrow, New devDept.Eyeshot.Layer("DirectionArrow", Color.Black, True))

        'Setup all layers in entity dictionary in the correct order for the result
        '(Only elements layer is filled with entities at first (initialisition)
        'GroundLevel and WaterLevel are filled from own globally available lists, that
        'contain all entities of the 2D profiles (water and ground))
        returnEntities.LayerEntities.Add(returnLayers.Item(Layer.Elements), New List(Of Entity))
        returnEntities.LayerEntities.Add(returnLayers.Item(Layer.GroundLevel), New List(Of Entity))
        returnEntities.LayerEntities.Add(returnLayers.Item(Layer.WaterLevel), New List(Of Entity))
        returnEntities.LayerEntities.Add(returnLayers.Item(Layer.DirectionArrow), New List(Of Entity))

        For Each element As Entity In _layerEntities.Item(Layer.Elements)
            If Not IsNothing(element) Then
                If cloned Then
                    returnEntities.LayerEntities(returnLayers.Item(Layer.Elements)).Add(CType(element.Clone(), Entity))
                Else
                    returnEntities.LayerEntities(returnLayers.Item(Layer.Elements)).Add(element)
                End If
            End If
        Next

        returnEntities.LayerEntities(returnLayers.Item(Layer.GroundLevel)).AddRange(_layerEntities(Layer.GroundLevel))
        returnEntities.LayerEntities(returnLayers.Item(Layer.WaterLevel)).AddRange(_layerEntities(Layer.WaterLevel))

        If cloned Then
            ' Only item 0 of the DirectionArrow layer is returned, because
            ' DefinePipelineDirectionArrow adds at most one entity.
            returnEntities.LayerEntities(returnLayers.Item(Layer.DirectionArrow)).Add(CType(_layerEntities(Layer.DirectionArrow).Item(0).Clone(), Entity))
        Else
            returnEntities.LayerEntities(returnLayers.Item(Layer.DirectionArrow)).Add(_layerEntities(Layer.DirectionArrow).Item(0))
        End If

        Return returnEntities
    End Function

    ''' <summary>
    ''' ElementSelected takes node-based element numbers, so index + _firstNodeNr maps back to each
    ''' index.
    ''' </summary>
    Public Sub SetAllElementsUnselected()
        For elementIndex As Integer = 0 To _elementList.Count - 1
            ElementSelected(elementIndex + _firstNodeNr) = False
        Next
    End Sub

    ''' <summary>
    ''' ElementState takes 1-based element numbers regardless of _firstNodeNr, and passing False
    ''' resets vertical elements too.
    ''' </summary>
    Public Sub SetAllElementsUndefined()
        For elementIndex As Integer = 0 To _elementList.Count - 1
            ElementState(elementIndex + 1, False) = IxviLin.Wizards.SoilModel.Eyeshot.ElementState.Undefined
        Next
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Iterated with Enum.GetValues in InitializeLayers, the constructor and Dispose, so a new
    ''' value automatically gets its entity, label and block lists.
    ''' </summary>
    Enum Layer
        GroundLevel = &H1
        WaterLevel = &H2
        VerticalElements = &H4
        Elements = &H5
        DirectionArrow = &H6
        IdentMarkers = &H3
        UndisplacedElements = &H7
    End Enum

    Public ReadOnly Property FirstNodeNr() As Integer
        Get
            Return _firstNodeNr
        End Get
    End Property

    Friend ReadOnly Property Elements() As List(Of ElementBase)
        Get
            Return _elementList
        End Get
    End Property

    Friend ReadOnly Property ElementEntities() As List(Of Entity)
        Get
            ' Returns the live layer list, so changes to it change the shared model.
            Return CType(_layerEntities.Item(Layer.Elements), List(Of Entity))
        End Get
    End Property

    Public ReadOnly Property NodeIdents() As Collection
        Get
            Return _nodeIdentCollection
        End Get
    End Property

    Friend ReadOnly Property MaterialList() As List(Of Material)
        Get
            Return _materialList
        End Get
    End Property

    Friend ReadOnly Property IdentInfo() As Collection
        Get
            Return _identInfoCollection
        End Get
    End Property

    ''' <summary>
    ''' The default property, so pipeline("X") returns the IdentInfo for ident X. It returns Nothing
    ''' when the collection is empty; an unknown name in a non-empty collection makes Collection
    ''' throw ArgumentException.
    ''' </summary>
    Default Public ReadOnly Property GetIdentInfo(identName As String) As IdentInfo
        Get
            If _identInfoCollection.Count < 1 Then
                Return Nothing
            Else
                Return CType(_identInfoCollection(identName), IdentInfo)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The getter takes the first entity's visibility as the layer's, and an empty list gives
    ''' False. In the setter, the VerticalElements layer is handled through _verticalElementList:
    ''' True paints those elements RoyalBlue, and False assigns each element's State to itself,
    ''' which reruns the State setter. Every other layer sets Visible on each entity.
    ''' </summary>
    Public Property LayerEntitiesVisible(ByVal layer As Layer) As Boolean
        Get
            If IsNothing(_layerEntities.Item(layer)) OrElse _layerEntities(layer).Count = 0 Then
                Return False
            Else
                Return (_layerEntities(layer)(0)).Visible
            End If
        End Get
        Set(ByVal value As Boolean)
            If Not IsNothing(_layerEntities.Item(layer)) Then
                If layer = PlePipeline.Layer.VerticalElements Then
                    For Each element As ElementBase In _verticalElementList
                        If value Then
                            element.Color = Drawing.Color.RoyalBlue
                        Else
                            element.State = element.State
                        End If
                    Next element
                Else
                    For Each layerEntity As Entity In CType(_layerEntities.Item(layer), System.Collections.Generic.List(Of Entity))
                        layerEntity.Visible = value
                    Next
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property HasWaterLevel() As Boolean
        Get
            Return _layerEntities(Layer.WaterLevel).Count > 0
        End Get
    End Property

    Public ReadOnly Property BendNodes() As List(Of Integer)
        Get
            Return _bendCenterNodeList
        End Get
    End Property

    ''' <summary>
    ''' Element numbers count from _firstNodeNr: with _firstNodeNr 10, element 10 is index 0.
    ''' Out-of-range numbers read as False and are ignored on set.
    ''' </summary>
    Public Property ElementSelected(elementNr As Integer) As Boolean
        Get
            Dim isSelected As Boolean
            Dim elementIndex As Integer = elementNr - _firstNodeNr
            If elementIndex >= 0 AndAlso elementIndex < _elementList.Count Then
                isSelected = _elementList(elementIndex).Selected
            End If
            Return isSelected
        End Get
        Set(value As Boolean)
            Dim elementIndex As Integer = elementNr - _firstNodeNr
            If elementIndex >= 0 AndAlso elementIndex < _elementList.Count Then
                _elementList(elementIndex).Selected = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Element numbers here are 1-based whatever _firstNodeNr is, and out-of-range numbers are
    ''' ignored. With leaveVerticalElement True, elements flagged vertical keep their current state.
    ''' </summary>
    Public WriteOnly Property ElementState(elementNr As Integer, leaveVerticalElement As Boolean) As ElementState
        Set(value As ElementState)
            If elementNr > 0 AndAlso elementNr <= _elementList.Count Then
                If Not leaveVerticalElement OrElse Not _elementList(elementNr - 1).ElementIsVerticalForSoilCalculation Then
                    _elementList(elementNr - 1).State = value
                End If
            End If
        End Set
    End Property

#End Region


End Class 'PlePipeline 
