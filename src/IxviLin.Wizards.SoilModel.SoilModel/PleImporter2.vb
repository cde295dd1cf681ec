' Imports the pipeline results of the main program into the soil model wizard's dataset:
' ImportDataFromMainProgram takes the required output tables, fixes an XY origin at the first
' node, builds one IdentData per ident with coordinates, neighbouring element types and soil,
' dimension and material values on both sides, and then classifies vertical parts, data steps,
' kinks and SIS transitions. Idents that carry no change are dropped, and the rest are merged into
' the x0_PleInput, x0_InputProperties and x0_SoilPoints tables through table adapters. The steps
' share state through the private DataTable fields and _identsData, so they only work in the fixed
' order of ImportDataFromMainProgram. Detected problems go to ImportError, which throws
' AdditionalInfoException, so a step that returns at all returns True.
Imports System.Data.OleDb
Imports IxviLin.Common.Core
Imports DataTable = System.Data.DataTable
Imports IxviLin.Common.Core.Extensions
Imports IxviLin.Common.Utils
Imports IxviLin.Common.Utils.Extensions
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Eyeshot
Imports IxviLin.Wizards.SoilModel.DataLayer

Friend Class PleImporter2

  ''' <summary>
  ''' Number of the first NODES row minus one, set by GetOriginOffsets. A first node numbered 0
  ''' gives -1, which is rejected with ArgumentOutOfRangeException.
  ''' </summary>
  Private _nodeOffset As Integer

