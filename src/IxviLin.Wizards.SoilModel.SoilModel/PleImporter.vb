' Merges a pipeline model, given as DataTables keyed "do_IDENTS", "do_NODES", "do_PROFILE",
' "do_ELEMNTS", "do_PIPEDIM", "do_PIPEMAT" and "do_GRELEM", into the soil model DataSet, and saves
' changed rows through table adapters. The public entry walks the ident rows. For each one it
' reads the node, ground and water profile, pipe dimensions and pipe material on both sides of the
' ident's node. It then creates or updates one x0_PleInput row and one or two linked
' x0_InputProperties rows. After that loop it runs a fixed sequence: vertical flags, then ident
' index numbering, then step soil point rows (only when some ident had differing sides), then SIS
' inner pipe markers. The first node's number, kept in _nodeOffset, and its coordinates serve as
' offsets for the whole run.
Option Strict On

Imports IxviLin.Common.UI
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Core.PipePoint
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.Eyeshot
Imports IxviLin.Common.UserSettings

''' <summary>
''' Its only state is _nodeOffset, which UpdateSoilModelDataSetWithInputTables sets before anything
''' reads it, so one instance can be reused for several imports.
''' </summary>
Friend Class PleImporter

#Region "Structures"


    ''' <summary>
    ''' Tells on which side of an ident's node a WEAK or JOINT element lies. The element after the
    ''' node is checked first and the element before second, so WeakBefore wins when both sides have
    ''' one.
    ''' </summary>
    Private Enum WeaksPresent
        WeakBefore = -1
        NoWeaks = 0
        WeakAfter = 1
    End Enum

#End Region

#Region "Module variables"

    ''' <summary>
    ''' First node number minus one, e.g. a first NODE of 101 gives 100. The Get...AtNode functions
    ''' add it back to turn a local node count into the number shown in their messages.
    ''' </summary>
    Private _nodeOffset As Integer

#End Region

#Region "Subs and Functions"

    ''' <summary>
    ''' Starts at zero; the import overwrites this before use.
    ''' </summary>
    Public Sub New()
        _nodeOffset = 0
    End Sub


    ''' <summary>
    ''' Every table except GRELEM must map to a non-Nothing table, or the problem is reported and an
    ''' ArgumentException thrown. Data errors inside the loop raise OperationCanceledException.
    ''' Idents already processed by then have been saved, because each ident is written to the
    ''' database as soon as it is handled. Existing rows are rewritten only where a value differs,
    ''' so an unchanged re-import leaves RowState Unchanged and sends no updates.
    ''' </summary>
    Friend Sub UpdateSoilModelDataSetWithInputTables( _
        ByRef dataLayer As Wizards.SoilModel.DataLayer.DataManagerSoilModel, _
        ByRef inputTables As Dictionary(Of String, DataTable), _
        ByRef unitslength As Wizards.Core.UnitStructure)

        ' Item on a Dictionary throws for a missing key, so the IsNothing checks below only catch
        ' keys that are present but mapped to Nothing.
        Dim identsTable As DataTable = inputTables.Item("do_IDENTS")
        Dim profileTable As DataTable = inputTables.Item("do_PROFILE")
        Dim nodesTable As DataTable = inputTables.Item("do_NODES")
        Dim elementsTable As DataTable = inputTables.Item("do_ELEMNTS")
        Dim pipedimTable As DataTable = inputTables.Item("do_PIPEDIM")
        Dim pipematTable As DataTable = inputTables.Item("do_PIPEMAT")
        Dim grelemTable As DataTable = inputTables.Item("do_GRELEM")

        ' Checked in a fixed order, so only the first missing table is reported.
        If IsNothing(identsTable) Then
            BugMsg("Could not find any data about Idents.", "inputTables(""do_IDENTS"") is absent.", True)
            Throw New ArgumentException("Parameter inputTables(""do_IDENTS"") is Nothing")
        ElseIf IsNothing(profileTable) Then
            BugMsg("Could not find any data about profiles.", "inputTables(""do_PROFILE"") is absent", True)
            Throw New ArgumentException("Parameter inputTables(""do_PROFILE"") is Nothing")
        ElseIf IsNothing(nodesTable) Then
            BugMsg("Could not find any data about Nodes.", "inputTables(""do_NODES"") is absent", True)
            Throw New ArgumentException("Parameter inputTables(""do_NODES"") is Nothing")
        ElseIf IsNothing(pipedimTable) Then
            BugMsg("Could not find any data about pipe dimensions.", "inputTables(""do_PIPEDIM"") is absent", True)
            Throw New ArgumentException("Parameter inputTables(""do_PIPEDIM"") is Nothing")
        ElseIf IsNothing(elementsTable) Then
            BugMsg("Could not find any data about Elements.", "inputTables(""do_ELEMNTS"") is absent", True)
            Throw New ArgumentException("Parameter inputTables(""do_ELEMNTS"") is Nothing")
        ElseIf IsNothing(pipematTable) Then
            BugMsg("Could not find any data about pipe material.", "inputTables(""do_PIPEMAT"") is absent", True)
            Throw New ArgumentException("Parameter inputTables(""do_PIPEMAT"") is Nothing")
        ElseIf IsNothing(grelemTable) Then
            ' A missing GRELEM table is reported but does not throw; the method returns before any
            ' row is touched, so nothing is imported.
            BugMsg("Could not find any data about Group Elements.", "Parameter inputTables(""do_GRELEM"") is Nothing", True)
            Return
        End If

        ' Naming: "Main" rows belong to the ident or its prop_id1 properties. "Pipe1"/"Pipe2"
        ' DataRows from the source tables are the after/before sides of the node.
        ' inputPropertiesRowPipe1 is the prop_id2 properties row.
        Dim identsRowMain, nodesRowMain, profileRowPipe1, profileRowPipe2 As DataRow
        Dim pipedimRowPipe1, pipedimRowPipe2, pipematRowPipe1, pipematRowPipe2 As DataRow
        Dim foundRows() As DataRow
        Dim elementGroupExists, secondTubeExists, isEmpty, weakFound As Boolean
        Dim weakPosition As WeaksPresent
        Dim inputRowMain, inputPropertiesRowMain, inputPropertiesRowPipe1 As DataRow
        Dim nodeNr As Integer

        ' Created once and reused for the per-ident updates in the loop; both are disposed after
        ' it.
        Dim inputPropertiesTableAdapter As New Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters.x0_InputPropertiesTableAdapter
        Dim pleInputTableAdapter As New Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters.x0_PleInputTableAdapter

        'Retrieval of the first node offset
        Dim nodesRow As DataRow = nodesTable.Rows(0)

        ' The first row of NODES is taken as the first node. Its number must be at least 1, e.g.
        ' NODE 1 gives offset 0, while NODE 0 gives -1 and is rejected. A non-numeric value also
        ' lands in the Catch and becomes an OperationCanceledException.
        Try
            _nodeOffset = CInt(nodesRow("NODE"))
            _nodeOffset -= 1
            If _nodeOffset < 0 Then Throw New System.ArgumentOutOfRangeException
        Catch ex As Exception
            BugMsg("Illegal first node number.", ex.Message, True)
            Throw New OperationCanceledException("First node number offset could not be determined.")
        End Try
        ' The first node's X and Y are passed on as the offset with Z fixed at 0. The same
        ' nodesRow X and Y are subtracted below, so stored X-co/Y-co are relative to the first
        ' node while Z-co stays absolute.
        NodeInfo.SetOffset(CDbl(nodesRow("X")), CDbl(nodesRow("Y")), 0)

        'Main loop
        For Each identsRowMain In identsTable.Select()

            ' Node number of this ident; reused below for node lookups and as an element number in
            ' PIPEDIM/PIPEMAT.
            nodeNr = CInt(identsRowMain("NODE"))

            ' Both flags are reset per ident so nothing carries over from the previous row.
            isEmpty = False
            weakPosition = WeaksPresent.NoWeaks

            'Retrieval of the various data about main pipe from all relevant tables
            ' into local variables

            foundRows = nodesTable.Select("NODE = " & (nodeNr + 1))
            ' A node numbered one higher means there is pipe after this node; one lower means pipe
            ' before it. Example: with nodes 1 to 10, an ident at node 10 has no group after it
            ' and one at node 1 has no second tube before it.
            elementGroupExists = Not (IsNothing(foundRows) OrElse foundRows.GetUpperBound(0) < 0)
            foundRows = nodesTable.Select("NODE = " & (nodeNr - 1))
            secondTubeExists = Not (IsNothing(foundRows) OrElse foundRows.GetUpperBound(0) < 0)

            ' Element nodeNr is read as the element after the node and element nodeNr-1 as the one
            ' before. A WEAK or JOINT type on either makes the dimension and material lookups
            ' below skip over it.
            If elementGroupExists Then
                foundRows = elementsTable.Select("ELEM = " & nodeNr)
                If Not IsNothing(foundRows) Then
                    ' An ELEMNTS row for the element must exist. An empty Select result makes
                    ' foundRows(0) throw here rather than being caught by the IsNothing test.
                    Select Case foundRows(0)("TYPE").ToString.ToUpperInvariant
                        Case "WEAK", "JOINT"
                            weakPosition = WeaksPresent.WeakAfter
                    End Select
                End If
            End If
            If secondTubeExists Then
                foundRows = elementsTable.Select("ELEM = " & (nodeNr - 1))
                If Not IsNothing(foundRows) Then
                    Select Case foundRows(0)("TYPE").ToString.ToUpperInvariant
                        Case "WEAK", "JOINT"
                            weakPosition = WeaksPresent.WeakBefore
                    End Select
                End If

            End If

            ' The ident's own node must exist in NODES, otherwise the import is cancelled with the
            ' ident's name in the detail text.
            foundRows = nodesTable.Select("NODE = " & (nodeNr))
            If IsNothing(foundRows) OrElse foundRows.GetUpperBound(0) < 0 Then
                BugMsg("Could not find any data about node nr. " & CStr(nodeNr) & ".", "IDENTS-table's '" & identsRowMain("IDENT").ToString & "'-ident references illegal node number.", True)
                Throw New OperationCanceledException("Illegal node number referenced.")
            End If
            nodesRowMain = foundRows(0)

            ' Ground and water levels for the main side come from the PROFILE row at the ident's
            ' node.
            foundRows = profileTable.Select("NODE = " & (nodeNr))
            If IsNothing(foundRows) OrElse foundRows.GetUpperBound(0) < 0 Then
                BugMsg("Could not find any data about node nr. " & CStr(nodeNr) & ".", "Table PROFILE references illegal node number.", True)
                Throw New OperationCanceledException("Illegal node number referenced.")
            End If
            profileRowPipe1 = foundRows(0)

            ' When pipe continues after the node, the next node's PROFILE row supplies the levels
            ' for the second properties row and must exist.
            If elementGroupExists Then
                foundRows = profileTable.Select("NODE = " & (nodeNr + 1))
                If IsNothing(foundRows) OrElse foundRows.GetUpperBound(0) < 0 Then
                    BugMsg("Could not find any data about node nr. " & CStr(nodeNr) & ".", "Table PROFILE references illegal node number.", True)
                    Throw New OperationCanceledException("Illegal node number referenced.")
                End If
                profileRowPipe2 = foundRows(0)
            Else
                profileRowPipe2 = Nothing
            End If


            ' At the last node there is no element numbered nodeNr, so nodeNr is shifted back one
            ' to read pipe 1 from the element before the node. The second tube is dropped.
            ' Example: last node 10 reads PIPEDIM and PIPEMAT at ELEM 9.
            If Not elementGroupExists Then
                nodeNr -= 1
                secondTubeExists = False
            End If


            ' Pipe 1 dimensions come from element nodeNr, or from nodeNr+1 when element nodeNr is
            ' weak or a joint. Example: node 5 with element 5 WEAK reads ELEM 6.
            If weakPosition = WeaksPresent.WeakAfter Then
                foundRows = pipedimTable.Select("ELEM = " & (nodeNr + 1))
            Else
                foundRows = pipedimTable.Select("ELEM = " & (nodeNr))
            End If
            If IsNothing(foundRows) OrElse foundRows.GetUpperBound(0) < 0 Then
                BugMsg("Could not find any data about element nr. " & CStr(nodeNr) & ".", "Table PIPEDIM references illegal element number.", True)
                Throw New OperationCanceledException("Illegal element number referenced.")
            End If
            pipedimRowPipe1 = foundRows(0)


            ' Pipe 2 dimensions come from element nodeNr-1, or nodeNr-2 when the element before is
            ' weak. Example: node 5 with element 4 JOINT reads ELEM 3.
            If secondTubeExists Then
                If weakPosition = WeaksPresent.WeakBefore Then
                    foundRows = pipedimTable.Select("ELEM = " & (nodeNr - 2))
                Else
                    foundRows = pipedimTable.Select("ELEM = " & (nodeNr - 1))
                End If
                If IsNothing(foundRows) OrElse foundRows.GetUpperBound(0) < 0 Then
                    BugMsg("Could not find any data about element nr. " & CStr(nodeNr) & ".", "Table PIPEDIM references illegal element number.", True)
                    Throw New OperationCanceledException("Illegal element number referenced.")
                End If
                pipedimRowPipe2 = foundRows(0)
            Else
                pipedimRowPipe2 = Nothing
            End If

            ' Material rows are picked with the same element numbers as the dimension rows above.
            If weakPosition = WeaksPresent.WeakAfter Then
                foundRows = pipematTable.Select("ELEM = " & (nodeNr + 1))
            Else
                foundRows = pipematTable.Select("ELEM = " & (nodeNr))
            End If
            If IsNothing(foundRows) OrElse foundRows.GetUpperBound(0) < 0 Then
                BugMsg("Could not find any data about element nr. " & CStr(nodeNr) & ".", "Table PIPEMAT references illegal element number.", True)
                Throw New OperationCanceledException("Illegal element number referenced.")
            End If
            pipematRowPipe1 = foundRows(0)

            If secondTubeExists Then
                If weakPosition = WeaksPresent.WeakBefore Then
                    foundRows = pipematTable.Select("ELEM = " & (nodeNr - 2))
                Else
                    foundRows = pipematTable.Select("ELEM = " & (nodeNr - 1))
                End If
                If IsNothing(foundRows) OrElse foundRows.GetUpperBound(0) < 0 Then
                    BugMsg("Could not find any data about element nr. " & CStr(nodeNr) & ".", "Table PIPEMAT references illegal element number.", True)
                    Throw New OperationCanceledException("Illegal element number referenced.")
                End If
                pipematRowPipe2 = foundRows(0)
            Else
                pipematRowPipe2 = Nothing
            End If


            ' Idents are matched to x0_PleInput by name. Single quotes are doubled so a name such
            ' as O'Neil stays a valid filter literal. A new row stays Detached until it is added
            ' further down.
            foundRows = dataLayer.DataSet.x0_PleInput.Select("ID_string = '" & identsRowMain("IDENT").ToString.Replace("'", "''") & "'")
            If foundRows.GetUpperBound(0) < 0 Then
                inputRowMain = dataLayer.DataSet.x0_PleInput.NewRow
            Else
                inputRowMain = foundRows(0)
            End If

            'Name
            If inputRowMain.RowState = DataRowState.Detached OrElse
                    CStr(inputRowMain("ID_string")) <> CStr(identsRowMain("IDENT")) Then
                ' Each field is written when the row is new (Detached) or the stored value
                ' differs. Skipping equal values keeps an existing row Unchanged so the update
                ' step can leave it alone.
                inputRowMain("ID_string") = identsRowMain("IDENT")
            End If

            'Toggle_type
            If inputRowMain.RowState = DataRowState.Detached OrElse
                    CInt(inputRowMain("toggle_type")) <> ToggleStatus.Identifier Then
                ' Every imported ident row is marked with ToggleStatus.Identifier.
                inputRowMain("toggle_type") = ToggleStatus.Identifier
            End If

            'Node co-ordinates
            If inputRowMain.RowState = DataRowState.Detached OrElse
                    CDbl(inputRowMain("X-co")) * unitslength.Factor <> CInt((CDbl(nodesRowMain("X")) - CDbl(nodesRow("X"))) * unitslength.Factor) Then
                ' Stored value is (node X minus first node X) times the length unit factor.
                ' Example: X 1250.0, first X 1000.0 and Factor 0.001 give 0.25.
                inputRowMain("X-co") = (CDbl(nodesRowMain("X")) - CDbl(nodesRow("X"))) * unitslength.Factor
            End If
            If inputRowMain.RowState = DataRowState.Detached OrElse
                    CDbl(inputRowMain("Y-co")) * unitslength.Factor <> CInt((CDbl(nodesRowMain("Y")) - CDbl(nodesRow("Y"))) * unitslength.Factor) Then
                inputRowMain("Y-co") = (CDbl(nodesRowMain("Y")) - CDbl(nodesRow("Y"))) * unitslength.Factor
            End If
            If inputRowMain.RowState = DataRowState.Detached OrElse
                    CDbl(inputRowMain("Z-co")) * unitslength.Factor <> CInt(CDbl(nodesRowMain("Z")) * unitslength.Factor) Then
                ' Z is not shifted by the first node, only scaled.
                inputRowMain("Z-co") = CDbl(nodesRowMain("Z")) * unitslength.Factor
            End If

            ' The prop_id1 properties row is reused when it exists. A DBNull or dangling id yields
            ' a new detached row.
            If Not IsDBNull(inputRowMain("prop_id1")) Then
                foundRows = dataLayer.DataSet.x0_InputProperties.Select("prop_id = " & CStr(inputRowMain("prop_id1")))
                If foundRows.GetUpperBound(0) < 0 Then
                    inputPropertiesRowMain = dataLayer.DataSet.x0_InputProperties.NewRow
                Else
                    inputPropertiesRowMain = foundRows(0)
                End If
            Else
                inputPropertiesRowMain = dataLayer.DataSet.x0_InputProperties.NewRow
            End If
            ' An existing prop_id2 row gets any DBNull Diam, IsVertical, Wall or Epipe from the
            ' main row. The comparisons below then never run CDbl on DBNull for these columns.
            If Not IsDBNull(inputRowMain("prop_id2")) Then
                foundRows = dataLayer.DataSet.x0_InputProperties.Select("prop_id = " & CStr(inputRowMain("prop_id2")))
                If foundRows.GetUpperBound(0) < 0 Then
                    inputPropertiesRowPipe1 = dataLayer.DataSet.x0_InputProperties.NewRow
                Else
                    inputPropertiesRowPipe1 = foundRows(0)
                    If IsDBNull(inputPropertiesRowPipe1("Diam")) Then inputPropertiesRowPipe1("Diam") = inputPropertiesRowMain("Diam")
                    If IsDBNull(inputPropertiesRowPipe1("IsVertical")) Then inputPropertiesRowPipe1("IsVertical") = inputPropertiesRowMain("IsVertical")
                    If IsDBNull(inputPropertiesRowPipe1("Wall")) Then inputPropertiesRowPipe1("Wall") = inputPropertiesRowMain("Wall")
                    If IsDBNull(inputPropertiesRowPipe1("Epipe")) Then inputPropertiesRowPipe1("Epipe") = inputPropertiesRowMain("Epipe")
                End If
            Else
                inputPropertiesRowPipe1 = dataLayer.DataSet.x0_InputProperties.NewRow
            End If

            'Ground level
            If inputPropertiesRowMain.RowState = DataRowState.Detached OrElse
                    Math.Abs(CDbl(inputPropertiesRowMain("G-level")) - CDbl(profileRowPipe1("Z-GROUND"))) >= 0.00001 Then
                ' Ground levels are kept as a pair: a difference on either side rewrites both
                ' rows. The main row takes the node's Z-GROUND and the second row takes the next
                ' node's. Values within 0.00001 count as equal.
                inputPropertiesRowMain("G-level") = profileRowPipe1("Z-GROUND")
                If elementGroupExists Then inputPropertiesRowPipe1("G-level") = profileRowPipe2("Z-GROUND")
            End If
            ' The second check catches a change that exists only on the after side, which the
            ' main-side check above cannot see.
            If elementGroupExists Then
                If inputPropertiesRowPipe1.RowState = DataRowState.Detached OrElse
                        Math.Abs(CDbl(inputPropertiesRowPipe1("G-level")) - CDbl(profileRowPipe2("Z-GROUND"))) >= 0.00001 Then
                    inputPropertiesRowMain("G-level") = profileRowPipe1("Z-GROUND")
                    inputPropertiesRowPipe1("G-level") = profileRowPipe2("Z-GROUND")
                End If
            End If


            'Water level()    
            If Not (IsDBNull(inputPropertiesRowMain("W-level")) And IsDBNull(profileRowPipe1("Z-WATER"))) Then
                ' Skipped when both stored and source levels are DBNull. When exactly one is
                ' DBNull the source is copied as is, so a vanished Z-WATER clears a stored level,
                ' e.g. 2.5 becomes DBNull. Otherwise the 0.00001 tolerance applies.
                If IsDBNull(inputPropertiesRowMain("W-level")) Xor IsDBNull(profileRowPipe1("Z-WATER")) Then
                    inputPropertiesRowMain("W-level") = profileRowPipe1("Z-WATER")
                    If elementGroupExists Then
                        inputPropertiesRowPipe1("W-level") = profileRowPipe2("Z-WATER")
                    End If
                Else
                    If inputPropertiesRowMain.RowState = DataRowState.Detached OrElse
                            Math.Abs(CDbl(inputPropertiesRowMain("W-level")) - CDbl(profileRowPipe1("Z-WATER"))) >= 0.00001 Then
                        inputPropertiesRowMain("W-level") = profileRowPipe1("Z-WATER")
                        If elementGroupExists Then
                            inputPropertiesRowPipe1("W-level") = profileRowPipe2("Z-WATER")
                        End If
                    End If
                End If
            End If
            ' Same rules for the after side, again rewriting both rows together.
            If elementGroupExists Then
                If Not (IsDBNull(inputPropertiesRowPipe1("W-level")) And IsDBNull(profileRowPipe2("Z-WATER"))) Then
                    If IsDBNull(inputPropertiesRowPipe1("W-level")) Xor IsDBNull(profileRowPipe2("Z-WATER")) Then
                        inputPropertiesRowMain("W-level") = profileRowPipe1("Z-WATER")
                        inputPropertiesRowPipe1("W-level") = profileRowPipe2("Z-WATER")
                    Else
                        If inputPropertiesRowPipe1.RowState = DataRowState.Detached OrElse
                                Math.Abs(CDbl(inputPropertiesRowPipe1("W-level")) - CDbl(profileRowPipe2("Z-WATER"))) >= 0.00001 Then
                            inputPropertiesRowMain("W-level") = profileRowPipe1("Z-WATER")
                            inputPropertiesRowPipe1("W-level") = profileRowPipe2("Z-WATER")
                        End If
                    End If
                End If

            End If


            'Pipe diameter
            If inputPropertiesRowMain.RowState = DataRowState.Detached OrElse
                    Math.Abs(CDbl(inputPropertiesRowMain("Diam")) - CDbl(pipedimRowPipe1("DOUT"))) >= 0.00001 Then
                ' Diameter pairing follows secondTubeExists: the main row takes DOUT of pipe 1 and
                ' the prop_id2 row takes DOUT of pipe 2, the element before the node.
                inputPropertiesRowMain("Diam") = pipedimRowPipe1("DOUT")
                If secondTubeExists Then
                    inputPropertiesRowPipe1("Diam") = pipedimRowPipe2("DOUT")
                End If
            End If
            ' As with levels, a difference only on the second row rewrites both values.
            If secondTubeExists Then
                If inputPropertiesRowPipe1.RowState = DataRowState.Detached OrElse
                        Math.Abs(CDbl(inputPropertiesRowPipe1("Diam")) - CDbl(pipedimRowPipe2("DOUT"))) >= 0.00001 Then
                    inputPropertiesRowMain("Diam") = pipedimRowPipe1("DOUT")
                    inputPropertiesRowPipe1("Diam") = pipedimRowPipe2("DOUT")
                End If
            End If

            'Wall thickness
            If inputPropertiesRowMain.RowState = DataRowState.Detached OrElse
                    IsDBNull(inputPropertiesRowMain("Wall")) OrElse
                    Math.Abs(CDbl(inputPropertiesRowMain("Wall")) - CDbl(pipedimRowPipe1("T-NOM"))) >= 0.00001 Then
                ' The IsDBNull test runs before the subtraction because OrElse short-circuits, so
                ' a missing Wall is filled instead of making CDbl fail.
                inputPropertiesRowMain("Wall") = pipedimRowPipe1("T-NOM")
                If secondTubeExists Then
                    inputPropertiesRowPipe1("Wall") = pipedimRowPipe2("T-NOM")
                End If
            End If
            If secondTubeExists Then
                If inputPropertiesRowPipe1.RowState = DataRowState.Detached OrElse
                        Math.Abs(CDbl(inputPropertiesRowPipe1("Wall")) - CDbl(pipedimRowPipe2("T-NOM"))) >= 0.00001 Then
                    inputPropertiesRowMain("Wall") = pipedimRowPipe1("T-NOM")
                    inputPropertiesRowPipe1("Wall") = pipedimRowPipe2("T-NOM")
                End If
            End If

            'Epipe
            If inputPropertiesRowMain.RowState = DataRowState.Detached OrElse
                    IsDBNull(inputPropertiesRowMain("Epipe")) OrElse
                    Math.Abs(CDbl(inputPropertiesRowMain("Epipe")) - CDbl(pipematRowPipe1("Emod-MX"))) >= 0.00001 Then
                ' Young's modulus is read from the PIPEMAT column "Emod-MX" with the same pairing
                ' and DBNull guard as Wall.
                inputPropertiesRowMain("Epipe") = pipematRowPipe1("Emod-MX")
                If secondTubeExists Then
                    inputPropertiesRowPipe1("Epipe") = pipematRowPipe2("Emod-MX")
                End If
            End If
            If secondTubeExists Then
                If inputPropertiesRowPipe1.RowState = DataRowState.Detached OrElse
                        Math.Abs(CDbl(inputPropertiesRowPipe1("Epipe")) - CDbl(pipematRowPipe2("Emod-MX"))) >= 0.00001 Then
                    inputPropertiesRowMain("Epipe") = pipematRowPipe1("Emod-MX")
                    inputPropertiesRowPipe1("Epipe") = pipematRowPipe2("Emod-MX")
                End If
            End If

            ' With a weak element before the node the two sides are not compared and isEmpty stays
            ' False. The call also fills and swaps values between the two rows (see
            ' CompareInputProperties). A True result means the sides differ.
            If weakPosition <> WeaksPresent.WeakBefore Then
                isEmpty = CompareInputProperties(inputPropertiesRowMain, inputPropertiesRowPipe1)
            End If

            ' At the last node there is no after side, so differing values are ignored.
            If Not elementGroupExists Then
                isEmpty = False
            End If

            ' Latches once any ident has differing sides; AssignStepEmptyProfiles runs only then.
            If isEmpty Then
                weakFound = True
            End If


            ' The prop_id1 link is refreshed only when something changed, so untouched idents stay
            ' Unchanged.
            If inputPropertiesRowMain.RowState <> DataRowState.Unchanged OrElse inputRowMain.RowState <> DataRowState.Unchanged Then
                inputRowMain.SetParentRow(inputPropertiesRowMain, dataLayer.DataSet.x0_PleInput.ParentRelations("x0_InputProperties_x0_PleInput1"))
            End If
            ' The prop_id2 link is kept only when the sides differ. Otherwise it is set to Nothing
            ' and the ident relies on its prop_id1 properties alone.
            If isEmpty Then
                If inputPropertiesRowPipe1.RowState <> DataRowState.Unchanged OrElse inputRowMain.RowState <> DataRowState.Unchanged Then
                    inputRowMain.SetParentRow(inputPropertiesRowPipe1, dataLayer.DataSet.x0_PleInput.ParentRelations("x0_InputProperties_x0_PleInput2"))
                End If
            Else
                inputRowMain.SetParentRow(Nothing, dataLayer.DataSet.x0_PleInput.ParentRelations("x0_InputProperties_x0_PleInput2"))
            End If

            ' Detached rows are added only now, after all fields and links are set. A new second
            ' properties row is added only when it is linked.
            If inputRowMain.RowState = DataRowState.Detached Then dataLayer.DataSet.x0_PleInput.Rows.Add(inputRowMain)
            If inputPropertiesRowMain.RowState = DataRowState.Detached Then dataLayer.DataSet.x0_InputProperties.Rows.Add(inputPropertiesRowMain)
            If isEmpty AndAlso inputPropertiesRowPipe1.RowState = DataRowState.Detached Then dataLayer.DataSet.x0_InputProperties.Rows.Add(inputPropertiesRowPipe1)

            ' Properties rows are sent to the database before the PleInput row that refers to
            ' them.
            If inputRowMain.RowState <> DataRowState.Unchanged OrElse inputPropertiesRowMain.RowState <> DataRowState.Unchanged _
                OrElse Not (isEmpty And inputPropertiesRowPipe1.RowState = DataRowState.Unchanged) Then

                inputPropertiesTableAdapter.Update(inputPropertiesRowMain)
                If isEmpty Then inputPropertiesTableAdapter.Update(inputPropertiesRowPipe1)
                pleInputTableAdapter.Update(inputRowMain)
            End If

        Next

        ' Freed here only on normal completion; an exception in the loop leaves them to the
        ' garbage collector.
        inputPropertiesTableAdapter.Dispose()
        pleInputTableAdapter.Dispose()


        ' Order matters: vertical flags need the properties rows saved in the loop. ID numbers are
        ' set before the soil point passes, which look idents up by name through x0_PleInput.
        VerticalConfigurationAssignment(dataLayer, inputTables)

        OrderIdentList(dataLayer, inputTables)

        'Assignment of empty soil profiles at the end of step pipes
        If weakFound Then AssignStepEmptyProfiles(dataLayer)

        'Assignment of empty soil profiles near sis inner pipes
        AssignSISEmptyProfiles(dataLayer, inputTables)

    End Sub

    ''' <summary>
    ''' Mutates both rows before comparing. DBNull in row2's columns at indexes 1 to 6 (by table
    ''' position) is filled from row1. Diam, Wall and Epipe are then swapped between the rows, and
    ''' G-level, W-level, Diam, Wall and Epipe are compared with a 0.00001 tolerance. Example: Diam
    ''' 0.5 in row1 and 0.6 in row2 ends as 0.6 and 0.5 and returns True. W-level is skipped when
    ''' row1 has none.
    ''' </summary>
    Private Function CompareInputProperties(ByVal row1 As DataRow, ByVal row2 As DataRow) As Boolean
        Dim inputPropertiesColumnIndex As Integer

        'Replace DBNull values by the corresponding values of the sibling row
        For inputPropertiesColumnIndex = 1 To 6
            ' After this fill, every compared column in row2 holds a value whenever row1 does.
            If IsDBNull(row2(inputPropertiesColumnIndex)) Then
                row2(inputPropertiesColumnIndex) = row1(inputPropertiesColumnIndex)
            End If
        Next

        ' VB passes a DataRow item ByRef by copying it back after the call, so these calls really
        ' swap the column values in the rows.
        ValueExchange(row2("Diam"), row1("Diam"))
        ValueExchange(row2("Wall"), row1("Wall"))
        ValueExchange(row2("Epipe"), row1("Epipe"))

        ' if input is empty, both tubes will be compared
        If Math.Abs(CDbl(row2("G-level")) - CDbl(row1("G-level"))) >= 0.00001 Then
            ' Returns on the first differing property; later properties are not compared.
            Return True
        ElseIf Not IsDBNull(row1("W-level")) AndAlso
                    Math.Abs(CDbl(row2("W-level")) - CDbl(row1("W-level"))) >= 0.00001 Then
            Return True
        ElseIf Math.Abs(CDbl(row2("Diam")) - CDbl(row1("Diam"))) >= 0.00001 Then
            Return True
        ElseIf Math.Abs(CDbl(row2("Wall")) - CDbl(row1("Wall"))) >= 0.00001 Then
            Return True
        ElseIf Math.Abs(CDbl(row2("Epipe")) - CDbl(row1("Epipe"))) >= 0.00001 Then
            Return True
        End If
        ' if no diversion has been found between the tubes, false is returned

        Return False
    End Function

    ''' <summary>
    ''' Swaps the two references. For DataRow items passed from CompareInputProperties the swap
    ''' reaches the rows through VB's copy-back of ByRef arguments.
    ''' </summary>
    Private Sub ValueExchange(ByRef object1 As Object, ByRef object2 As Object)
        Dim value As Object = object1
        object1 = object2
        object2 = value

    End Sub

    ''' <summary>
    ''' Makes ID_number of each x0_PleInput row equal the zero-based index of its ident in the
    ''' IDENTS table, e.g. the third ident gets 2. Rows whose name is not in IDENTS are deleted with
    ''' their children. The whole table is saved once, only if anything changed.
    ''' </summary>
    Private Sub OrderIdentList(ByRef dataLayer As Wizards.SoilModel.DataLayer.DataManagerSoilModel, _
            ByRef inputTables As Dictionary(Of String, DataTable))

        Dim identsTable As DataTable = inputTables.Item("do_IDENTS")
        Dim identsRows() As DataRow

        ' Select returns an array, so deleting rows inside the loop does not disturb the
        ' enumeration.
        For Each pleInputRow As DataRow In dataLayer.DataSet.x0_PleInput.Select

            identsRows = identsTable.Select("IDENT='" & pleInputRow("ID_string").ToString.Replace("'", "''") & "'")

            'Delete row if no ident
            'This case should never occur, but just in case...
            If identsRows.GetUpperBound(0) < 0 Then
                ' Child rows are deleted through the data layer before the row itself.
                dataLayer.DeleteChildRows(pleInputRow)
                pleInputRow.Delete()

                'Change ID_number if not consistent
            ElseIf IsDBNull(pleInputRow("ID_number")) OrElse CInt(pleInputRow("ID_number")) <> identsTable.Rows.IndexOf(identsRows(0)) Then
                ' A DBNull ID_number is treated as inconsistent and always filled.
                pleInputRow("ID_number") = identsTable.Rows.IndexOf(identsRows(0))
            End If
        Next

        ' GetChanges returns Nothing when no row was added, changed or deleted, so the adapter is
        ' only created when there is work.
        If Not IsNothing(dataLayer.DataSet.x0_PleInput.GetChanges) Then
            Dim pleInputTableAdapter As New Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters.x0_PleInputTableAdapter

            pleInputTableAdapter.Update(dataLayer.DataSet.x0_PleInput)

            pleInputTableAdapter.Dispose()
        End If


    End Sub


    ''' <summary>
    ''' Marks soil point rows around SIS inner pipes. GRELEM rows for elements nodeNr-1 and nodeNr
    ''' are read, and any NAME1 starting with "PIPEIN" sets the InnerPipeSISEnd bit flags Start
    ''' and/or Finish. The flags decide which of profile_id1 and profile_id2 gets the -12 marker and
    ''' which gets -1 or DBNull. Idents between two elements of the same PIPEIN group have their
    ''' soil point row deleted.
    ''' </summary>
    Private Sub AssignSISEmptyProfiles(ByRef dataLayer As Wizards.SoilModel.DataLayer.DataManagerSoilModel, ByRef inputTables As Dictionary(Of String, DataTable))
        Dim identsTable As DataTable = inputTables.Item("do_IDENTS")
        Dim grelemTable As DataTable = inputTables.Item("do_GRELEM")
        Dim noWeaks, twoWeaks As Boolean
        ' With an empty GRELEM every ident stays at InnerPipeSISEnd.None, and the loop only clears
        ' -12 markers from existing soil point rows.
        Dim elementGroupExists As Boolean = grelemTable.Rows.Count > 0
        Dim grelemRows() As DataRow
        Dim soilPointsRow, inputRowMain As DataRow
        Dim soilPointsRowChildren() As DataRow
        Dim nodeNr As Integer
        Dim name1, name2 As String
        Dim sisPipeEnd As InnerPipeSISEnd

        Dim soilPointsTableAdapter As New Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters.x0_SoilPointsTableAdapter


        'Main loop
        For Each identsRowMain As DataRow In identsTable.Select

            ' Per ident state; twoWeaks chooses DBNull instead of -1 on the open side further
            ' down.
            nodeNr = CInt(identsRowMain("NODE"))
            sisPipeEnd = InnerPipeSISEnd.None
            noWeaks = False
            twoWeaks = False


            If elementGroupExists Then
                ' The range matches at most the two elements next to the node. No match at all
                ' cancels the import with a general exception, and the BugMsg detail appears only
                ' in test mode.
                grelemRows = grelemTable.Select("ELEMENT >= " & (nodeNr - 1) & " AND ELEMENT <= " & nodeNr)
                If IsNothing(grelemRows) OrElse grelemRows.GetUpperBound(0) < 0 Then
                    If IxviLin.Common.UserSettings.GlobalSettings.Instance.TestMode Then
                        BugMsg("Error assigning empty soil profiles to SIS inner pipes", "Unable to find element(s) in GRELEM", True)
                    End If
                    Throw New Exception("Error in PleImporter.AssignSISEmptyProfiles: Unable " _
                    & "to assign empty soil profiles to SIS inner pipes as element(s) in " _
                    & "GRELEM could not be found")
                ElseIf grelemRows.GetUpperBound(0) = 0 Then
                    ' A single match happens when only one of the two elements is in GRELEM. A
                    ' PIPEIN name there is treated as a finishing end with twoWeaks set.
                    If Trim(grelemRows(0)("NAME1").ToString).ToUpper.StartsWith("PIPEIN") Then
                        sisPipeEnd = InnerPipeSISEnd.Finish
                        twoWeaks = True
                    End If
                Else
                    ' name1 and name2 come from the first and second rows returned, trimmed. The
                    ' <> and = comparisons are case sensitive, while the prefix tests use upper
                    ' case.
                    name1 = Trim(grelemRows(0)("NAME1").ToString)
                    name2 = Trim(grelemRows(1)("NAME1").ToString)
                    ' Example: "PIPE1" then "PIPEIN2" gives Start. "WEAK" then "PIPEIN2" gives
                    ' Finish with twoWeaks instead.
                    If name2.ToUpper.StartsWith("PIPEIN") And name1 <> name2 Then
                        sisPipeEnd = InnerPipeSISEnd.Start
                        If name1.ToUpper = "WEAK" Then
                            sisPipeEnd = InnerPipeSISEnd.Finish
                            twoWeaks = True
                        End If
                    End If
                    ' Or adds Finish without dropping a Start set above. Example: "PIPEIN1" then
                    ' "PIPEIN2" gives both bits. "PIPEIN1" then "WEAK" gives Finish and twoWeaks.
                    If name1.ToUpper.StartsWith("PIPEIN") And name1 <> name2 Then
                        sisPipeEnd = sisPipeEnd Or InnerPipeSISEnd.Finish
                        If name2.ToUpper = "WEAK" Then twoWeaks = True
                    End If
                    ' Both elements in the same PIPEIN group means the node lies inside the inner
                    ' pipe.
                    If name1.ToUpper.StartsWith("PIPEIN") And name1 = name2 Then
                        noWeaks = True
                    End If
                End If
            End If


            ' Relies on the main loop having created one x0_PleInput row per ident; an empty
            ' result makes the (0) index throw.
            soilPointsRowChildren = dataLayer.DataSet.x0_PleInput.Select("ID_string = '" & identsRowMain("IDENT").ToString.Replace("'", "''") & "'")

            inputRowMain = soilPointsRowChildren(0)

            ' Uses the first soil point child row; a new detached one is built only when a SIS end
            ' needs a marker.
            soilPointsRowChildren = inputRowMain.GetChildRows("x0_PleInput_x0_SoilPoints")

            ' No soil point row and no SIS end means nothing to record for this ident.
            If soilPointsRowChildren.GetUpperBound(0) < 0 And
                    sisPipeEnd = InnerPipeSISEnd.None Then
                Continue For
            ElseIf soilPointsRowChildren.GetUpperBound(0) < 0 Then
                'Construcion of row for x0_soilpoints
                soilPointsRow = dataLayer.DataSet.x0_SoilPoints.NewRow
                soilPointsRow.SetParentRow(inputRowMain)
            Else
                soilPointsRow = soilPointsRowChildren(0)
            End If

            ' Outside any SIS end, a -12 marker is cleared back to DBNull. The values are compared
            ' as strings so the test does not depend on the column's numeric type.
            If sisPipeEnd = InnerPipeSISEnd.None AndAlso Not noWeaks Then
                If soilPointsRow("profile_id1").ToString = (-12).ToString Then soilPointsRow("profile_id1") = DBNull.Value
                If soilPointsRow("profile_id2").ToString = (-12).ToString Then soilPointsRow("profile_id2") = DBNull.Value
            Else
                ' Start marks profile_id2 and Finish marks profile_id1 with -12. Both bits mark
                ' both columns.
                If (sisPipeEnd And InnerPipeSISEnd.Start) = InnerPipeSISEnd.Start Then
                    If soilPointsRow.RowState = DataRowState.Detached OrElse
                            soilPointsRow("profile_id2").ToString <> (-12).ToString Then
                        soilPointsRow("profile_id2") = -12
                    End If
                End If
                If (sisPipeEnd And InnerPipeSISEnd.Finish) = InnerPipeSISEnd.Finish Then
                    If soilPointsRow.RowState = DataRowState.Detached OrElse
                            soilPointsRow("profile_id1").ToString <> (-12).ToString Then
                        soilPointsRow("profile_id1") = -12
                    End If
                End If
                ' Inside an inner pipe the soil point row is deleted; its Deleted state is then
                ' saved below.
                If noWeaks Then
                    soilPointsRow.Delete()
                ElseIf (sisPipeEnd And InnerPipeSISEnd.Start) <> InnerPipeSISEnd.Start Then
                    If IsDBNull(soilPointsRow("profile_id2")) OrElse
                        soilPointsRow("profile_id2").ToString = (-12).ToString OrElse
                        soilPointsRow("profile_id2").ToString = (-1).ToString Then
                        If twoWeaks Then
                            soilPointsRow("profile_id2") = DBNull.Value
                        Else
                            soilPointsRow("profile_id2") = -1
                        End If
                    End If
                ElseIf (sisPipeEnd And InnerPipeSISEnd.Finish) <> InnerPipeSISEnd.Finish Then
                    ' Start only: an empty or -12 profile_id1 becomes -1. With both bits set
                    ' neither reset runs.
                    If IsDBNull(soilPointsRow("profile_id1")) OrElse
                       soilPointsRow("profile_id1").ToString = (-12).ToString Then
                        soilPointsRow("profile_id1") = -1
                    End If
                End If
            End If
            ' Added, Modified and Deleted rows are all sent to the database; a detached new row is
            ' added to the table first.
            If soilPointsRow.RowState <> DataRowState.Unchanged Then
                If soilPointsRow.RowState = DataRowState.Detached Then dataLayer.DataSet.x0_SoilPoints.Rows.Add(soilPointsRow)

                soilPointsTableAdapter.Update(soilPointsRow)
            End If
        Next

        soilPointsTableAdapter.Dispose()

    End Sub


    ''' <summary>
    ''' For each ident that has a second properties row (prop_id2 set), makes sure a soil point row
    ''' exists. A new row gets profile_id1 = -1, while an existing row is left as it is.
    ''' </summary>
    Private Sub AssignStepEmptyProfiles(ByRef dataLayer As Wizards.SoilModel.DataLayer.DataManagerSoilModel)

        Dim soilPointsRowChildren() As DataRow
        Dim soilPointsRow As DataRow

        Dim soilPointsTableAdapter As New Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters.x0_SoilPointsTableAdapter

        ' Iterates the table's Rows directly; only x0_SoilPoints grows inside the loop.
        For Each inputRowMain As SoilModelDataSet.x0_PleInputRow In dataLayer.DataSet.x0_PleInput.Rows
            If Not inputRowMain.Isprop_id2Null Then
                soilPointsRowChildren = inputRowMain.GetChildRows("x0_PleInput_x0_SoilPoints")

                ' Only a missing row is created, so a second import does not overwrite profile ids
                ' already chosen.
                If soilPointsRowChildren.GetUpperBound(0) < 0 Then
                    'Construcion of row for x0_soilpoints
                    soilPointsRow = dataLayer.DataSet.x0_SoilPoints.NewRow
                    soilPointsRow.SetParentRow(inputRowMain)
                    soilPointsRow("profile_id1") = -1
                Else
                    soilPointsRow = soilPointsRowChildren(0)
                End If

                ' An existing child row is saved only if something else left it changed.
                If soilPointsRow.RowState <> DataRowState.Unchanged Then
                    If soilPointsRow.RowState = DataRowState.Detached Then dataLayer.DataSet.x0_SoilPoints.Rows.Add(soilPointsRow)

                    soilPointsTableAdapter.Update(soilPointsRow)
                End If

            End If

        Next

        soilPointsTableAdapter.Dispose()

    End Sub

    ''' <summary>
    ''' Classifies each ident node with PipePoint.IsVerticalNode and turns the result into a
    ''' (before, after) pair. Horizontal gives (False, False), HorizontalJumpVertical (False, True),
    ''' Vertical (True, True) and VerticalJumpHorizontal (True, False). Any other result leaves the
    ''' ident untouched.
    ''' </summary>
    Private Sub VerticalConfigurationAssignment(ByRef dataLayer As Wizards.SoilModel.DataLayer.DataManagerSoilModel, _
                                                ByRef inputTables As Dictionary(Of String, DataTable))

        Dim identsTable As DataTable = inputTables.Item("do_IDENTS")
        Dim nodesTable As DataTable = inputTables.Item("do_NODES")
        Dim elementsTable As DataTable = inputTables.Item("do_ELEMNTS")

        ' Passed ByRef as the last argument of IsVerticalNode; the Select Case itself uses the
        ' function's return value.
        Dim verticalNode As VerticalAssignment = VerticalAssignment.Horizontal

        For Each identsRow As DataRow In identsTable.Select
            Select Case IxviLin.Wizards.SoilModel.Core.PipePoint.IsVerticalNode(CInt(identsRow("NODE")), nodesTable, elementsTable, verticalNode)
                Case VerticalAssignment.Horizontal
                    SetVerticalInputProperties(identsRow("IDENT").ToString, False, False, dataLayer)
                Case VerticalAssignment.HorizontalJumpVertical
                    SetVerticalInputProperties(identsRow("IDENT").ToString, False, True, dataLayer)
                Case VerticalAssignment.Vertical
                    SetVerticalInputProperties(identsRow("IDENT").ToString, True, True, dataLayer)
                Case VerticalAssignment.VerticalJumpHorizontal
                    SetVerticalInputProperties(identsRow("IDENT").ToString, True, False, dataLayer)
                Case Else
                    Continue For
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Stores the vertical flags for one ident. isVerticalBefore goes to the prop_id1 row's
    ''' IsVertical. When the flags differ and the ident has no second row yet, a new prop_id2 row is
    ''' created. It copies ground, water, diameter, wall and Epipe from the first row and takes
    ''' isVerticalAfter. Missing rows are reported and the ident is skipped.
    ''' </summary>
    Private Sub SetVerticalInputProperties(ByVal identName As String, ByVal isVerticalBefore As Boolean, ByVal isVerticalAfter As Boolean, ByRef dataLayer As Wizards.SoilModel.DataLayer.DataManagerSoilModel)

        Dim inputPropertiesRows() As DataRow
        Dim inputRow As DataRow
        ' Index 0 holds the prop_id1 row and index 1 the prop_id2 row or Nothing.
        Dim inputPropertiesRow(1) As DataRow
        Dim secondTube, equalInput As Boolean

        Dim dataSet As SoilModelDataSet = dataLayer.DataSet

        'Retrieval of x0_InputProperties and x0_x0_PleInput table objects.
        inputPropertiesRows = dataSet.x0_PleInput.Select("ID_string = '" & If(identName, String.Empty).Replace("'", "''") & "'")
        ' Names are escaped as in the main loop; no matching row means the ident is skipped after
        ' a report.
        If inputPropertiesRows.GetUpperBound(0) < 0 Then
            Messages.BugMsg("Missing data row for ident '" & identName & "' in table x0_PleInput", "x0_PleInput.Select()-statement failed.", True)
            Return
        End If
        inputRow = inputPropertiesRows(0)

        inputPropertiesRow(0) = Nothing
        inputPropertiesRow(1) = Nothing

        'Filling of the variables
        If Not IsDBNull(inputRow("prop_id1")) Then
            ' A prop_id1 that is DBNull or points at no row is reported and ends the method for
            ' this ident.
            inputPropertiesRows = dataSet.x0_InputProperties.Select("prop_id = " & CStr(inputRow("prop_id1")))
            If inputPropertiesRows.GetUpperBound(0) < 0 Then
                Messages.BugMsg("Missing data row for ident '" & identName & "' in table x0_InputProperties", "x0_InputProperties.Select()-statement failed.", True)
                Return
            End If
            inputPropertiesRow(0) = inputPropertiesRows(0)
        Else
            Messages.BugMsg("Missing data row for ident '" & identName & "' in local variable inputRow", "inputRow(""prop_id1"") is DBNull.", True)
            Return
        End If

        ' Only a warning: the main loop saves every row it changes, so the row is expected to be
        ' Unchanged here. Processing continues.
        If inputPropertiesRow(0).RowState <> DataRowState.Unchanged Then
            Messages.BugMsg("Changed data row for ident '" & identName & "' in local variable inputPropertiesRow(0)", "inputPropertiesRow(0).RowState <> DataRowState.Unchanged.", True)
        End If

        ' An existing second row is kept. equalInput records that both flags are the same.
        If Not IsDBNull(inputRow("prop_id2")) Then
            inputPropertiesRows = dataSet.x0_InputProperties.Select("prop_id = " & CStr(inputRow("prop_id2")))
            If inputPropertiesRows.GetUpperBound(0) < 0 Then
                Messages.BugMsg("Missing data row for ident '" & identName & "' in table x0_InputProperties", "x0_InputProperties.Select()-statement failed.", True)
                Return
            End If
            inputPropertiesRow(1) = inputPropertiesRows(0)
            secondTube = True
            ' Example: (True, True) or (False, False) sets equalInput.
            If Not (isVerticalBefore Xor isVerticalAfter) Then
                equalInput = True
            End If
        Else
            ' The new second row is linked through x0_InputProperties_x0_PleInput2 while still
            ' detached; it is added to the table at the save step.
            If isVerticalBefore Xor isVerticalAfter Then
                inputPropertiesRow(1) = dataSet.x0_InputProperties.NewRow
                inputRow.SetParentRow(inputPropertiesRow(1), dataSet.x0_PleInput.ParentRelations("x0_InputProperties_x0_PleInput2"))
            End If
        End If

        ' Written only on a difference or a DBNull, so an unchanged row keeps its state.
        If IsDBNull(inputPropertiesRow(0)("IsVertical")) OrElse _
                    CBool(inputPropertiesRow(0)("IsVertical")) <> isVerticalBefore Then
            inputPropertiesRow(0)("IsVertical") = isVerticalBefore
        End If

        ' equalInput is only set when secondTube is True, so this block runs exactly when the
        ' ident had no prop_id2 row. In that case inputPropertiesRow(1) is either Nothing or the
        ' row just created.
        If Not equalInput AndAlso Not secondTube Then

            ' Each property of a detached new row is copied from the first row; a Deleted row is
            ' left alone.
            If Not (IsNothing(inputPropertiesRow(1)) OrElse inputPropertiesRow(1).RowState = DataRowState.Deleted) Then
                'Ground level
                If inputPropertiesRow(1).RowState = DataRowState.Detached OrElse
                            Math.Abs(CDbl(inputPropertiesRow(0)("G-level")) - CDbl(inputPropertiesRow(1)("G-level"))) >= 0.00001 Then
                    inputPropertiesRow(1)("G-level") = inputPropertiesRow(0)("G-level")
                End If

                'Water level()
                If Not (IsDBNull(inputPropertiesRow(1)("W-level")) And _
                        IsDBNull(inputPropertiesRow(0)("W-level"))) Then
                    ' DBNull on exactly one side copies the first row's value, which may itself be
                    ' DBNull.
                    If IsDBNull(inputPropertiesRow(1)("W-level")) Xor IsDBNull(inputPropertiesRow(0)("W-level")) Then
                        inputPropertiesRow(1)("W-level") = inputPropertiesRow(0)("W-level")
                    Else
                        If inputRow.RowState = DataRowState.Detached OrElse _
                                    Math.Abs(CDbl(inputPropertiesRow(0)("W-level")) - CDbl(inputPropertiesRow(1)("W-level"))) >= 0.00001 Then
                            inputPropertiesRow(1)("W-level") = inputPropertiesRow(0)("W-level")
                        End If
                    End If
                End If

                'Pipe diameter
                If inputPropertiesRow(1).RowState = DataRowState.Detached OrElse _
                      Math.Abs(CDbl(inputPropertiesRow(1)("Diam")) - CDbl(inputPropertiesRow(0)("Diam"))) >= 0.00001 Then
                    inputPropertiesRow(1)("Diam") = inputPropertiesRow(0)("Diam")
                End If

                'Wall thickness
                If inputPropertiesRow(1).RowState = DataRowState.Detached OrElse _
                        IsDBNull(inputPropertiesRow(1)("Wall")) OrElse _
                        Math.Abs(CDbl(inputPropertiesRow(1)("Wall")) - CDbl(inputPropertiesRow(0)("Wall"))) >= 0.00001 Then
                    inputPropertiesRow(1)("Wall") = inputPropertiesRow(0)("Wall")
                End If

                'Epipe
                If inputPropertiesRow(1).RowState = DataRowState.Detached OrElse _
                        IsDBNull(inputPropertiesRow(1)("Epipe")) OrElse _
                        Math.Abs(CDbl(inputPropertiesRow(1)("Epipe")) - CDbl(inputPropertiesRow(0)("Epipe"))) >= 0.00001 Then
                    inputPropertiesRow(1)("Epipe") = inputPropertiesRow(0)("Epipe")
                End If
            End If


            ' The after flag goes only onto the new second row.
            If Not IsNothing(inputPropertiesRow(1)) Then
                If IsDBNull(inputPropertiesRow(1)("IsVertical")) OrElse _
                        CBool(inputPropertiesRow(1)("IsVertical")) <> isVerticalAfter Then
                    inputPropertiesRow(1)("IsVertical") = isVerticalAfter
                End If
            End If

        End If


        Dim inputPropertiesTableAdapter As New Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters.x0_InputPropertiesTableAdapter
        Dim pleInputAdapter As New Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters.x0_PleInputTableAdapter

        ' With a second row both whole tables are saved, properties first, so the new link in
        ' x0_PleInput is written after its parent row. Otherwise only the first row is saved, and
        ' only if it changed.
        If Not IsNothing(inputPropertiesRow(1)) Then
            If inputPropertiesRow(1).RowState = DataRowState.Detached Then dataSet.x0_InputProperties.Rows.Add(inputPropertiesRow(1))

            inputPropertiesTableAdapter.Update(dataSet.x0_InputProperties)
            pleInputAdapter.Update(dataSet.x0_PleInput)
        Else
            If inputPropertiesRow(0).RowState <> DataRowState.Unchanged Then inputPropertiesTableAdapter.Update(inputPropertiesRow(0))
        End If

        inputPropertiesTableAdapter.Dispose()
        pleInputAdapter.Dispose()

    End Sub

    ''' <summary>
    ''' Reads PIPEDIM by position, not by the ELEM column: element k is Rows(k - 1). The element
    ''' before the node is nodeNr-1 and the one after is nodeNr; out-of-range numbers count as
    ''' absent. One present element gives its DOUT. Two give the mean, or the one that is not
    ''' DBNull. Example: node 5 with DOUT 0.5 and 0.6 returns 0.55.
    ''' </summary>
    Private Function GetDiameterAtNode(ByVal nodeNr As Integer, _
                                       ByRef pipedimTable As DataTable) As Double
        Dim pipedimRowLeft As DataRow
        Dim pipedimRowRight As DataRow
        ' Upper bound for element numbers; element numbers are 1-based, so element pipedimCount is
        ' the last row.
        Dim pipedimCount As Integer = pipedimTable.Rows.Count
        Dim pipedimElemNrLeft As Integer = nodeNr - 1
        Dim pipedimElemNrRight As Integer = nodeNr

        ' Node 1 has no element 0, so only the right element can be used there.
        If pipedimElemNrLeft > 0 AndAlso _
                    pipedimElemNrLeft <= pipedimCount Then
            pipedimRowLeft = pipedimTable.Rows(pipedimElemNrLeft - 1)
        Else
            pipedimRowLeft = Nothing
        End If
        If pipedimElemNrRight > 0 AndAlso _
                pipedimElemNrRight <= pipedimCount Then
            pipedimRowRight = pipedimTable.Rows(pipedimElemNrRight - 1)
        Else
            pipedimRowRight = Nothing
        End If

        ' Xor is True when exactly one element was found; a DBNull DOUT there cancels the import.
        If (IsNothing(pipedimRowLeft)) Xor (IsNothing(pipedimRowRight)) Then
            If IsNothing(pipedimRowLeft) Then
                If IsDBNull(pipedimRowRight("DOUT")) Then
                    BugMsg("Only a weak element has been found for specifying the diameter at node " & _
                            CStr(nodeNr + _nodeOffset) & ".", _
                            "pipedimRowRight(""DOUT"") is DBNull at PleImporter.GetDiameterAtNode()", True)
                    Throw New OperationCanceledException("Missing element data.")
                Else
                    Return CDbl(pipedimRowRight("DOUT"))
                End If
            Else
                If IsDBNull(pipedimRowLeft("DOUT")) Then
                    BugMsg("Only a weak element has been found for specifying the diameter at node " & _
                            CStr(nodeNr + _nodeOffset) & ".", _
                            "pipedimRowLeft(""DOUT"") is DBNull at PleImporter.GetDiameterAtNode()", True)
                    Throw New OperationCanceledException("Missing element data.")
                Else
                    Return CDbl(pipedimRowLeft("DOUT"))
                End If
            End If
        ElseIf Not IsNothing(pipedimRowLeft) Then
            ' Both elements present: a DBNull on one side falls back to the other, and two DBNulls
            ' cancel.
            If IsDBNull(pipedimRowLeft("DOUT")) Then
                If IsDBNull(pipedimRowRight("DOUT")) Then
                    BugMsg("Only weak elements have been found for specifying the diameter at node " & _
                             CStr(nodeNr + _nodeOffset) & ".", _
                             "pipedimRowRight(""DOUT"") and pipedimRowLeft(""DOUT"") are DBNull at PleImporter.GetDiameterAtNode()", True)
                    Throw New OperationCanceledException("Missing element data.")
                Else
                    Return CDbl(pipedimRowRight("DOUT"))
                End If
            Else
                If IsDBNull(pipedimRowRight("DOUT")) Then
                    Return CDbl(pipedimRowLeft("DOUT"))
                Else
                    ' Example: 0.5 and 0.6 give (0.5 + 0.6) / 2 = 0.55.
                    Return (CDbl(pipedimRowLeft("DOUT")) + CDbl(pipedimRowRight("DOUT"))) / 2
                End If
            End If
        Else
            ' Neither element in range, e.g. node 0 with an empty table.
            BugMsg("No elements have been found for specifying the diameter at node " & _
                             CStr(nodeNr + _nodeOffset) & ".", _
                             "Error at PleImporter.GetDiameterAtNode()", True)
            Throw New OperationCanceledException("Missing element data.")
        End If

    End Function

    ''' <summary>
    ''' Same positional lookup and averaging as GetDiameterAtNode, applied to the PIPEDIM column
    ''' "T-NOM".
    ''' </summary>
    Private Function GetWallThicknessAtNode(ByVal nodeNr As Integer, _
                             ByRef pipedimTable As DataTable) As Double
        Dim pipedimRowLeft As DataRow
        Dim pipedimRowRight As DataRow
        ' Element numbers map to rows as Rows(k - 1).
        Dim pipedimCount As Integer = pipedimTable.Rows.Count
        Dim pipedimElemNrLeft As Integer = nodeNr - 1
        Dim pipedimElemNrRight As Integer = nodeNr

        If pipedimElemNrLeft > 0 AndAlso _
                    pipedimElemNrLeft <= pipedimCount Then
            pipedimRowLeft = pipedimTable.Rows(pipedimElemNrLeft - 1)
        Else
            pipedimRowLeft = Nothing
        End If
        If pipedimElemNrRight > 0 AndAlso _
                pipedimElemNrRight <= pipedimCount Then
            pipedimRowRight = pipedimTable.Rows(pipedimElemNrRight - 1)
        Else
            pipedimRowRight = Nothing
        End If

        ' Exactly one element in range: its T-NOM is returned, or the import is cancelled when it
        ' is DBNull.
        If (IsNothing(pipedimRowLeft)) Xor (IsNothing(pipedimRowRight)) Then
            If IsNothing(pipedimRowLeft) Then
                If IsDBNull(pipedimRowRight("T-NOM")) Then
                    BugMsg("Only a weak element has been found for specifying the wall thickness at node " & _
                            CStr(nodeNr + _nodeOffset) & ".", _
                            "pipedimRowRight(""T-NOM"") is DBNull at PleImporter.GetWallThicknessAtNode()", True)
                    Throw New OperationCanceledException("Missing element data.")
                Else
                    Return CDbl(pipedimRowRight("T-NOM"))
                End If
            Else
                If IsDBNull(pipedimRowLeft("T-NOM")) Then
                    BugMsg("Only a weak element has been found for specifying the wall thickness at node " & _
                            CStr(nodeNr + _nodeOffset) & ".", _
                            "pipedimRowLeft(""T-NOM"") is DBNull at PleImporter.GetWallThicknessAtNode()", True)
                    Throw New OperationCanceledException("Missing element data.")
                Else
                    Return CDbl(pipedimRowLeft("T-NOM"))
                End If
            End If
        ElseIf Not IsNothing(pipedimRowLeft) Then
            If IsDBNull(pipedimRowLeft("T-NOM")) Then
                If IsDBNull(pipedimRowRight("T-NOM")) Then
                    BugMsg("Only weak elements have been found for specifying the wall thickness at node " & _
                             CStr(nodeNr + _nodeOffset) & ".", _
                             "pipedimRowRight(""T-NOM"") and pipedimRowLeft(""T-NOM"") are DBNull at PleImporter.GetWallThicknessAtNode()", True)
                    Throw New OperationCanceledException("Missing element data.")
                Else
                    Return CDbl(pipedimRowRight("T-NOM"))
                End If
            Else
                If IsDBNull(pipedimRowRight("T-NOM")) Then
                    Return CDbl(pipedimRowLeft("T-NOM"))
                Else
                    ' Example: walls 0.010 and 0.012 give 0.011.
                    Return (CDbl(pipedimRowLeft("T-NOM")) + CDbl(pipedimRowRight("T-NOM"))) / 2
                End If
            End If
        Else
            BugMsg("No elements have been found for specifying the wall thickness at node " & _
                             CStr(nodeNr + _nodeOffset) & ".", _
                             "Error at PleImporter.GetDiameterAtNode()", True)
            Throw New OperationCanceledException("Missing element data.")
        End If

    End Function

    ''' <summary>
    ''' Same positional lookup and averaging as GetDiameterAtNode, applied to the PIPEMAT column
    ''' "Emod-MX".
    ''' </summary>
    Private Function GetEpipeAtNode(ByVal nodeNr As Integer, _
                                    ByRef pipematTable As DataTable) As Double
        Dim pipematRowLeft As DataRow
        Dim pipematRowRight As DataRow
        ' Row count of PIPEMAT bounds the usable element numbers.
        Dim pipematCount As Integer = pipematTable.Rows.Count
        Dim pipematElemNrLeft As Integer = nodeNr - 1
        Dim pipematElemNrRight As Integer = nodeNr

        If pipematElemNrLeft > 0 AndAlso _
                    pipematElemNrLeft <= pipematCount Then
            pipematRowLeft = pipematTable.Rows(pipematElemNrLeft - 1)
        Else
            pipematRowLeft = Nothing
        End If
        If pipematElemNrRight > 0 AndAlso _
                pipematElemNrRight <= pipematCount Then
            pipematRowRight = pipematTable.Rows(pipematElemNrRight - 1)
        Else
            pipematRowRight = Nothing
        End If

        ' A single element in range supplies the value alone; DBNull there cancels the import.
        If (IsNothing(pipematRowLeft)) Xor (IsNothing(pipematRowRight)) Then
            If IsNothing(pipematRowLeft) Then
                If IsDBNull(pipematRowRight("Emod-MX")) Then
                    BugMsg("Only a weak element has been found for specifying the Young's modulus of pipe material in axial direction for bending at node " & _
                            CStr(nodeNr + _nodeOffset) & ".", _
                            "pipedimRowRight(""Emod-MX"") is DBNull at PleImporter.GetEpipeAtNode()", True)
                    Throw New OperationCanceledException("Missing element data.")
                Else
                    Return CDbl(pipematRowRight("Emod-MX"))
                End If
            Else
                If IsDBNull(pipematRowLeft("Emod-MX")) Then
                    BugMsg("Only a weak element has been found for specifying the Young's modulus of pipe material in axial direction for bending at node " & _
                            CStr(nodeNr + _nodeOffset) & ".", _
                            "pipedimRowLeft(""Emod-MX"") is DBNull at PleImporter.GetEpipeAtNode()", True)
                    Throw New OperationCanceledException("Missing element data.")
                Else
                    Return CDbl(pipematRowLeft("Emod-MX"))
                End If
            End If
        ElseIf Not IsNothing(pipematRowLeft) Then
            If IsDBNull(pipematRowLeft("Emod-MX")) Then
                If IsDBNull(pipematRowRight("Emod-MX")) Then
                    BugMsg("Only weak elements have been found for specifying the Young's modulus of pipe material in axial direction for bending at node " & _
                             CStr(nodeNr + _nodeOffset) & ".", _
                          "pipedimRowRight(""Emod-MX"") and pipedimRowLeft(""Emod-MX"") are DBNull at PleImporter.GetEpipeAtNode()", True)
                    Throw New OperationCanceledException("Missing element data.")
                Else
                    Return CDbl(pipematRowRight("Emod-MX"))
                End If
            Else
                If IsDBNull(pipematRowRight("Emod-MX")) Then
                    Return CDbl(pipematRowLeft("Emod-MX"))
                Else
                    ' Example: 210000 and 200000 give 205000.
                    Return (CDbl(pipematRowLeft("Emod-MX")) + CDbl(pipematRowRight("Emod-MX"))) / 2
                End If
            End If
        Else
            BugMsg("No elements have been found for specifying the  Young's modulus of pipe material in axial direction for bending at node " & _
                             CStr(nodeNr + _nodeOffset) & ".", _
                             "Error at PleImporter.GetEpipeAtNode()", True)
            Throw New OperationCanceledException("Missing element data.")
        End If

    End Function

#End Region

End Class
