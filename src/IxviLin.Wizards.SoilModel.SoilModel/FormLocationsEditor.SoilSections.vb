Imports Infragistics.Win.UltraWinTree
Imports IxviLin.Common.UI
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.Eyeshot
Imports SoilConfiguration = IxviLin.Wizards.SoilModel.SoilModel.SoilSection.SoilConfiguration

Partial Friend Class FormLocationsEditor
    Inherits System.Windows.Forms.Form

    ' Wizard parameters

    ' Eyeshot parameters

    ' SoilSection data

    ' Total number of elements that has been assigned to a SoilSection

    Private Sub IdentProperties_Click(sender As Object, e As EventArgs)
        Dim dialogIdentProperties As dia_IdentProperties

        '                 number of rows of do_PROFILE  +    1 empty profile row
        Dim availableProfileRows(trv_AvailableProfiles.Nodes.Count - 1) As DataRow

        ' sort by profile_name
        Dim myProfileTable As DataTable = _dataManager.GetMeData("x0_Profile")
        Dim potentialProfiles() As DataRow = myProfileTable.Select(Nothing, "profile_name")

        ' Slot 0 always holds the empty profile, so the sorted profiles are shifted up by one.
        ' With no profiles, the loop does not run.
        availableProfileRows(0) = GetEmptyProfileRow(True)

        For i = 1 To potentialProfiles.GetUpperBound(0) + 1
            availableProfileRows(i) = potentialProfiles(i - 1)
        Next i

        dialogIdentProperties = New dia_IdentProperties(_pipeline.GetIdentInfo(_currentIdentName), _currentProfileRows, availableProfileRows, _unitOfLength, _wizardForm)

        If dialogIdentProperties.ShowDialog() = DialogResult.OK Then
            AlterProfilesAtLocation(_currentIdentName, dialogIdentProperties.GetAssignedProfiles())
        End If

        ' A form shown with ShowDialog is not disposed when it closes, so Dispose is called
        ' explicitly.
        dialogIdentProperties.Close()
        dialogIdentProperties.Dispose()
    End Sub

    Private Sub SectionProperties_Click(sender As Object, e As EventArgs)
        If Not IsNothing(_currentSection) Then
            Dim dialogSectionProperties As New dia_SectionProperties(_currentSection, _wizardForm)
            dialogSectionProperties.ShowDialog()
            dialogSectionProperties.Close()
            dialogSectionProperties.Dispose()
        End If
    End Sub

    Private Sub CutProfile_Click(sender As Object, e As EventArgs)
        If Not IsNothing(_currentProfileRows) Then
            If _currentProfileRows.GetUpperBound(0) + 1 >= 1 Then
                ' The clipboard refers to the same array as the location, not a copy. An empty
                ' array is neither cut nor copied.
                _clipboardProfileRows = _currentProfileRows

                ' The location loses its profiles only after the clipboard has taken them.
                _currentProfileRows = Nothing
                AlterProfilesAtLocation(_currentIdentName, Nothing)
            End If
        End If
    End Sub

    Private Sub CopyProfile_Click(sender As Object, e As EventArgs)
        If Not IsNothing(_currentProfileRows) Then
            If _currentProfileRows.GetUpperBound(0) + 1 >= 1 Then
                _clipboardProfileRows = _currentProfileRows
            End If
        End If
    End Sub

    Private Sub PasteProfile_Click(sender As Object, e As EventArgs)
        ' The same clipboard rows are applied to every selected location. With an empty
        ' clipboard, nothing happens.
        If Not IsNothing(_clipboardProfileRows) Then
            Dim selectedIdents As String() = _pipelineProfileDriver.GetSelectedIdents()
            For Each identName As String In selectedIdents
                AlterProfilesAtLocation(identName, _clipboardProfileRows)
            Next
        End If
    End Sub

    ' This function returns a list of SoilSections. The whole pipe is divided in a number of SoilSections. Each SoilSection has one or more soil configurations.
    ' The list of SoilSections, together contain all elements of the system. Each section has the same profile/soil parameters at both end point of the section.
    Private Function GetSoilSections(ByRef bendNodeList As List(Of Integer)) As List(Of SoilSection)
        If IsNothing(_inputTables) Then
            Return Nothing
        End If

        Dim tableNodes As DataTable = _inputTables("do_NODES")
        Dim tablePipeDim As DataTable = _inputTables("do_PIPEDIM")
        Dim tableElements As DataTable = _inputTables("do_ELEMNTS")
        Dim tableProfile As DataTable = _inputTables("do_PROFILE")
        Dim tableGroundElevationLines As DataTable = _inputTables("do_GRELEM")

        If IsNothing(tableElements) Then
            Messages.BugMsg("Table Elements could not be found in the Ple input.", "tableElements is Nothing in FormLocationsEditor.GetSoilSections()", True)
            Return Nothing
        End If

        Dim soilSections As New List(Of SoilSection)
        Dim soilConfigurations As New List(Of SoilConfiguration)
        Dim justAfterWeakElem As Boolean = False
        Dim justAfterBendElem As Boolean = False
        Dim inSIS As Boolean = False
        Dim element As DataRow
        Dim node1 As DataRow
        Dim node2 As DataRow
        Dim firstElemPropRow As DataRow
        Dim secondElemPropRow As DataRow
        Dim firstNode As NodeInfo
        Dim secondNode As NodeInfo
        Dim elemLength As Double
        Dim configLength As Double
        Dim value1 As Double
        Dim value2 As Double
        Dim zAxisVal1 As Single
        Dim glevelVal1 As Single
        Dim wlevelVal1 As Single
        Dim dOutVal1 As Single
        Dim previousValue As Single
        Dim firstSectionValue As Boolean
        Dim firstWeakElementIndex As Integer

        ' Add all soil configuration the model contains.
        soilConfigurations.Add(SoilConfiguration.Zaxis)
        If Not IsNothing(tablePipeDim) Then
            If tablePipeDim.Rows.Count > 0 Then
                soilConfigurations.Add(SoilConfiguration.Diameter)
            End If
        End If
        If Not IsNothing(tableProfile) Then
            If tableProfile.Rows.Count > 0 Then
                If Not IsDBNull(tableProfile.Rows(0)("Z-GROUND")) Then
                    soilConfigurations.Add(SoilConfiguration.Glevel)
                End If

                If Not IsDBNull(tableProfile.Rows(0)("Z-WATER")) Then
                    soilConfigurations.Add(SoilConfiguration.Wlevel)
                End If
            End If
        End If

        ' Set all initial values.
        element = tableElements.Rows(0)
        ' From here on, do_NODES needs at least two rows, and do_PIPEDIM and do_PROFILE need a
        ' row 0. The Nothing checks above only decide which configurations are tracked.
        firstElemPropRow = tablePipeDim.Rows(0)
        secondElemPropRow = tableProfile.Rows(0)
        node1 = tableNodes.Rows(0)
        node2 = tableNodes.Rows(1)
        firstNode = New NodeInfo(element, firstElemPropRow, secondElemPropRow, node1, node2, False)
        firstSectionValue = True

        Dim bendNr As Integer = 0
        Dim justAfterUBend As Boolean = False

        ' Skip the weak and joint elements at the start of the pipeline.
        While Trim(CStr(tableElements.Rows(bendNr)("TYPE"))) = "WEAK" Or Trim(CStr(tableElements.Rows(bendNr)("TYPE"))) = "JOINT"
            bendNr = bendNr + 1
            If bendNr > tableNodes.Rows.Count - 2 Then
                Exit While
            End If
        End While
        firstWeakElementIndex = bendNr

        ' Changing elemIndex inside this For loop changes where the loop continues, so
        ' skipping a weak or joint run below also skips those elements here. Element i always
        ' spans node rows i and i + 1, and do_PIPEDIM, do_PROFILE and do_GRELEM rows are read
        ' with the same index.
        For elemIndex As Integer = bendNr To tableNodes.Rows.Count - 2
            If justAfterWeakElem = True Then
                ' The last element is never skipped, so the closing section below always has
                ' an element to end on.
                While (Trim(CStr(tableElements.Rows(elemIndex)("TYPE"))) = "WEAK" Or Trim(CStr(tableElements.Rows(elemIndex)("TYPE"))) = "JOINT") AndAlso elemIndex < tableNodes.Rows.Count - 2
                    elemIndex = elemIndex + 1
                End While

                ' justAfterUBend is set after every weak or joint run. The Diameter case then
                ' compares against the diameter before the run (firstWeakElementIndex), not
                ' the element just before.
                justAfterUBend = True

                ' If the last section has been marked as a weak element section, restart the section here and remove the mark.
                If soilSections.Count > 0 Then
                    If soilSections(soilSections.Count - 1).SoilConfigurations.Contains(SoilSection.SoilConfiguration.WeakElement) Then
                        firstSectionValue = True
                        element = tableElements.Rows(elemIndex)
                        firstElemPropRow = tablePipeDim.Rows(elemIndex)
                        secondElemPropRow = tableProfile.Rows(elemIndex)
                        node1 = tableNodes.Rows(elemIndex)
                        node2 = tableNodes.Rows(elemIndex + 1)
                        firstNode = New NodeInfo(element, firstElemPropRow, secondElemPropRow, node1, node2, False)
                        soilSections(soilSections.Count - 1).SoilConfigurations.Remove(SoilSection.SoilConfiguration.WeakElement)
                    End If
                End If
            End If

            ' The last element never updates these flags; it keeps the values from the element
            ' before it.
            If elemIndex < tableNodes.Rows.Count - 2 Then
                If (Trim(CStr(tableElements.Rows(elemIndex)("TYPE"))) = "WEAK" Or Trim(CStr(tableElements.Rows(elemIndex)("TYPE"))) = "JOINT") Then
                    justAfterWeakElem = True
                    If elemIndex > bendNr Then
                        ' This remembers the element before the weak run. Its diameter is the
                        ' reference for the comparison after the run.
                        firstWeakElementIndex = elemIndex - 1
                    End If
                Else
                    justAfterWeakElem = False
                End If

                ' This is true for a bend-like element and also for the element right after
                ' one. The elemIndex > bendNr test keeps the lookback from reading before the
                ' first usable element.
                If (Trim(CStr(tableElements.Rows(elemIndex)("TYPE"))) = "BEND") OrElse (Trim(CStr(tableElements.Rows(elemIndex)("TYPE"))) = "ELAS") OrElse (Trim(CStr(tableElements.Rows(elemIndex)("TYPE"))) = "SUPB") OrElse (Trim(CStr(tableElements.Rows(elemIndex)("TYPE"))) = "SUPE") OrElse (elemIndex > bendNr AndAlso ((Trim(CStr(tableElements.Rows(elemIndex - 1)("TYPE"))) = "BEND") OrElse (Trim(CStr(tableElements.Rows(elemIndex - 1)("TYPE"))) = "ELAS") OrElse (Trim(CStr(tableElements.Rows(elemIndex - 1)("TYPE"))) = "SUPB") OrElse (Trim(CStr(tableElements.Rows(elemIndex - 1)("TYPE"))) = "SUPE"))) Then
                    justAfterBendElem = True
                Else
                    justAfterBendElem = False
                End If
            End If

            ' Check if there is a pipeline at this location.
            If tableGroundElevationLines.Rows.Count > 0 Then
                ' A SIS boundary is where exactly one of the previous and current elements has
                ' a NAME1 starting with "PipeIn". Each boundary toggles inSIS. Elements inside
                ' are skipped, so the inner pipe becomes InnerSIS sections that are never
                ' split by level or diameter changes.
                If (elemIndex > bendNr AndAlso Trim(tableGroundElevationLines.Rows(elemIndex - 1)("NAME1").ToString()).StartsWith("PipeIn")) Xor (elemIndex < tableNodes.Rows.Count - 1 AndAlso Trim(tableGroundElevationLines.Rows(elemIndex)("NAME1").ToString()).StartsWith("PipeIn")) Then
                    If inSIS = True Then
                        ' End of the pipe in SIS
                        element = tableElements.Rows(elemIndex)
                        firstElemPropRow = tablePipeDim.Rows(elemIndex)
                        secondElemPropRow = tableProfile.Rows(elemIndex)
                        node1 = tableNodes.Rows(elemIndex)
                        node2 = tableNodes.Rows(elemIndex + 1)
                        secondNode = New NodeInfo(element, firstElemPropRow, secondElemPropRow, node1, node2, False)
                        soilSections.Add(New SoilSection(firstNode, secondNode))
                        soilSections(soilSections.Count - 1).AddSoilConfiguration(SoilSection.SoilConfiguration.InnerSIS)
                        If justAfterWeakElem = True Then
                            soilSections(soilSections.Count - 1).AddSoilConfiguration(SoilSection.SoilConfiguration.WeakElement)
                        End If
                        firstNode = secondNode
                    Else
                        ' Start of the pipe in SIS

                        ' If firstNode is last node in the SoilSection, no SoilSection needs to be added, otherwise add a SoilSection.
                        If firstNode.NodeNumber - 1 < elemIndex Then
                            ' The starting node is the current (first) nodeInfo.
                            element = tableElements.Rows(elemIndex)
                            firstElemPropRow = tablePipeDim.Rows(elemIndex)
                            secondElemPropRow = tableProfile.Rows(elemIndex)
                            node1 = tableNodes.Rows(elemIndex)
                            node2 = tableNodes.Rows(elemIndex + 1)
                            secondNode = New NodeInfo(element, firstElemPropRow, secondElemPropRow, node1, node2, False)
                            soilSections.Add(New SoilSection(firstNode, secondNode))
                            soilSections(soilSections.Count - 1).AddSoilConfiguration(SoilSection.SoilConfiguration.InnerSIS)
                            firstNode = secondNode
                        End If
                    End If
                    inSIS = Not inSIS
                End If
                If inSIS = True Then
                    Continue For
                End If
            End If

            ' Fill in new info in the structures node1 and node2.
            ' Use this info to calculate the length/height of this element.
            node1 = tableNodes.Rows(elemIndex)
            node2 = tableNodes.Rows(elemIndex + 1)
            element = tableElements.Rows(elemIndex)
            elemLength = GetDistanceBetweenNodes(node1, node2, element, False)

            For Each currentConfig As SoilConfiguration In soilConfigurations
                Select Case currentConfig
                    Case SoilConfiguration.Zaxis
                        value1 = tableNodes.Rows(elemIndex)("Z")
                        value2 = tableNodes.Rows(elemIndex + 1)("Z")
                        previousValue = zAxisVal1
                        configLength = elemLength
                    Case SoilConfiguration.Glevel
                        value1 = tableProfile.Rows(elemIndex)("Z-GROUND")
                        value2 = tableProfile.Rows(elemIndex + 1)("Z-GROUND")
                        previousValue = glevelVal1
                        configLength = elemLength
                    Case SoilConfiguration.Wlevel
                        value1 = tableProfile.Rows(elemIndex)("Z-WATER")
                        value2 = tableProfile.Rows(elemIndex + 1)("Z-WATER")
                        previousValue = wlevelVal1
                        configLength = elemLength
                    Case SoilConfiguration.Diameter
                        ' While justAfterWeakElem is set, this case assigns nothing, so
                        ' value1, value2 and previousValue still hold what the Zaxis case set
                        ' in this pass when NewValueOnLinearLine is called. The order of
                        ' soilConfigurations therefore matters.
                        If Not justAfterWeakElem Then
                            If elemIndex = bendNr Then
                                ' First element of the pipeline that is not a weak or joint element.
                                value1 = tablePipeDim.Rows(bendNr)("DOUT")
                                firstSectionValue = True
                            Else
                                If justAfterUBend Then
                                    value1 = tablePipeDim.Rows(firstWeakElementIndex)("DOUT")
                                Else
                                    value1 = tablePipeDim.Rows(elemIndex - 1)("DOUT")
                                End If
                            End If
                            previousValue = dOutVal1
                            configLength = elemLength
                            value2 = tablePipeDim.Rows(elemIndex)("DOUT")
                            ' If the diameter differs across a weak run, the section that ends
                            ' before the run is marked Diameter. This needs at least one
                            ' section to exist already.
                            If justAfterUBend Then
                                If firstSectionValue Then
                                    If value1 <> value2 Then
                                        soilSections(soilSections.Count - 1).AddSoilConfiguration(SoilSection.SoilConfiguration.Diameter)
                                    End If
                                End If
                            End If
                        End If
                End Select

                If NewValueOnLinearLine(value1, value2, configLength, previousValue, elemIndex, firstSectionValue) = False Then
                    ' For Zaxis right after a bend-like element, no split is made unless
                    ' elemIndex is in bendNodeList. The empty ElseIf also suppresses a
                    ' Diameter split when previousValue is near 0, which is the reset value
                    ' set below after a weak run. In that test AndAlso binds tighter than
                    ' OrElse, so justAfterUBend alone is enough to suppress it.
                    If justAfterBendElem = True AndAlso bendNodeList.Contains(elemIndex) = False AndAlso currentConfig = SoilConfiguration.Zaxis Then
                        justAfterBendElem = True
                    ElseIf currentConfig = SoilConfiguration.Diameter AndAlso Math.Abs(previousValue) < 0.00001 AndAlso soilSections.Count > 0 AndAlso (soilSections(soilSections.Count - 1).EndElementNr = elemIndex - 1 AndAlso soilSections(soilSections.Count - 1).SoilConfigurations.Contains(SoilSection.SoilConfiguration.Diameter) OrElse justAfterUBend) Then

                    Else
                        If inSIS = False Then
                            ' Add a new soil section, this soil section end here.
                            If firstNode.NodeNumber - 1 < elemIndex Then
                                element = tableElements.Rows(elemIndex)
                                firstElemPropRow = tablePipeDim.Rows(elemIndex)
                                secondElemPropRow = tableProfile.Rows(elemIndex)
                                node1 = tableNodes.Rows(elemIndex)
                                node2 = tableNodes.Rows(elemIndex + 1)
                                secondNode = New NodeInfo(element, firstElemPropRow, secondElemPropRow, node1, node2, False)
                                soilSections.Add(New SoilSection(firstNode, secondNode))
                                firstNode = secondNode

                                ' When a split is caused by Zaxis right after a bend, the new
                                ' section is marked Bend. Otherwise, if it follows a weak run,
                                ' it is marked WeakElement.
                                If justAfterBendElem = True AndAlso currentConfig = SoilConfiguration.Zaxis Then
                                    soilSections(soilSections.Count - 1).AddSoilConfiguration(SoilSection.SoilConfiguration.Bend)
                                ElseIf justAfterWeakElem Then
                                    soilSections(soilSections.Count - 1).AddSoilConfiguration(SoilSection.SoilConfiguration.WeakElement)
                                End If
                            End If
                            If soilSections.Count > 0 Then
                                ' The triggering configuration is recorded only on sections
                                ' that are not InnerSIS.
                                If soilSections(soilSections.Count - 1)(SoilSection.SoilConfiguration.InnerSIS) = False Then
                                    soilSections(soilSections.Count - 1).AddSoilConfiguration(CType(currentConfig, SoilSection.SoilConfiguration))
                                End If
                            End If
                        End If
                    End If
                End If

                Select Case currentConfig
                    Case SoilConfiguration.Zaxis
                        zAxisVal1 = previousValue
                    Case SoilConfiguration.Glevel
                        glevelVal1 = previousValue
                    Case SoilConfiguration.Wlevel
                        wlevelVal1 = previousValue
                    Case SoilConfiguration.Diameter
                        If Not justAfterWeakElem Then
                            dOutVal1 = previousValue
                            If firstSectionValue Then
                                If justAfterUBend Then
                                    ' Resetting to 0 marks "first diameter after a weak run".
                                    ' The near-zero test in the split check relies on this
                                    ' value.
                                    dOutVal1 = 0
                                End If
                            End If
                            If elemIndex > bendNr Then
                                If justAfterUBend = False Then
                                    firstSectionValue = False
                                End If
                            End If
                        End If
                        ' justAfterUBend is only cleared here, so it stays set until an
                        ' element is processed with Diameter in soilConfigurations.
                        justAfterUBend = False
                End Select
            Next currentConfig

            ' firstSectionValue only holds for the element on which a section restarts.
            firstSectionValue = False
        Next elemIndex

        ' The last section always ends on the final element. It is flagged EndOfPipeline,
        ' which the ground level justification relies on to avoid reading past the list.
        element = tableElements.Rows(tableElements.Rows.Count - 1)
        firstElemPropRow = tablePipeDim.Rows(tablePipeDim.Rows.Count - 1)
        secondElemPropRow = tableProfile.Rows(tableProfile.Rows.Count - 1)
        node1 = tableNodes.Rows(tableNodes.Rows.Count - 2)
        node2 = tableNodes.Rows(tableNodes.Rows.Count - 1)
        secondNode = New NodeInfo(element, firstElemPropRow, secondElemPropRow, node1, node2, True)
        soilSections.Add(New SoilSection(firstNode, secondNode))
        soilSections(soilSections.Count - 1).AddSoilConfiguration(SoilSection.SoilConfiguration.EndOfPipeline)

        ' Calculate the total number of elements. Each weak/joint element counts as 0 as it cannot be changed.
        _totalNumberOfElements = tableElements.Rows.Count
        For Each row As DataRow In tableElements.Select("TYPE='WEAK' OR TYPE='JOINT'")
            _totalNumberOfElements -= 1
        Next row

        Return soilSections
    End Function

    Private Function GetSoilSectionByElementNr(elementnr As Integer) As SoilSection
        ' Negative element numbers have no section. Otherwise the first section whose range
        ' contains the number is returned.
        If elementnr < 0 Then
            Return Nothing
        End If

        For Each soilSection As SoilSection In _soilSections
            If elementnr >= soilSection.BeginElementNr AndAlso elementnr <= soilSection.EndElementNr Then
                Return soilSection
            End If
        Next

        Return Nothing
    End Function

    Private Sub UpdateDefinedSections(ByRef identName As String, hasProfile As Boolean, hasProfileAfter As Boolean)
        Dim pipeInfo As IdentInfo
        Dim identNodeNumber As Integer
        Dim sectionWasDefined As Boolean

        If IsNothing(_soilSections) Then
            Return
        End If

        pipeInfo = _pipeline.GetIdentInfo(identName)

        If IsNothing(pipeInfo) Then
            Return
        End If
        identNodeNumber = pipeInfo.NodeNumber

        For Each section As SoilSection In _soilSections
            sectionWasDefined = section.IsDefined

            ' Except for the first and last node of a soil section, having no profile makes any node undefined.
            ' An undefined node may be the first node of the next soil section though.
            If identNodeNumber = section.EndNodeInfo.NodeNumber Then
                section.ModifyEnd(hasProfile)
            End If
            If identNodeNumber = section.BeginNodeInfo.NodeNumber Then
                section.ModifyBegin(hasProfileAfter)
            End If

            ' If the defined state has changed, update the _definedNumberOfElements.
            If (sectionWasDefined Xor section.IsDefined) = True Then
                ' Example: a section over elements 5..9 with one weak element adds or removes
                ' 5 - 1 = 4 elements.
                Dim weakElementCounter = _inputTables("do_ELEMNTS").Select("ELEM>=" & section.BeginElementNr & " AND ELEM<=" & section.EndElementNr & " AND (TYPE='WEAK' OR TYPE='JOINT')").Length

                If section.IsDefined Then
                    _definedNumberOfElements += ((section.EndElementNr - section.BeginElementNr) + 1)
                    _definedNumberOfElements -= weakElementCounter
                Else
                    _definedNumberOfElements -= (((section.EndElementNr - section.BeginElementNr) + 1))
                    _definedNumberOfElements += weakElementCounter
                End If

                ' When the value changes, update the section paint color
                ColorSection(section)
            End If

            ' Sections are ordered along the pipeline, so later sections cannot contain this
            ' node. A node on a boundary is both the end of one section and the begin of the
            ' next, and both are handled before the loop stops.
            If identNodeNumber < section.EndNodeInfo.NodeNumber Then
                Exit For
            End If
        Next section
    End Sub

    ' This function does the GroundWaterInfluence justification. This means that it will cut off the element that most closely resembles the groundwater level and the element after it.
    ' This justification is needed as wlevels (GroundWaterInfluence) should not end in the middle of an element. FormPleSoilModel will give an error on these situations and will not generate a soilmodel.
    Private Sub ApplyGroundWaterLevelJustification(ByRef soilSections As List(Of SoilSection))
        If IsNothing(_inputTables) Then
            Return
        End If

        Dim tableNodes As DataTable = _inputTables("do_NODES")
        Dim tablePipeDim As DataTable = _inputTables("do_PIPEDIM")
        Dim tableElements As DataTable = _inputTables("do_ELEMNTS")
        Dim tableProfile As DataTable = _inputTables("do_PROFILE")

        If IsNothing(tableElements) Then
            Messages.BugMsg("Table Elements could not be found in the Ple input.", "tableElements is Nothing in FormLocationsEditor.ApplyGroundWaterLevelJustification()", True)
            Return
        End If
        If IsNothing(tableProfile) OrElse tableProfile.Rows.Count = 0 OrElse IsDBNull(tableProfile.Rows(0)("Z-WATER")) Then
            Return
        End If

        Dim sectionsToInsert As New Dictionary(Of Integer, NodeInfo)
        Dim sectionsToRemove As New Dictionary(Of Integer, NodeInfo)
        Dim firstNode As NodeInfo
        Dim secondNode As NodeInfo
        Dim currentElement As Integer
        Dim elementIncrement As Integer
        Dim beginElement As Integer
        Dim endElement As Integer
        Dim firstNodeIsGronwater As Boolean
        Dim secondNodeIsGronwater As Boolean

        ' Find the right node where the groundwater level justification has to be applied, and update the node info in the list.
        For i As Integer = 0 To soilSections.Count - 1
            firstNode = soilSections(i).BeginNodeInfo
            secondNode = soilSections(i).EndNodeInfo
            firstNodeIsGronwater = firstNode.WaterLevel <= firstNode.Point.Z
            secondNodeIsGronwater = secondNode.WaterLevel <= secondNode.Point.Z

            ' Node is above the groundlevel. Both section nodes are above the groundlevel and therefore no justification is needed.
            If firstNode.GroundLevel <= firstNode.Point.Z And secondNode.GroundLevel <= secondNode.Point.Z Then
                firstNodeIsGronwater = True
                secondNodeIsGronwater = True
            End If

            If firstNodeIsGronwater Xor secondNodeIsGronwater Then
                ' One node is above the water level. We found the right node where to apply the water level justification.
                If secondNodeIsGronwater Then
                    ' The search runs from the node next to the lower node towards the higher
                    ' one. It stops at the first node at or above the level. NodeNumber is one
                    ' more than the row index, which is why rows are read at currentElement -
                    ' 1.
                    beginElement = firstNode.NodeNumber + 1
                    endElement = secondNode.NodeNumber
                    elementIncrement = 1
                Else
                    beginElement = secondNode.NodeNumber - 1
                    endElement = firstNode.NodeNumber
                    elementIncrement = -1
                End If

                For currentElement = beginElement To endElement Step elementIncrement
                    ' Rows without DOUT are passed over, and an index equal to the row count
                    ' is never read.
                    If tablePipeDim.Rows.Count <> currentElement - 1 AndAlso Not IsDBNull(tablePipeDim.Rows(currentElement - 1)("DOUT")) Then
                        ' This node is above the waterlevel. Insert a new section node here.
                        If CDbl(tableProfile.Rows(currentElement - 1)("Z-WATER")) <= CDbl(tableNodes.Rows(currentElement - 1)("Z")) Then
                            ' The Add cannot hit a duplicate key, because each i adds at most
                            ' once before Exit For.
                            sectionsToInsert.Add(i + 1, New NodeInfo(tableElements.Rows(currentElement - 1), tablePipeDim.Rows(currentElement - 1), tableProfile.Rows(currentElement - 1), tableNodes.Rows(currentElement - 1), tableNodes.Rows(currentElement), False))
                            Exit For
                        End If
                    End If
                Next
            End If

            ' At each last node of a SIS filled with Wlevels, insert a GroundWaterInfluence sections. The node where it is iterated is where the actual justification is placed, applying for the next SIS section and so on,
            ' until a node that is not filled with Wlevels is found.
            If secondNodeIsGronwater AndAlso soilSections(i)(SoilSection.SoilConfiguration.Wlevel) AndAlso soilSections(i).SoilConfigurations.Count = 1 Then
                ' The key is shifted by the number of insertions counted so far, so the index
                ' matches the list after InsertSoilSections. Insert must therefore run before
                ' Remove.
                sectionsToRemove.Add(i + sectionsToInsert.Count, secondNode)
            End If
        Next

        ' Add all new sections.
        InsertSoilSections(soilSections, sectionsToInsert, SoilSection.SoilConfiguration.GroundWaterInfluence)

        ' Remove all unwanted sections.
        RemoveSoilSections(soilSections, sectionsToRemove)
    End Sub

    ' This function does the GroundInfluence justification. This means that it will cut off the element that most closely resembles the ground level and the element after it.
    Private Sub ApplyGroundLevelJustification(ByRef soilSections As List(Of SoilSection))
        If IsNothing(_inputTables) Then
            Return
        End If

        Dim tableNodes As DataTable = _inputTables("do_NODES")
        Dim tablePipeDim As DataTable = _inputTables("do_PIPEDIM")
        Dim tableElements As DataTable = _inputTables("do_ELEMNTS")
        Dim tableProfile As DataTable = _inputTables("do_PROFILE")

        If IsNothing(tableElements) Then
            Messages.BugMsg("Table Elements could not be found in the Ple input.", "tableElements is Nothing in FormLocationsEditor.ApplyGroundLevelJustification()", True)
            Return
        End If

        Dim sectionsToInsert As New Dictionary(Of Integer, NodeInfo)
        Dim sectionsToRemove As New Dictionary(Of Integer, NodeInfo)
        Dim firstNode As NodeInfo
        Dim secondNode As NodeInfo
        Dim currentElement As Integer
        Dim elementIncrement As Integer
        Dim beginElement As Integer
        Dim endElement As Integer
        Dim firstNodeIsGronLevel As Boolean
        Dim secondNodeIsGronLevel As Boolean

        ' Find the right node where the groundlevel justification has to be applied, and update the node info in the list.
        For i As Integer = 0 To soilSections.Count - 1
            firstNode = soilSections(i).BeginNodeInfo
            secondNode = soilSections(i).EndNodeInfo
            firstNodeIsGronLevel = firstNode.GroundLevel <= firstNode.Point.Z
            secondNodeIsGronLevel = secondNode.GroundLevel <= secondNode.Point.Z

            If firstNodeIsGronLevel Xor secondNodeIsGronLevel Then
                ' One node is above the groundlevel. We found the right node where to apply the groundlevel justification.

                If secondNodeIsGronLevel Then
                    beginElement = firstNode.NodeNumber + 1
                    endElement = secondNode.NodeNumber
                    elementIncrement = 1
                Else
                    beginElement = secondNode.NodeNumber - 1
                    endElement = firstNode.NodeNumber
                    elementIncrement = -1
                End If

                For currentElement = beginElement To endElement Step elementIncrement
                    If tablePipeDim.Rows.Count <> currentElement - 1 AndAlso Not IsDBNull(tablePipeDim.Rows(currentElement - 1)("DOUT")) Then
                        ' This node is above the groundlevel. Insert a new section node here.
                        If CDbl(tableProfile.Rows(currentElement - 1)("Z-GROUND")) <= CDbl(tableNodes.Rows(currentElement - 1)("Z")) Then
                            sectionsToInsert.Add(i + 1, New NodeInfo(tableElements.Rows(currentElement - 1), tablePipeDim.Rows(currentElement - 1), tableProfile.Rows(currentElement - 1), tableNodes.Rows(currentElement - 1), tableNodes.Rows(currentElement), False))
                            Exit For
                        End If
                    End If
                Next currentElement
            End If

            ' At each last node of a SIS (above ground level), insert a GroundInfluence section. The node where it is iterated is where the actual justification is placed, applying for the next SIS section and so on,
            ' until a node that is not filled with Wlevels is found (last node of the total soilSection list).
            If secondNodeIsGronLevel AndAlso Not soilSections(i).SoilConfigurations.Contains(SoilSection.SoilConfiguration.EndOfPipeline) Then
                ' soilSections(i + 1) exists as long as only the last section carries
                ' EndOfPipeline. A section is dropped only when the next one also begins at or
                ' above ground level.
                If soilSections(i + 1).BeginNodeInfo.GroundLevel <= soilSections(i + 1).BeginNodeInfo.Point.Z Then
                    sectionsToRemove.Add(i + sectionsToInsert.Count, secondNode)
                End If
            End If
        Next

        ' Add all new sections.
        InsertSoilSections(soilSections, sectionsToInsert, SoilSection.SoilConfiguration.GroundInfluence)

        ' Remove all unwanted sections.
        RemoveSoilSections(soilSections, sectionsToRemove)
    End Sub
End Class