#Region " Local data tables"

  ''' <summary>
  ''' The tables below hold the main program output tables taken from the input dictionary by
  ''' GetMainProgOutputTables. Later steps query them with DataTable.Select filters on NODE, ELEM or
  ''' ELEMENT, built by string concatenation with integer node and element numbers.
  ''' </summary>
  Private _idents As DataTable
  Private _profile As DataTable
  Private _nodes As DataTable
  Private _elemnts As DataTable
  Private _pipedim As DataTable
  Private _pipemat As DataTable
  Private _grelem As DataTable

#End Region

  ''' <summary>
  ''' Holds one entry per IDENTS row, created by ImportIdentsData. The entries are changed in place
  ''' by the vertical and step detection, reduced by RemoveUnwantedIdents, and what remains is
  ''' written out by GenerateAndOrderData.
  ''' </summary>
  Private _identsData As List(Of IdentData)

  ''' <summary>
  ''' Regulates the use of progress updates
  ''' </summary>
  Private ReadOnly _doNotWait As Boolean

  Friend Sub New(ByVal doNotWait As Boolean)
    Me._doNotWait = doNotWait
  End Sub

  ''' <summary>
  ''' Each step depends on the previous one. The node offsets must exist before ident coordinates
  ''' are computed, the vertical classification and step detection read the per-ident data, and
  ''' removal must happen before writing. Every failing step ends in ImportError, which throws, so a
  ''' False result never reaches the following step. The ByRef parameters are only read here.
  ''' </summary>
  Friend Sub ImportDataFromMainProgram(ByRef dataLayer As DataManagerSoilModel, ByRef inputTables As Dictionary(Of String, DataTable), ByRef unitLength As UnitStructure)

    '*** MainProg output tables
    If Not GetMainProgOutputTables(inputTables) Then _
      ImportError("Unable to get all required data from the main program.", "General error in PleImporter2.ImportDataFromMainProgram.ImportDataFromMainProgram()")

    '*** Offset values
    If Not GetOriginOffsets() Then _
      ImportError("Unable to determine origin offsets.", "General error in PleImporter2.ImportDataFromMainProgram.GetOriginOffsets()")

    '*** Ident data
    If Not ImportIdentsData(unitLength) Then _
      ImportError("Unable to import all idents.", "General error in PleImporter2.ImportDataFromMainProgram.ImportIdentsData()")

    '*** Update vertical pipe parts
    If Not UpdateVerticalPipeParts() Then _
      ImportError("Unable to update data on vertical pipe parts.", "General error in PleImporter2.ImportDataFromMainProgram.UpdateVerticalPipeParts()")

    '*** Detect steps and kinks
    If Not DetectDataSteps() Then _
      ImportError("Unable to detect step changes at idents.", "General error in PleImporter2.ImportDataFromMainProgram.DetectSteps()")

    '*** Remove unwanted idents
    If Not RemoveUnwantedIdents() Then _
      ImportError("Unable to remove unnecessary idents.", "General error in PleImporter2.ImportDataFromMainProgram.RemoveUnwantedIdents()")

    '*** Add end data
    If Not GenerateAndOrderData(dataLayer) Then _
      ImportError("Unable to generate and order wizard data.", "General error in PleImporter2.ImportDataFromMainProgram.GenerateAndOrderData()")

  End Sub

  ''' <summary>
  ''' The dictionary indexer itself throws KeyNotFoundException for a missing key, so the IsNothing
  ''' checks only catch keys that are present but hold Nothing.
  ''' </summary>
  Private Function GetMainProgOutputTables(ByRef inputTables As Dictionary(Of String, DataTable)) As Boolean

    '*** idents
    _idents = inputTables("do_IDENTS")
    ' IDENTS and NODES need at least two rows, while PROFILE, ELEMNTS, PIPEDIM and PIPEMAT need
    ' one.
    If IsNothing(_idents) OrElse _idents.Rows.Count < 2 Then _
      ImportError("Could not find any data about Idents.", "inputTables(""do_IDENTS"") is absent or empty in PleImporter2.GetMainProgOutputTables()")

    '*** profile
    _profile = inputTables("do_PROFILE")
    If IsNothing(_profile) OrElse _profile.Rows.Count < 1 Then _
      ImportError("Could not find any data about profiles.", "inputTables(""do_PROFILE"") is absent or empty in PleImporter2.GetMainProgOutputTables()")

    '*** nodes
    _nodes = inputTables("do_NODES")
    If IsNothing(_nodes) OrElse _nodes.Rows.Count < 2 Then _
      ImportError("Could not find any data about nodes.", "inputTables(""do_NODES"") is absent or empty in PleImporter2.GetMainProgOutputTables()")

    '*** elements
    _elemnts = inputTables("do_ELEMNTS")
    If IsNothing(_elemnts) OrElse _elemnts.Rows.Count < 1 Then _
      ImportError("Could not find any data about elements.", "inputTables(""do_ELEMNTS"") is absent or empty in PleImporter2.GetMainProgOutputTables()")

    '*** pipe dimensions
    _pipedim = inputTables("do_PIPEDIM")
    If IsNothing(_pipedim) OrElse _pipedim.Rows.Count < 1 Then _
      ImportError("Could not find any data about pipe dimensions.", "inputTables(""do_PIPEDIM"") is absent or empty in PleImporter2.GetMainProgOutputTables()")

    '*** pipe materials
    _pipemat = inputTables("do_PIPEMAT")
    If IsNothing(_pipemat) OrElse _pipemat.Rows.Count < 1 Then _
      ImportError("Could not find any data about pipe materials.", "inputTables(""do_PIPEMAT"") is absent or empty in PleImporter2.GetMainProgOutputTables()")

    '*** group pipe elements
    _grelem = inputTables("do_GRELEM")
    ' GRELEM only has to exist and may be empty. In that case DetectSisDataSteps skips all SIS
    ' classification, and IsElementOnInnerSis finds no rows.
    If IsNothing(_grelem) Then _
      ImportError("Could not find any data about user element groups.", "inputTables(""do_GRELEM"") is absent in PleImporter2.GetMainProgOutputTables()")

    ' Reached only when no check threw.
    Return True
  End Function

#Region " Origin offsets"

  ''' <summary>
  ''' Uses the first NODES row in table order as the origin. Its X and Y are stored through NodeInfo
  ''' and subtracted from every ident in GetNodeData, while the Z offset is 0, so heights stay
  ''' absolute. For example, a first node at (1000, 500) moves an ident at (1010, 505) to (10, 5)
  ''' before the unit factor is applied.
  ''' </summary>
  Private Function GetOriginOffsets() As Boolean

    '*** get first row from the NODES table
    Dim nodeRow As DataRow
    nodeRow = _nodes.Rows(0)

    '*** get X- and Y-coordinates
    Try
      ' A missing column or a value that cannot be converted is caught below and reported as an
      ' AdditionalInfoException instead of the raw conversion error.
      _nodeOffset = CType(nodeRow("NODE"), Integer) - 1
      NodeInfo.SetOffset(CType(nodeRow("X"), Double), CType(nodeRow("Y"), Double), 0.0)
    Catch ex As Exception
      ImportError("Unable to determine number or position of the first node.", "Data conversion failure in PleImporter2.GetOriginOffsets()")
    End Try

    '*** check for failure
    If _nodeOffset < 0 Then _
      Throw New ArgumentOutOfRangeException("_nodeOffset", "Node offset < 0")

    Return True
  End Function

#End Region

#Region " Import data per ident "

  ''' <summary>
  ''' Builds the idents in the row order returned by Select(). The call order matters: node and
  ''' element data come first, and the profile, dimension and material lookups then fill the before
  ''' and after sides. FillUnavailableData copies a present side into a missing one, and
  ''' HandleWeakElements runs last so that its values overwrite those copies at weak joints.
  ''' </summary>
  Private Function ImportIdentsData(ByVal unitLength As UnitStructure) As Boolean

    '*** create generic list
    Me._identsData = New List(Of IdentData)

    '*** per ident
    For Each iRow As DataRow In _idents.Select()

      '*** create container object
      Dim ident As New IdentData

      '*** get nodal data
      Me.GetNodeData(ident, iRow, unitLength)

      '*** get surrounding elements for this ident
      Me.GetIdentSurrounding(iRow, ident)

      '*** store soil data for this ident
      Me.GetProfileData(ident)

      '*** get pipe element dimensions
      Me.GetDimensionData(ident)

      '*** get pipe material data
      Me.GetMaterialData(ident)

      '*** fill 'before' data when not available
      Me.FillUnavailableData(ident)

      Me.HandleWeakElements(ident)

      Me._identsData.Add(ident)
    Next

    Return True
  End Function

  ''' <summary>
  ''' Looks up the ident's node by number and converts its position. For example, with offset (1000,
  ''' 500), node X 1012.5 and length.Factor 1000, the ident gets X = (1012.5 - 1000) * 1000 = 12500.
  ''' Z is scaled but not shifted.
  ''' </summary>
  Private Sub GetNodeData(ByVal data As IdentData, ByVal iRow As DataRow, ByVal length As UnitStructure)

    '*** find relevant record in node sheet
    data.Name = iRow("IDENT").ToString()
    data.Node = CType(iRow("NODE"), Integer)
    Dim nodeRows() As DataRow = _nodes.Select("NODE = " & data.Node)
    If IsNothing(nodeRows) Then _
      ImportError("Unable to find data about node nr. " & data.Node &
                  ", ident '" & data.Name & "' references illegal node number.",
                  "node not found in table NODES in PleImporter2.GetNodeData()")
    ' Exactly one NODES row must match: both a missing node and a duplicated node number abort the
    ' import.
    If nodeRows.Count <> 1 Then _
      ImportError("Unable to find data about node nr. " & data.Node &
                  ", ident '" & data.Name & "' references illegal node number.",
                  nodeRows.Count & " nodes found in table NODES in PleImporter2.GetNodeData()")

    '*** get node data
    data.X = (CType(nodeRows(0)("X"), Double) - NodeInfo.OffsetX) * length.Factor
    data.Y = (CType(nodeRows(0)("Y"), Double) - NodeInfo.OffsetY) * length.Factor
    data.Z = CType(nodeRows(0)("Z"), Double) * length.Factor

  End Sub

  ''' <summary>
  ''' Element numbers follow node numbers: element N runs from node N to node N+1, as
  ''' IsElementVertical shows. So at an ident, element Node is the one leaving it and element Node-1
  ''' the one arriving. When no element leaves the node, the current element is set to None and the
  ''' next element is never set, so it keeps IdentData's default.
  ''' </summary>
  Private Sub GetIdentSurrounding(ByVal row As DataRow, ByVal data As IdentData)

    Dim current As Boolean = True

    '*** get current element info (set continue criterium)
    data.Node = CType(row("NODE"), Integer)
    Dim thisElem() As DataRow = _elemnts.Select("ELEM = " & data.Node)
    If IsNothing(thisElem) OrElse thisElem.Count < 1 Then
      data.SetElement(Element.ElementType.None, False, False)
      current = False
    Else
      ' The type comes from the first matching ELEMNTS row, the verticality from the node
      ' coordinates, and the inner SIS flag from GRELEM.
      data.SetElement(GetElementType(thisElem(0)("TYPE").ToString()), IsElementVertical(data.Node), IsElementOnInnerSis(data.Node))
    End If

    '*** get previous element info
    thisElem = _elemnts.Select("ELEM = " & data.Node - 1)
    If IsNothing(thisElem) OrElse thisElem.Count < 1 Then
      data.SetPrevElement(Element.ElementType.None, False, False)
    Else
      data.SetPrevElement(GetElementType(thisElem(0)("TYPE").ToString()), IsElementVertical(data.Node - 1), IsElementOnInnerSis(data.Node - 1))
    End If

    '*** skip if not necessary
    If Not current Then Return

    '*** get next element info
    thisElem = _elemnts.Select("ELEM = " & data.Node + 1)
    If IsNothing(thisElem) OrElse thisElem.Count < 1 Then
      data.SetNextElement(Element.ElementType.None, False, False)
      Return
    Else
      data.SetNextElement(GetElementType(thisElem(0)("TYPE").ToString()), IsElementVertical(data.Node + 1), IsElementOnInnerSis(data.Node + 1))
    End If

  End Sub

  ''' <summary>
  ''' Looks up an element type by element number, and is used by IsVerticalIdent to walk along
  ''' chains of bends. A number with no ELEMNTS row yields None, which also stops those walks at the
  ''' ends of the pipeline.
  ''' </summary>
  Private Function GetElementType(ByVal nodeNr As Integer) As Element.ElementType

    Dim current() As DataRow = _elemnts.Select("ELEM = " & nodeNr)
    If IsNothing(current) OrElse current.Count < 1 Then
      Return Element.ElementType.None
    End If

    Return GetElementType(current(0)("TYPE").ToString())
  End Function

  ''' <summary>
  ''' Maps main program type codes, ignoring case, onto four groups, so "mitre" and "SUPE" both
  ''' become BendElas. Codes not listed, including unexpected spellings, become Other.
  ''' </summary>
  Private Shared Function GetElementType(ByVal id As String) As Element.ElementType
    Select Case id.ToUpperInvariant()
      Case "NONE" : Return Element.ElementType.None

      Case "PIPE" : Return Element.ElementType.Pipe
      Case "SUPP" : Return Element.ElementType.Pipe

      Case "BEND" : Return Element.ElementType.BendElas
      Case "ELAS" : Return Element.ElementType.BendElas
      Case "MITRE" : Return Element.ElementType.BendElas
      Case "SUPB" : Return Element.ElementType.BendElas
      Case "SUPE" : Return Element.ElementType.BendElas

      Case "WEAK" : Return Element.ElementType.WeakJoint
      Case "JOINT" : Return Element.ElementType.WeakJoint

      Case "TRUN" : Return Element.ElementType.Tee
      Case "TBRA" : Return Element.ElementType.Tee

      Case Else : Return Element.ElementType.Other

    End Select

  End Function

  ''' <summary>
  ''' Treats an element as vertical when its start node and end node have identical X and Y. The
  ''' test uses Object.Equals on the boxed cell values, so there is no tolerance. For example, nodes
  ''' (10, 20, 0) and (10, 20, 3) are vertical. A missing node on either end gives False.
  ''' </summary>
  Private Function IsElementVertical(ByVal elemNr As Integer) As Boolean
    Dim start() As DataRow = _nodes.Select("NODE = " & elemNr)
    Dim [end]() As DataRow = _nodes.Select("NODE = " & elemNr + 1)

    If IsNothing(start) OrElse start.Count < 1 Then Return False
    If IsNothing([end]) OrElse [end].Count < 1 Then Return False

    Return start(0)("X").Equals([end](0)("X")) AndAlso start(0)("Y").Equals([end](0)("Y"))
  End Function

  ''' <summary>
  ''' Reads only the first GRELEM row of the element and requires NAME1 to equal "PipeIn" exactly,
  ''' ignoring case. DetectSisDataSteps instead uses a StartsWith test, so a name such as "PipeIn2"
  ''' counts as inner there but not here.
  ''' </summary>
  Private Function IsElementOnInnerSis(ByVal elemNr As Integer) As Boolean
    Dim rows() As DataRow = _grelem.Select("ELEMENT = " & elemNr)

    If rows.Count < 1 Then Return False
    Return String.Equals(rows(0)("NAME1").ToString(), "PipeIn", StringComparison.InvariantCultureIgnoreCase)
  End Function

  ''' <summary>
  ''' Combines the same three suppression tests that RemoveUnwantedIdents applies inline to idents
  ''' without a step.
  ''' </summary>
  Private Function IsSuppressedIdent(ByVal data As IdentData) As Boolean
    If data.IsBendTangent() Then Return True
    If data.IsTeeEndpoint() Then Return True
    If data.IsOnInnerSis() Then Return True
    Return False
  End Function

  ''' <summary>
  ''' Fills the levels on both sides of the ident from PROFILE. The node itself gives DataBefore's
  ''' end levels (E), Node-1 gives DataBefore's start levels (S), Node+1 gives DataAfter's start
  ''' levels and Node+2 gives DataAfter's end levels. The values are stored as raw cell objects, so
  ''' DBNull can pass through to the HasGroundLevel and HasWaterLevel checks later on. Each
  ''' neighbour lookup only runs when IdentData reports that neighbour, and it must then match
  ''' exactly one row.
  ''' </summary>
  Private Sub GetProfileData(ByVal data As IdentData)

    '*** get record for the current node number
    Dim rows() As DataRow = _profile.Select("NODE = " & data.Node)
    If IsNothing(rows) Then _
      ImportError("Unable to find profile data for ident '" & data.Name &
                  "', references illegal node number.", "node not found in table PROFILE in PleImporter2.GetProfileData()")
    If rows.Count <> 1 Then _
      ImportError("Unable to find profile data for ident '" & data.Name &
                  "', references illegal node number.", rows.Count &
                  " nodes found in table PROFILE in PleImporter2.GetProfileData()")

    '*** set data
    data.DataBefore.GroundLevelE = rows(0)("Z-GROUND")
    data.DataBefore.WaterLevelE = rows(0)("Z-WATER")

    '*** previous profile
    If data.HasPrevNode Then
      rows = _profile.Select("NODE = " & data.Node - 1)
      If IsNothing(rows) Then _
        ImportError("Unable to find profile data for ident '" & data.Name &
                    "', references illegal node number.", "previous node not found in table PROFILE in PleImporter2.GetProfileData()")
      If rows.Count <> 1 Then _
        ImportError("Unable to find profile data for ident '" & data.Name &
                    "', references illegal node number.", rows.Count &
                    " previous nodes found in table PROFILE in PleImporter2.GetProfileData()")

      '*** set data
      data.DataBefore.GroundLevelS = rows(0)("Z-GROUND")
      data.DataBefore.WaterLevelS = rows(0)("Z-WATER")
    End If

    '*** next profile
    If data.HasNextNode Then
      rows = _profile.Select("NODE = " & data.Node + 1)
      If IsNothing(rows) Then _
        ImportError("Unable to find profile data for ident '" & data.Name &
                    "', references illegal node number.", "next node not found in table PROFILE in PleImporter2.GetProfileData()")
      If rows.Count <> 1 Then _
        ImportError("Unable to find profile data for ident '" & data.Name &
                    "', references illegal node number.", rows.Count &
                    " next nodes found in table PROFILE in PleImporter2.GetProfileData()")

      '*** set data
      data.DataAfter.GroundLevelS = rows(0)("Z-GROUND")
      data.DataAfter.WaterLevelS = rows(0)("Z-WATER")
    End If

    '*** after next profile
    If data.HasAfterNextNode Then
      rows = _profile.Select("NODE = " & data.Node + 2)
      If IsNothing(rows) Then _
        ImportError("Unable to find profile data for ident '" & data.Name &
                    "', references illegal node number.", "after next node not found in table PROFILE in PleImporter2.GetProfileData()")
      If rows.Count <> 1 Then _
        ImportError("Unable to find profile data for ident '" & data.Name &
                    "', references illegal node number.", rows.Count &
                    " after next nodes found in table PROFILE in PleImporter2.GetProfileData()")

      '*** set data
      data.DataAfter.GroundLevelE = rows(0)("Z-GROUND")
      data.DataAfter.WaterLevelE = rows(0)("Z-WATER")
    End If

  End Sub

  ''' <summary>
  ''' The element leaving the ident (number Node) supplies DataAfter, and element PrevNode supplies
  ''' DataBefore. The outer diameter comes from O-DIAM when HasValue reports a value there, and from
  ''' DOUT otherwise. For example, a blank O-DIAM with DOUT 0.508 gives 0.508.
  ''' </summary>
  Private Sub GetDimensionData(ByVal data As IdentData)
    Dim rows() As DataRow

    If data.HasNextNode Then

      '*** get record for the current node number
      rows = _pipedim.Select("ELEM = " & data.Node)
      If IsNothing(rows) Then _
        ImportError("Unable to find dimension data for ident '" & data.Name &
                    "', references illegal element number.", "element not found in table PIPEDIM in PleImporter2.GetDimensionData()")
      If rows.Count <> 1 Then _
        ImportError("Unable to find dimension data for ident '" & data.Name &
                   "', references illegal element number.", rows.Count &
                   " elements found in table PIPEDIM in PleImporter2.GetDimensionData()")

      '*** set data
      If rows(0).HasValue("O-DIAM") Then
        data.DataAfter.Diameter = rows(0)("O-DIAM")
      Else
        data.DataAfter.Diameter = rows(0)("DOUT")
      End If
      data.DataAfter.WallThickness = rows(0)("T-NOM")
    End If


    If data.HasPrevNode Then

      '*** get record for the previous node number
      rows = _pipedim.Select("ELEM = " & data.PrevNode)
      If IsNothing(rows) Then _
        ImportError("Unable to find dimension data for ident '" & data.Name &
                    "', references illegal element number.", "previous element not found in table PIPEDIM in PleImporter2.GetDimensionData()")
      If rows.Count <> 1 Then _
        ImportError("Unable to find dimension data for ident '" & data.Name &
                    "', references illegal element number.", rows.Count &
                    " previous elements found in table PIPEDIM in PleImporter2.GetDimensionData()")

      '*** set data
      If rows(0).HasValue("O-DIAM") Then
        data.DataBefore.Diameter = rows(0)("O-DIAM")
      Else
        data.DataBefore.Diameter = rows(0)("DOUT")
      End If
      data.DataBefore.WallThickness = rows(0)("T-NOM")
    End If

  End Sub

  ''' <summary>
  ''' Takes Emod-MX from PIPEMAT for the element after the ident (DataAfter) and the element before
  ''' it (DataBefore), with the same exactly-one-row rule as the dimension lookup.
  ''' </summary>
  Private Sub GetMaterialData(ByVal data As IdentData)
    Dim rows() As DataRow
    If data.HasNextNode Then

      '*** get record for the current node number
      rows = _pipemat.Select("ELEM = " & data.Node)
      If IsNothing(rows) Then _
        ImportError("Unable to find material data for ident '" & data.Name &
                    "', references illegal element number.", "element not found in table PIPEMAT in PleImporter2.GetMaterialData()")
      If rows.Count <> 1 Then _
        ImportError("Unable to find material data for ident '" & data.Name &
                    "', references illegal element number.", rows.Count &
                    " elements found in table PIPEMAT in PleImporter2.GetMaterialData()")

      '*** set data
      data.DataAfter.YoungsModulus = rows(0)("Emod-MX")
    End If

    If data.HasPrevNode Then

      '*** get record for the previous node number
      rows = _pipemat.Select("ELEM = " & data.PrevNode)
      If IsNothing(rows) Then _
        ImportError("Unable to find material data for ident '" & data.Name &
                    "', references illegal element number.", "previous element not found in table PIPEMAT in PleImporter2.GetMaterialData()")
      If rows.Count <> 1 Then _
        ImportError("Unable to find material data for ident '" & data.Name &
                    "', references illegal element number.", rows.Count &
                    " previous elements found in table PIPEMAT in PleImporter2.GetMaterialData()")

      '*** set data
      data.DataBefore.YoungsModulus = rows(0)("Emod-MX")
    End If
  End Sub

  ''' <summary>
  ''' At a pipeline end, the missing side takes all values of the existing side, so later writing
  ''' has complete before and after values. When neither neighbour exists, the second block copies
  ''' back what the first block just copied, and both sides end up equal to the original DataBefore.
  ''' </summary>
  Private Sub FillUnavailableData(ByVal data As IdentData)
    If Not data.HasNextNode Then
      data.DataAfter.GroundLevelS = data.DataBefore.GroundLevelS
      data.DataAfter.GroundLevelE = data.DataBefore.GroundLevelE
      data.DataAfter.WaterLevelS = data.DataBefore.WaterLevelS
      data.DataAfter.WaterLevelE = data.DataBefore.WaterLevelE
      data.DataAfter.Diameter = data.DataBefore.Diameter
      data.DataAfter.WallThickness = data.DataBefore.WallThickness
      data.DataAfter.YoungsModulus = data.DataBefore.YoungsModulus
    End If
    If Not data.HasPrevNode Then
      data.DataBefore.GroundLevelS = data.DataAfter.GroundLevelS
      data.DataBefore.GroundLevelE = data.DataAfter.GroundLevelE
      data.DataBefore.WaterLevelS = data.DataAfter.WaterLevelS
      data.DataBefore.WaterLevelE = data.DataAfter.WaterLevelE
      data.DataBefore.Diameter = data.DataAfter.Diameter
      data.DataBefore.WallThickness = data.DataAfter.WallThickness
      data.DataBefore.YoungsModulus = data.DataAfter.YoungsModulus
    End If
  End Sub

  ''' <summary>
  ''' When the element leaving the ident is a weak joint, the after-side dimensions and material are
  ''' taken from element Node+1, past the joint, instead of from the joint itself. When the arriving
  ''' element is a weak joint, the before side copies the after side. For example, with joint
  ''' element 7 running from node 7 to 8, the ident at node 7 gets its after values from element 8,
  ''' and the ident at node 8 gets element 8 values on both sides.
  ''' </summary>
  Private Sub HandleWeakElements(ByVal data As IdentData)

    '*** particular handling for weak elements
    If data.Element.Type = Element.ElementType.WeakJoint Then
      Dim rows() As DataRow
      rows = _pipedim.Select("ELEM = " & data.Node + 1)
      If IsNothing(rows) Then _
        ImportError("Unable to find dimension data right of ident '" & data.Name &
                    "', references illegal element number.", "element after weak element not found in table PIPEDIM in PleImporter2.HandleWeakElements()")
      If rows.Count <> 1 Then _
        ImportError("Unable to find dimension data right of ident '" & data.Name &
                    "', references illegal element number.", rows.Count &
                    " elements after weak element found in table PIPEDIM in PleImporter2.HandleWeakElements()")

      '*** set data
      If rows(0).HasValue("O-DIAM") Then
        data.DataAfter.Diameter = rows(0)("O-DIAM")
      Else
        data.DataAfter.Diameter = rows(0)("DOUT")
      End If
      data.DataAfter.WallThickness = rows(0)("T-NOM")

      rows = _pipemat.Select("ELEM = " & data.Node + 1)
      If IsNothing(rows) Then _
        ImportError("Unable to find material data right of ident '" & data.Name &
                    "', references illegal element number.", "element after weak element not found in table PIPEMAT in PleImporter2.HandleWeakElements()")
      If rows.Count <> 1 Then _
        ImportError("Unable to find material data right of ident '" & data.Name &
                    "', references illegal element number.", rows.Count &
                    " elements after weak element found in table PIPEMAT in PleImporter2.HandleWeakElements()")

      '*** set data
      data.DataAfter.YoungsModulus = rows(0)("Emod-MX")
    End If


    If data.PrevElement.Type = Element.ElementType.WeakJoint Then
      data.DataBefore.Diameter = data.DataAfter.Diameter
      data.DataBefore.WallThickness = data.DataAfter.WallThickness
      data.DataBefore.YoungsModulus = data.DataAfter.YoungsModulus
    End If

  End Sub

#End Region

#Region " Update vertical pipe parts"

  ''' <summary>
  ''' Walks the idents in list order and keeps `current` between iterations, because IsVerticalIdent
  ''' receives it ByRef and uses the state left by the previous ident inside chains of bends. Each
  ''' of the four assignments is turned into the pair of before and after vertical flags.
  ''' </summary>
  Private Function UpdateVerticalPipeParts() As Boolean
    Dim current As Element.VerticalAssignment = Element.VerticalAssignment.Horizontal

    For Each ident As IdentData In _identsData
      Select Case IsVerticalIdent(ident, current)
        Case Element.VerticalAssignment.Horizontal
          ident.IsVerticalBefore = False
          ident.IsVerticalAfter = False
        Case Element.VerticalAssignment.HorizontalJumpVertical
          ident.IsVerticalBefore = False
          ident.IsVerticalAfter = True
        Case Element.VerticalAssignment.Vertical
          ident.IsVerticalBefore = True
          ident.IsVerticalAfter = True
        Case Element.VerticalAssignment.VerticalJumpHorizontal
          ident.IsVerticalBefore = True
          ident.IsVerticalAfter = False
      End Select
    Next

    Return True
  End Function

  ''' <summary>
  ''' Complicated piece of logic that determines wether a specific ident concerns a vertical pipe part
  ''' </summary>
  ''' <param name="data">Data containing all details</param>
  ''' <param name="assignment">Assignment status of the previous ident</param>
  ''' <returns>Assignment of the current ident</returns>
  ''' <remarks>IsVertical property is only used to flag vertical tangent changes</remarks>
  Private Function IsVerticalIdent(ByVal data As IdentData, ByRef assignment As Element.VerticalAssignment) As Element.VerticalAssignment

    ' The logic splits into three cases: exactly one side is a bend (or elastic) element, both
    ' sides are, or neither side is. Only the bend cases read or reset the carried assignment. All
    ' other results depend solely on the vertical flags and types of the two elements at this
    ' ident.
    Dim prev As Element.ElementType, curr As Element.ElementType, offset As Integer
    prev = data.PrevElement.Type
    curr = data.Element.Type

    '*** first exclude the BEND - PIPE and PIPE - BEND situations
    If (prev = Element.ElementType.BendElas) Xor (curr = Element.ElementType.BendElas) Then

      '*** reset current
      assignment = Element.VerticalAssignment.Horizontal

      '*** check if one side vertical
      If data.PrevElement.IsVertical OrElse data.Element.IsVertical Then
        ' Either side being vertical makes both sides vertical. The carried state has just been
        ' reset to Horizontal, so the Select below returns Horizontal.
        Return Element.VerticalAssignment.Vertical
      End If

      '*** it's quite simple now
      Select Case assignment
        Case Element.VerticalAssignment.Horizontal, Element.VerticalAssignment.VerticalJumpHorizontal
          Return Element.VerticalAssignment.Horizontal

        Case Element.VerticalAssignment.Vertical, Element.VerticalAssignment.HorizontalJumpVertical
          Return Element.VerticalAssignment.Vertical
      End Select

    '*** now the BEND - BEND situation
    ElseIf (prev = Element.ElementType.BendElas) AndAlso (curr = Element.ElementType.BendElas) Then
      ' Inside a bend chain with a settled state, the code searches back from element Node-2 past
      ' further bends to the first tangent. If that tangent is vertical, the chain leaves a
      ' vertical part here. Otherwise it searches forward from element Node+1 and checks whether
      ' the chain enters one. For example, with bends 10 and 11 and element 12 a vertical pipe,
      ' the ident at node 11 finds element 9 horizontal and element 12 vertical, so it returns
      ' HorizontalJumpVertical and stores Vertical.
      Select Case assignment
        Case Element.VerticalAssignment.Horizontal, Element.VerticalAssignment.Vertical
          '*** assume tangent vertical
          offset = 2
          ' The loop ends at the first non-bend type, including None when the element number runs
          ' past the table.
          While GetElementType(data.Node - offset) = Element.ElementType.BendElas
            offset += 1
          End While

          '*** check if previous tangent is vertical
          If IsElementVertical(data.Node - offset) Then
            assignment = Element.VerticalAssignment.Horizontal
            Return Element.VerticalAssignment.VerticalJumpHorizontal
          End If

          '*** assume tangent vertical
          offset = 1
          While GetElementType(data.Node + offset) = Element.ElementType.BendElas
            offset += 1
          End While

          '*** check if next tangent is vertical
          If IsElementVertical(data.Node + offset) Then
            assignment = Element.VerticalAssignment.Vertical
            Return Element.VerticalAssignment.HorizontalJumpVertical
          End If

          '*** fallback - both tangents are horizontal
          assignment = Element.VerticalAssignment.Horizontal
          Return Element.VerticalAssignment.Horizontal

        Case Element.VerticalAssignment.HorizontalJumpVertical
          Return Element.VerticalAssignment.Vertical

        Case Element.VerticalAssignment.VerticalJumpHorizontal
          Return Element.VerticalAssignment.Horizontal

      End Select

    '*** finally the non-BEND - non-BEND situation
    ElseIf data.PrevElement.IsVertical Xor data.Element.IsVertical Then
      ' Neither side is a bend and the two sides differ in verticality. If exactly one side is a
      ' weak joint, the whole ident counts as vertical. Otherwise the vertical side decides the
      ' direction: a horizontal pipe into a vertical pipe gives HorizontalJumpVertical.
      If (prev = Element.ElementType.WeakJoint) Xor (curr = Element.ElementType.WeakJoint) Then
        Return Element.VerticalAssignment.Vertical
      Else
        If Not data.PrevElement.IsVertical Then
          Return Element.VerticalAssignment.HorizontalJumpVertical
        Else
          Return Element.VerticalAssignment.VerticalJumpHorizontal
        End If
      End If
    ElseIf data.PrevElement.IsVertical AndAlso data.Element.IsVertical Then
      Return Element.VerticalAssignment.Vertical
    Else
      Return Element.VerticalAssignment.Horizontal
    End If

  End Function

#End Region

#Region " Detect data steps"

  ''' <summary>
  ''' The basic check runs before the SIS check. The two write separate flags
  ''' (HasDataStep/HasDataKink and HasSisStep), so neither overwrites the other.
  ''' </summary>
  Private Function DetectDataSteps() As Boolean
    If Not DetectBasicDataSteps() Then _
      ImportError("Error detecting simple step changes.", "General error in PleImporter2.ImportDataFromMainProgram.DetectBasicDataSteps()")
    If Not DetectSisDataSteps() Then _
      ImportError("Error detecting SIS-related step changes.", "General error in PleImporter2.ImportDataFromMainProgram.DetectSisDataSteps()")
    Return True
  End Function

#Region " Basic data steps"

  ''' <summary>
  ''' HasDataStep becomes True for a physical Jump or a change of verticality across the ident, and
  ''' HasDataKink only for a physical Kink. A Kink combined with a vertical change therefore sets
  ''' both flags.
  ''' </summary>
  Private Function DetectBasicDataSteps() As Boolean

    '*** per ident
    For Each aIdent As IdentData In Me._identsData

      '*** check physical steps
      Dim stepResult As ChangeType = ComparePhysicalData(aIdent)
      ' The second '=' is a comparison, so the flag is True only for Jump.
      aIdent.HasDataStep = stepResult = ChangeType.Jump

      '*** check vertical changes
      If Not aIdent.HasDataStep Then aIdent.HasDataStep = CompareVerticalData(aIdent)

      '*** check kinks in physical data
      aIdent.HasDataKink = stepResult = ChangeType.Kink

    Next

    Return True
  End Function

  ''' <summary>
  ''' Classification returned by ComparePhysicalData: no change, change of slope only, or step
  ''' change.
  ''' </summary>
  Private Enum ChangeType
    Continuous
    Kink
    Jump
  End Enum

  ''' <summary>
  ''' Checks the ground level, then the water level, then diameter, wall thickness and Young's
  ''' modulus, using an absolute tolerance of 1e-5, and stops at the first Jump. For the levels,
  ''' zAtIdent is the drop from the node to the next node, and zBefore and zAfter are the drops
  ''' along the before and after segments. All three equal means continuous. zAtIdent equal to only
  ''' one of zBefore and zAfter means a kink. The remaining differing cases mean a jump. For
  ''' example, ground levels 10.0, 9.5, 9.0, 9.0 give 0.5, 0.5 and 0 for zAtIdent, zBefore and
  ''' zAfter, which is a kink.
  ''' </summary>
  Private Function ComparePhysicalData(ByVal ident As IdentData) As ChangeType
    Dim result As ChangeType = ChangeType.Continuous
    Dim zBefore, zAtIdent, zAfter As Double

    '*** physical data not available
    If Not ident.HasPrevNode OrElse
       Not ident.HasNextNode Then Return ChangeType.Continuous

    '*** check if we have ground levels
    If Not ident.DataBefore.HasGroundLevel OrElse
       Not ident.DataAfter.HasGroundLevel Then Return ChangeType.Continuous

    '*** check if we have diameters
    If Not ident.DataBefore.HasDiameter OrElse
       Not ident.DataAfter.HasDiameter Then Return ChangeType.Continuous

    '*** compute level at ident
    zAtIdent = CDbl(ident.DataBefore.GroundLevelE) - CDbl(ident.DataAfter.GroundLevelS)

    '*** check if not under groundlevel
    If Math.Abs(zAtIdent) >= 0.00001 Then

      '*** check if ident under groundlevel with both
      If ident.Z > CDbl(ident.DataBefore.GroundLevelE) AndAlso ident.Z > CDbl(ident.DataAfter.GroundLevelS) Then result = ChangeType.Continuous

      '*** compute levels after/before
      zBefore = CDbl(ident.DataBefore.GroundLevelS) - CDbl(ident.DataBefore.GroundLevelE)
      zAfter = CDbl(ident.DataAfter.GroundLevelS) - CDbl(ident.DataAfter.GroundLevelE)

      If Math.Abs(zBefore - zAfter) <= 0.00001 AndAlso
         Math.Abs(zBefore - zAtIdent) <= 0.00001 Then

        '*** nothing has happened
        result = ChangeType.Continuous

      ElseIf Math.Abs(zBefore - zAtIdent) <= 0.00001 AndAlso
         Math.Abs(zAtIdent - zAfter) >= 0.00001 Then

        '*** both the same, so kink
        result = ChangeType.Kink

      ElseIf Math.Abs(zAtIdent - zAfter) <= 0.00001 AndAlso
          Math.Abs(zBefore - zAtIdent) >= 0.00001 Then

        '*** both the same, so kink
        result = ChangeType.Kink

      ElseIf Math.Abs(zBefore - zAfter) >= 0.00001 AndAlso
         Math.Abs(zBefore - zAtIdent) >= 0.00001 Then

        '*** not the same, so jump
        result = ChangeType.Jump


      ElseIf Math.Abs(zBefore - zAfter) <= 0.00001 AndAlso
         Math.Abs(zBefore - zAtIdent) >= 0.00001 Then

        '*** not the same, so jump
        result = ChangeType.Jump
      End If

      '*** if indication for jump, check if not something else
      If result = ChangeType.Jump Then

        '*** indentified jump and kink with "short" elements
        Dim slope As Double = Math.Abs(zAtIdent) / Math.Min(CDbl(ident.DataBefore.Diameter), CDbl(ident.DataAfter.Diameter))
        ' A jump is downgraded when the drop is under 2% of the smaller depth of the ident below
        ' the two levels. For example, a drop of 0.03 with levels 2.0 above Z gives 0.015, which
        ' counts as continuous.
        If Math.Abs(zAtIdent) / Math.Min(CDbl(ident.DataBefore.GroundLevelE) - ident.Z, CDbl(ident.DataAfter.GroundLevelS) - ident.Z) < 0.02 Then
          result = ChangeType.Continuous
        End If

        '*** jump kink with short elements; but high slope
        If slope < 0.05 Then
          ' A jump is also downgraded when the drop is under 5% of the smaller diameter. For
          ' example, 0.02 / 0.5 = 0.04 gives continuous, while levels 10, 10, 9, 9 with diameter
          ' 0.5 give 2.0 and stay a jump.
          result = ChangeType.Continuous
        End If

        '*** result of ground level check
        If result = ChangeType.Jump Then Return result
      End If
    End If

    ' The water level is only checked when the before side has one. The result from the ground
    ' check is overwritten only when a water branch matches, so a ground Kink survives when the
    ' water levels run continuously. The empty first branch exists to keep that earlier value.
    If ident.DataBefore.HasWaterLevel Then

      '*** compute water level at ident
      zAtIdent = CDbl(ident.DataBefore.WaterLevelE) - CDbl(ident.DataAfter.WaterLevelS)

      '*** check if not under waterlevel
      If Math.Abs(zAtIdent) >= 0.00001 Then

        '*** compute levels after/before
        zBefore = CDbl(ident.DataBefore.WaterLevelS) - CDbl(ident.DataBefore.WaterLevelE)
        zAfter = CDbl(ident.DataAfter.WaterLevelS) - CDbl(ident.DataAfter.WaterLevelE)

        If Math.Abs(zBefore - zAfter) <= 0.00001 AndAlso
           Math.Abs(zBefore - zAtIdent) <= 0.00001 Then

          '*** case handled here to improve understanding of logic

        ElseIf Math.Abs(zBefore - zAtIdent) <= 0.00001 AndAlso
           Math.Abs(zAtIdent - zAfter) >= 0.00001 Then

          '*** both the same, so kink
          result = ChangeType.Kink

        ElseIf Math.Abs(zAtIdent - zAfter) <= 0.00001 AndAlso
            Math.Abs(zBefore - zAtIdent) >= 0.00001 Then

          '*** both the same, so kink
          result = ChangeType.Kink

        ElseIf Math.Abs(zBefore - zAfter) >= 0.00001 AndAlso
           Math.Abs(zBefore - zAtIdent) >= 0.00001 Then

          '*** not the same, so jump
          result = ChangeType.Jump

        ElseIf Math.Abs(zBefore - zAfter) <= 0.00001 AndAlso
           Math.Abs(zBefore - zAtIdent) >= 0.00001 Then

          '*** not the same, so jump
          result = ChangeType.Jump
        End If

        '*** if indication for jump, check if not something else
        If result = ChangeType.Jump Then

          '*** indentified jump and kink with "short" elements
          Dim slope As Double = Math.Abs(zAtIdent) / Math.Min(CDbl(ident.DataBefore.Diameter), CDbl(ident.DataAfter.Diameter))
          If Math.Abs(zAtIdent) / Math.Min(CDbl(ident.DataBefore.WaterLevelE) - ident.Z, CDbl(ident.DataAfter.WaterLevelS) - ident.Z) < 0.02 Then
            result = ChangeType.Continuous
          End If

          '*** jump kink with short elements; but high slope
          If slope < 0.05 Then
            result = ChangeType.Continuous
          End If

          '*** result of water level check
          If result = ChangeType.Jump Then Return result
        End If
      End If
    End If

    '*** now check for diameter change
    zAtIdent = Math.Abs(CDbl(ident.DataBefore.Diameter) - CDbl(ident.DataAfter.Diameter))
    ' A diameter change counts as a jump when it exceeds 1% of the smaller diameter. For example,
    ' 0.500 to 0.504 (0.8%) is ignored, while 0.500 to 0.510 (2%) is a jump.
    If zAtIdent >= 0.00001 Then

      If zAtIdent / Math.Min(CDbl(ident.DataBefore.Diameter), CDbl(ident.DataAfter.Diameter)) > 0.01 Then _
        Return ChangeType.Jump
    End If

    '*** now check for wall thickness change
    If Math.Abs(CDbl(ident.DataBefore.WallThickness) - CDbl(ident.DataAfter.WallThickness)) >= 0.00001 Then _
      Return ChangeType.Jump

    '*** finally check for young's modulus change
    If Math.Abs(CDbl(ident.DataBefore.YoungsModulus) - CDbl(ident.DataAfter.YoungsModulus)) >= 0.00001 Then _
      Return ChangeType.Jump

    ' Reached with Continuous or with a Kink from the level checks when no property differs.
    Return result
  End Function

  ''' <summary>
  ''' A change between vertical and non-vertical counts as a data step, but only at interior idents
  ''' that have neighbours on both sides.
  ''' </summary>
  Private Function CompareVerticalData(ByVal ident As IdentData) As Boolean

    If Not ident.HasPrevNode Then Return False
    If Not ident.HasNextNode Then Return False
    If ident.IsVerticalBefore Xor ident.IsVerticalAfter Then Return True

    Return False
  End Function

#End Region

#Region " SIS data steps"

  ''' <summary>
  ''' Attempts to determine what type of SIS step should be placed for any particular ident
  ''' </summary>
  ''' <returns>True if successful</returns>
  Private Function DetectSisDataSteps() As Boolean

    '*** no user element groups available
    If _grelem.Rows.Count < 1 Then Return True

    '*** per ident
    For Each ident As IdentData In Me._identsData

      '*** get all SIS rows for the current node
      Dim grElem() As DataRow = _grelem.Select("ELEMENT >= " & ident.Node - 1 & " AND ELEMENT <= " & ident.Node)
      ' Each ident reads the GRELEM rows for element Node-1 (arriving) and element Node (leaving).
      ' The code treats grElem(0) as the side before the ident and grElem(1) as the side after it,
      ' and reads only those two rows. For example, "Soil1" on element 4 and "PipeIn" on element 5
      ' make the ident at node 5 SoilToInner. When neither name starts with PipeIn, HasSisStep
      ' keeps its previous value.
      If IsNothing(grElem) Then Return False

      If grElem.Count = 0 Then

        ident.HasSisStep = IdentData.SisType.None

      ElseIf grElem.Count = 1 Then

        ' With a single group row, the ident counts as OnlyInner when that row is an inner-SIS
        ' row, and None otherwise.
        If grElem(0)("NAME1").ToString().StartsWith("PipeIn", StringComparison.InvariantCultureIgnoreCase) Then
          ident.HasSisStep = IdentData.SisType.OnlyInner
        Else
          ident.HasSisStep = IdentData.SisType.None
        End If

      Else

        Dim s0 As String = grElem(0)("NAME1").ToString()
        Dim s1 As String = grElem(1)("NAME1").ToString()

        '*** from soil to inner
        If s1.StartsWith("PipeIn", StringComparison.InvariantCultureIgnoreCase) AndAlso
           Not s0.StartsWith("PipeIn", StringComparison.InvariantCultureIgnoreCase) Then

          ' A weak element next to the inner SIS gives OnlyInner instead of a soil-to-inner
          ' transition. The same rule applies in the mirrored case below.
          If s0.StartsWith("Weak", StringComparison.InvariantCultureIgnoreCase) Then
            ident.HasSisStep = IdentData.SisType.OnlyInner
          Else
            ident.HasSisStep = IdentData.SisType.SoilToInner
          End If
        End If

        '*** from inner to soil
        If s0.StartsWith("PipeIn", StringComparison.InvariantCultureIgnoreCase) AndAlso
           Not s1.StartsWith("PipeIn", StringComparison.InvariantCultureIgnoreCase) Then

          If s1.StartsWith("Weak", StringComparison.InvariantCultureIgnoreCase) Then
            ident.HasSisStep = IdentData.SisType.OnlyInner
          Else
            ident.HasSisStep = IdentData.SisType.InnerToSoil
          End If
        End If

        '*** entire pipe inner sis
        If s0.StartsWith("PipeIn", StringComparison.InvariantCultureIgnoreCase) AndAlso
           s1.StartsWith("PipeIn", StringComparison.InvariantCultureIgnoreCase) Then

          ident.HasSisStep = IdentData.SisType.None
        End If
      End If

    Next

    Return True
  End Function

#End Region

#End Region

#Region " Remove unwanted idents"

  ''' <summary>
  ''' Idents without any step or kink are dropped when they are bend tangents, tee endpoints or on
  ''' the inner SIS. Idents with a step are still dropped when on the inner SIS. Removal is
  ''' collected first and applied afterwards, because changing _identsData inside its For Each would
  ''' throw InvalidOperationException.
  ''' </summary>
  Private Function RemoveUnwantedIdents() As Boolean

    '*** temporary containers
    Dim removed As New List(Of IdentData)
    Dim ignored As New List(Of String)

    '*** per ident
    For Each ident As IdentData In Me._identsData

      '*** step on element exception
      If Not HasStepOrKink(ident) Then

        '*** suppress some idents
        If ident.IsBendTangent() Then removed.AddIfNotExist(ident)
        If ident.IsTeeEndpoint() Then removed.AddIfNotExist(ident)
        If ident.IsOnInnerSis() Then removed.AddIfNotExist(ident)

      Else

        '*** SIS not handled
        If ident.IsOnInnerSis() Then
          removed.AddIfNotExist(ident)
          ignored.Add(ident.Name)
        End If

      End If

      ' Where several idents share a node, each one is marked while more than one is still
      ' unmarked, so the last in list order survives. For example, with A, B and C at node 12, A
      ' sees 3 and is marked, B sees 2 and is marked, and C sees 1 and is kept.
      If IsAlreadyExistingIdent(ident, removed) Then removed.AddIfNotExist(ident)
    Next
    For Each item As IdentData In removed
      _identsData.Remove(item)
    Next

    '*** done
    Return True
  End Function

  ''' <summary>
  ''' Only the SIS transitions SoilToInner and InnerToSoil count as steps here. OnlyInner and None
  ''' do not protect an ident from removal.
  ''' </summary>
  Private Function HasStepOrKink(ByVal data As IdentData) As Boolean
    If data.HasDataStep Then Return True
    If data.HasDataKink Then Return True
    If data.HasSisStep = IdentData.SisType.InnerToSoil Then Return True
    If data.HasSisStep = IdentData.SisType.SoilToInner Then Return True
    If data.HasVerticalStep Then Return True
    Return False
  End Function

  ''' <summary>
  ''' Counts every ident on the same node, including data itself, that is not yet in the removal
  ''' list. More than one such ident means data is a duplicate.
  ''' </summary>
  Private Function IsAlreadyExistingIdent(ByVal data As IdentData, ByVal removed As List(Of IdentData)) As Boolean

    '*** find connected idents
    Dim qualified As List(Of IdentData) = _identsData.FindAll(Function(value) value.Node = data.Node)

    If qualified.Count < 1 Then

      Return False

    ElseIf qualified.Count = 1 Then

      Return False

    Else

      '*** count not yet removed idents
      Dim count As Integer = 0, other As IdentData
      For Each other In qualified
        If Not removed.Contains(other) Then
          count += 1
        End If
      Next

      Return (count > 1)

    End If

  End Function

#End Region

#Region " Generate output data"

  ''' <summary>
  ''' Merges each remaining ident into the dataset and pushes the changes through the three
  ''' adapters, one ident at a time. It then deletes soil points whose ident was removed and input
  ''' rows whose name is no longer in IDENTS, and renumbers ID_number. Values are only assigned when
  ''' they differ, so unchanged rows stay Unchanged and the RowState tests below can skip database
  ''' updates for them.
  ''' </summary>
  Private Function GenerateAndOrderData(ByVal data As DataManagerSoilModel) As Boolean
    Dim rows As DataRow(), inputParent, dataBefore, dataAfter, soilPoint As DataRow

    '*** initialize data tables access
    Dim propertiesAdapter As New SoilModelDataSetTableAdapters.x0_InputPropertiesTableAdapter
    Dim parentAdapter As New SoilModelDataSetTableAdapters.x0_PleInputTableAdapter
    Dim spAdapter As New SoilModelDataSetTableAdapters.x0_SoilPointsTableAdapter

    '*** handle all identifiers
    For Each aData As IdentData In _identsData

      '*** get input record ([x0_PleInput])
      rows = data.DataSet.x0_PleInput.Select("ID_string = '" & aData.Name.Replace("'", "''") & "'")
      ' The lookup doubles apostrophes in the name for the Select filter. A name without a match
      ' gets a new detached x0_PleInput row typed as an identifier.
      If rows.Count < 1 Then
        inputParent = data.DataSet.x0_PleInput.NewRow
        inputParent("ID_string") = aData.Name
        inputParent("toggle_type") = ToggleStatus.Identifier
      Else
        inputParent = rows(0)
      End If

      '*** set coordinates
      If inputParent.RowState = DataRowState.Detached OrElse CType(inputParent("X-co"), Double) <> aData.X Then inputParent("X-co") = aData.X
      If inputParent.RowState = DataRowState.Detached OrElse CType(inputParent("Y-co"), Double) <> aData.Y Then inputParent("Y-co") = aData.Y
      If inputParent.RowState = DataRowState.Detached OrElse CType(inputParent("Z-co"), Double) <> aData.Z Then inputParent("Z-co") = aData.Z

      '*** get first input properties entry ([x0_InputProperties])
      If Not IsDBNull(inputParent("prop_id1")) Then
        rows = data.DataSet.x0_InputProperties.Select("prop_id = " & CStr(inputParent("prop_id1")))
        ' An upper bound below 0 means Select found no row, so a fresh properties row is created.
        If rows.GetUpperBound(0) < 0 Then
          dataBefore = data.DataSet.x0_InputProperties.NewRow
        Else
          dataBefore = rows(0)
        End If
      Else
        dataBefore = data.DataSet.x0_InputProperties.NewRow
      End If

      '*** get second input properties entry ([x0_InputProperties])
      If Not IsDBNull(inputParent("prop_id2")) Then
        rows = data.DataSet.x0_InputProperties.Select("prop_id = " & CStr(inputParent("prop_id2")))
        If rows.GetUpperBound(0) < 0 Then
          dataAfter = data.DataSet.x0_InputProperties.NewRow
        Else
          dataAfter = rows(0)
          ' Empty cells in an existing after row are filled from the before row, so the after row
          ' holds a full set of values.
          If IsDBNull(dataAfter("G-level")) Then dataAfter("G-level") = dataBefore("G-level")
          If IsDBNull(dataAfter("W-level")) Then dataAfter("W-level") = dataBefore("W-level")
          If IsDBNull(dataAfter("Diam")) Then dataAfter("Diam") = dataBefore("Diam")
          If IsDBNull(dataAfter("IsVertical")) Then dataAfter("IsVertical") = dataBefore("IsVertical")
          If IsDBNull(dataAfter("Wall")) Then dataAfter("Wall") = dataBefore("Wall")
          If IsDBNull(dataAfter("Epipe")) Then dataAfter("Epipe") = dataBefore("Epipe")
        End If
      Else
        dataAfter = data.DataSet.x0_InputProperties.NewRow
      End If

      '*** set data before and after values
      If ComparePhysical(dataBefore("G-level"), aData.DataBefore.GroundLevelE) Then
        dataBefore("G-level") = aData.DataBefore.GroundLevelE
        If aData.HasNextNode Then
          dataAfter("G-level") = aData.DataAfter.GroundLevelS
        End If
      End If

      '*** ground level after differs
      If aData.HasNextNode AndAlso ComparePhysical(dataAfter("G-level"), aData.DataAfter.GroundLevelE) Then

        dataBefore("G-level") = aData.DataBefore.GroundLevelE
        dataAfter("G-level") = aData.DataAfter.GroundLevelS

      End If

      '*** water level end of previous segment differs from water level at start index
      If ComparePhysical(dataBefore("W-level"), aData.DataBefore.WaterLevelE) Then
        dataBefore("W-level") = aData.DataBefore.WaterLevelE
        If aData.HasNextNode Then
          dataAfter("W-level") = aData.DataAfter.WaterLevelS
        End If
      End If

      '*** water level after differs
      If aData.HasNextNode AndAlso ComparePhysical(dataAfter("W-level"), aData.DataAfter.WaterLevelE) Then

        dataBefore("W-level") = aData.DataBefore.WaterLevelE
        dataAfter("W-level") = aData.DataAfter.WaterLevelS

      End If

      '*** diameter differs
      If ComparePhysical(dataBefore("Diam"), aData.DataBefore.Diameter) Then
        dataBefore("Diam") = aData.DataBefore.Diameter
        If aData.HasNextNode Then
          dataAfter("Diam") = aData.DataAfter.Diameter
        End If
      End If

      '*** diameter after differs
      If aData.HasNextNode AndAlso ComparePhysical(dataAfter("Diam"), aData.DataAfter.Diameter) Then

        dataBefore("Diam") = aData.DataBefore.Diameter
        dataAfter("Diam") = aData.DataAfter.Diameter

      End If

      '*** wall thickness differs
      If ComparePhysical(dataBefore("Wall"), aData.DataBefore.WallThickness) Then
        dataBefore("Wall") = aData.DataBefore.WallThickness
        If aData.HasNextNode Then
          dataAfter("Wall") = aData.DataAfter.WallThickness
        End If
      End If

      '*** wall thickness after differs
      If aData.HasNextNode AndAlso ComparePhysical(dataAfter("Wall"), aData.DataAfter.WallThickness) Then

        dataBefore("Wall") = aData.DataBefore.WallThickness
        dataAfter("Wall") = aData.DataAfter.WallThickness

      End If

      '*** young's modulus differs
      If ComparePhysical(dataBefore("Epipe"), aData.DataBefore.YoungsModulus) Then
        dataBefore("Epipe") = aData.DataBefore.YoungsModulus
        If aData.HasNextNode Then
          dataAfter("Epipe") = aData.DataAfter.YoungsModulus
        End If
      End If

      '*** young's modulus after differs
      If aData.HasNextNode AndAlso ComparePhysical(dataAfter("Epipe"), aData.DataAfter.YoungsModulus) Then

        dataBefore("Epipe") = aData.DataBefore.YoungsModulus
        dataAfter("Epipe") = aData.DataAfter.YoungsModulus

      End If

      '*** handle vertical assignment at previous index
      If IsDBNull(dataBefore("IsVertical")) OrElse CType(dataBefore("IsVertical"), Boolean) <> aData.IsVerticalBefore Then
        dataBefore("IsVertical") = aData.IsVerticalBefore
      End If

      '*** handle vertical assignment at next index
      If IsDBNull(dataAfter("IsVertical")) OrElse CType(dataAfter("IsVertical"), Boolean) <> aData.IsVerticalAfter Then
        dataAfter("IsVertical") = aData.IsVerticalAfter
      End If

      '*** get record for given ident ([x0_SoilPoints])
      rows = inputParent.GetChildRows("x0_PleInput_x0_SoilPoints")
      If rows.Count < 1 Then
        ' A missing soil point is created and linked through the x0_PleInput_x0_SoilPoints
        ' relation while both rows may still be detached. The rows are added to their tables
        ' further down.
        soilPoint = data.DataSet.x0_SoilPoints.NewRow
        soilPoint.SetParentRow(inputParent)
      Else
        soilPoint = rows(0)
      End If

      '*** handle data steps at ident
      If aData.HasDataStep Then

        '*** handle from none or sis-jump to interpolation jump
        If IsDBNull(soilPoint("profile_id1")) Then soilPoint("profile_id1") = -1

      Else

        '*** handle from interpolation step to none or sis-jump
        If Not IsDBNull(soilPoint("profile_id1")) AndAlso CInt(soilPoint("profile_id1")) = -1 Then soilPoint("profile_id1") = DBNull.Value

        '*** handle from interpolation step to none or sis-jump (profile_id2)
        If Not IsDBNull(soilPoint("profile_id2")) AndAlso CInt(soilPoint("profile_id2")) = -1 Then soilPoint("profile_id2") = DBNull.Value

      End If

      '*** process sis-step
      Select Case aData.HasSisStep

        ' The data-step block just above runs first. It puts -1 in profile_id1 when the ident has
        ' a step and the slot is empty, and otherwise clears -1 from both slots. The SIS type then
        ' sets the -12 marker: None clears it, OnlyInner puts it in both slots, and SoilToInner
        ' and InnerToSoil put it on one side only. The values are compared through ToString, so
        ' they match whether the cell holds a number or the string form.
        Case IdentData.SisType.None
          '*** in this case delete sis properties settings where available

          '*** -12 should have been replaced by NULL in data layer
          If soilPoint("profile_id1").ToString = (-12).ToString Then soilPoint("profile_id1") = DBNull.Value
          If soilPoint("profile_id2").ToString = (-12).ToString Then soilPoint("profile_id2") = DBNull.Value

        Case IdentData.SisType.OnlyInner
          '*** in this case reset sis properties

          '*** make sure that a step is available
          If soilPoint("profile_id1").ToString <> (-12).ToString Then soilPoint("profile_id1") = (-12).ToString
          If soilPoint("profile_id2").ToString <> (-12).ToString Then soilPoint("profile_id2") = (-12).ToString

        ' The -1 written after clearing keeps profile_id1 filled, so a cleared -12 cannot leave
        ' that side empty, even for an ident without a data step.
        Case IdentData.SisType.SoilToInner
          '*** in this case remove before-value and add after-value

          '*** remove before value
          If soilPoint("profile_id1").ToString = (-12).ToString Then soilPoint("profile_id1") = DBNull.Value

          '*** set sis after
          If soilPoint("profile_id2").ToString <> (-12).ToString Then soilPoint("profile_id2") = (-12).ToString

          '*** do not throw away step available at first index
          If IsDBNull(soilPoint("profile_id1")) Then soilPoint("profile_id1") = -1

        Case IdentData.SisType.InnerToSoil
          '*** in this case add before-value and remove after-value

          '*** set sis before
          If soilPoint("profile_id1").ToString <> (-12).ToString Then soilPoint("profile_id1") = (-12).ToString

          '*** remove after value
          If soilPoint("profile_id2").ToString = (-12).ToString Then soilPoint("profile_id2") = DBNull.Value

          '*** do not throw away step available at second index
          If IsDBNull(soilPoint("profile_id2")) Then soilPoint("profile_id2") = -1

      End Select

      '*** for dataBefore
      If dataBefore.RowState <> DataRowState.Unchanged OrElse inputParent.RowState <> DataRowState.Unchanged Then
        ' The before row is linked as first parent through x0_InputProperties_x0_PleInput1
        ' whenever it or the input row changed. This also covers new rows that are still detached.
        inputParent.SetParentRow(dataBefore, data.DataSet.x0_PleInput.ParentRelations("x0_InputProperties_x0_PleInput1"))
      End If

      '*** for dataAfter
      If aData.HasDataStep OrElse aData.HasVerticalStep Then
        ' The after row is only linked when the ident has a data or vertical step. Otherwise the
        ' second parent link is cleared.
        If dataAfter.RowState <> DataRowState.Unchanged OrElse inputParent.RowState <> DataRowState.Unchanged Then
          inputParent.SetParentRow(dataAfter, data.DataSet.x0_PleInput.ParentRelations("x0_InputProperties_x0_PleInput2"))
        End If
      Else
        inputParent.SetParentRow(Nothing, data.DataSet.x0_PleInput.ParentRelations("x0_InputProperties_x0_PleInput2"))
      End If

      '*** add data to table if necessary
      If inputParent.RowState = DataRowState.Detached Then data.DataSet.x0_PleInput.Rows.Add(inputParent)
      If dataBefore.RowState = DataRowState.Detached Then data.DataSet.x0_InputProperties.Rows.Add(dataBefore)
      If aData.HasDataStep AndAlso dataAfter.RowState = DataRowState.Detached Then data.DataSet.x0_InputProperties.Rows.Add(dataAfter)

      '*** add soilpoint
      If soilPoint.RowState = DataRowState.Detached Then data.DataSet.x0_SoilPoints.Rows.Add(soilPoint)

      '*** update child
      If inputParent.RowState <> DataRowState.Unchanged OrElse
         dataBefore.RowState <> DataRowState.Unchanged OrElse
         Not (aData.HasDataStep And dataAfter.RowState = DataRowState.Unchanged) Then

        ' Writes the before row, and the after row when there is a data step. Without a step, an
        ' after row that is already in the table is deleted, so the update removes its record. The
        ' input row is written last.
        propertiesAdapter.Update(dataBefore)
        If aData.HasDataStep Then
          propertiesAdapter.Update(dataAfter)
        ElseIf dataAfter.RowState <> DataRowState.Detached Then
          dataAfter.Delete()
          propertiesAdapter.Update(dataAfter)
        End If
        parentAdapter.Update(inputParent)
      End If

      '*** update soilpoints table if changes have been made
      If soilPoint.RowState <> DataRowState.Unchanged Then spAdapter.Update(soilPoint)

    Next

    '*** delete orphaned data in pleInput
    For Each soilPoint In data.DataSet.x0_SoilPoints.Rows
      ' Soil points whose parent ident name, compared ignoring case, is no longer in the remaining
      ' ident list are marked deleted, and the following adapter update removes them.
      Dim iParent As DataRow = soilPoint.GetParentRow("x0_PleInput_x0_SoilPoints")
      If Not _identsData.Exists(Function(x) x.Name.Equals(iParent("ID_string").ToString, StringComparison.InvariantCultureIgnoreCase)) Then
        soilPoint.Delete()
      End If
    Next

    '*** update soilpoints table
    spAdapter.Update(data.DataSet.x0_SoilPoints)

    '*** add or remove soilpoint from input record (parent records of SoilPoints table)
    For Each inputRow As DataRow In data.DataSet.x0_PleInput.Select
      ' The check uses the full IDENTS table, not the filtered list, so idents removed earlier
      ' keep their input row. Rows without a matching ident are deleted together with their
      ' children. Otherwise ID_number becomes the ident's position in IDENTS, so the third row
      ' gets 2.
      rows = _idents.Select("IDENT='" & inputRow("ID_string").ToString.Replace("'", "''") & "'")
      If rows.GetUpperBound(0) < 0 Then
        data.DeleteChildRows(inputRow)
        inputRow.Delete()
      ElseIf IsDBNull(inputRow("ID_number")) OrElse CType(inputRow("ID_number"), Integer) <> _idents.Rows.IndexOf(rows(0)) Then
        inputRow("ID_number") = _idents.Rows.IndexOf(rows(0))
      End If
    Next

    '*** update changes
    If Not IsNothing(data.DataSet.x0_PleInput.GetChanges) Then parentAdapter.Update(data.DataSet.x0_PleInput)

    '*** dispose adapters
    spAdapter.Dispose()
    parentAdapter.Dispose()
    propertiesAdapter.Dispose()

    Return True
  End Function

  ''' <summary>
  ''' Returns True when a stored cell and an imported value differ. Both null counts as equal and
  ''' one null as different. Otherwise the values differ when they are at least 1e-5 apart, so 9.5
  ''' and 9.500004 count as equal.
  ''' </summary>
  Private Function ComparePhysical(ByVal cell As Object, ByVal data As Object) As Boolean

    If IsDBNull(cell) AndAlso IsDBNull(data) Then Return False

    If IsDBNull(cell) AndAlso Not IsDBNull(data) Then Return True
    If Not IsDBNull(cell) AndAlso IsDBNull(data) Then Return True

    Return (Math.Abs(CType(cell, Double) - CType(data, Double)) >= 0.00001)
  End Function

#End Region

#Region " Error reporting"

  Private Sub ImportError(ByVal message As String, ByVal location As String)
    ' Always throws, so no caller continues after calling it. The message is for the user, and the
    ' location names the failing step.
    Throw New AdditionalInfoException(message, location)
  End Sub

#End Region

End Class
