' Keeps a list of soil sections along a pipeline in step with node edits, and shows those sections
' in the pipe configuration view. InitializeDefinedSections checks, for each identifier, whether
' it has a begin profile and an end profile, then colors the sections that are still undefined.
' InsertSoilSections and RemoveSoilSections split and merge entries of the shared list in place,
' passing end nodes and configuration lists between neighbours. The combo boxes and their step
' buttons choose the current section or identifier. The selection and status setters write element
' states to the pipeline model and invalidate the view.
Imports IxviLin.Common.UI
Imports IxviLin.Common.Utils
Imports IxviLin.Wizards.SoilModel.Eyeshot

Partial Friend Class FormLocationsEditor
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region '"Variables"

    Private Sub InitializeDefinedSections(ByRef soilSections As List(Of SoilSection),
                                          ByRef profileCollection As Collection)
        If IsNothing(_inputTables) Then Exit Sub
        Const PROFILE_ID As String = "Profile_id"
        Const IDENT As String = "IDENT"
        Dim hasBeginProfile As Boolean
        Dim hasEndProfile As Boolean
        Dim sData As DataTable = _inputTables("do_IDENTS")
        ' Only identifiers that are also keys in profileCollection are passed on, and the
        ' identifier is trimmed for both the lookup and the update.
        For Each identRow As DataRow In sData.Rows
            If profileCollection.Contains(Trim(identRow.Item(IDENT).ToString)) Then
                Dim profileRowList As List(Of DataRow)
                profileRowList = profileCollection.Item(Trim(identRow.Item(IDENT).ToString))
                ' A Profile_id of -1 marks a missing profile, and the first row stands for the
                ' begin profile.
                If Not IsNothing(profileRowList) AndAlso profileRowList.Count > 0 AndAlso profileRowList(0)(PROFILE_ID).ToString <> CInt(-1).ToString Then
                    hasBeginProfile = True
                Else
                    hasBeginProfile = False
                End If
                ' The second row stands for the end profile. With exactly one row, the end counts
                ' as having a profile whatever that row's id is, so one row with id -1 gives begin
                ' False and end True.
                If Not IsNothing(profileRowList) AndAlso profileRowList.Count > 1 AndAlso profileRowList(1)(PROFILE_ID).ToString <> CInt(-1).ToString Then
                    hasEndProfile = True
                ElseIf Not IsNothing(profileRowList) AndAlso profileRowList.Count = 1 Then
                    hasEndProfile = True
                Else
                    hasEndProfile = False
                End If
                UpdateDefinedSections(Trim(CType(identRow.Item(IDENT), String)), hasBeginProfile, hasEndProfile)
            End If
        Next

        ' Only undefined sections are recolored here, and Regen then rebuilds the viewport
        ' entities.
        For Each section As SoilSection In soilSections
            If Not section.IsDefined Then ColorSection(section)
        Next
        ctr_PipeConfig.Entities.Regen()
    End Sub

    ''' <summary>
    ''' Keys are one-based section positions. For key 2 with sections [A, B, C], B is cut at the
    ''' added node and a new section from that node to B's old end is inserted at index 2, giving
    ''' [A, B, new, C]. The new part inherits B's configurations, and B keeps only the passed
    ''' configuration.
    ''' </summary>
    Private Sub InsertSoilSections(ByRef soilSections As List(Of SoilSection),
                                   ByRef addedNodesDictionary As Dictionary(Of Integer, NodeInfo),
                                   ByRef configuration As SoilSection.SoilConfiguration)
        'This works when the user adds only one node in the upstream direction of gas flow!
        Dim keys As New List(Of Integer)
        Dim newSection As SoilSection
        Dim currentSection As SoilSection
        Dim addedNode As NodeInfo
        Dim nodeNumber As Integer

        ' Walking the keys backwards means an insertion at a higher index does not shift the
        ' sections that lower keys still refer to, when the keys are ascending.
        keys.AddRange(addedNodesDictionary.Keys)
        'From last to first newly added link.
        For nodeIndex As Integer = keys.Count - 1 To 0 Step -1
            'Begin of iteration.
            nodeNumber = keys.Item(nodeIndex)
            addedNode = addedNodesDictionary.Item(nodeNumber)
            currentSection = soilSections.Item(nodeNumber - 1)
            newSection = New SoilSection(addedNode, currentSection.EndNodeInfo)
            'Copy configurations.
            newSection.SoilConfigurations.AddRange(currentSection.SoilConfigurations)
            currentSection.SoilConfigurations.Clear()
            currentSection.SoilConfigurations.Add(configuration)
            ' Setting EndNodeInfo also makes the section end one element before the added node, so
            ' the two halves meet without overlap.
            currentSection.EndNodeInfo = addedNode
            soilSections.Insert(nodeNumber, newSection)
        Next

    End Sub

    ''' <summary>
    ''' The section at each key index takes over the next section's end node and configuration list,
    ''' and then the next section is removed. The variable shift counts removals made so far,
    ''' because each removal moves later sections down one place. With keys 1 and 2 on [S0, S1, S2,
    ''' S3], S2 merges into S1, then key 2 maps to index 1 and S3 merges too, leaving [S0, S1]. A
    ''' key with no following section is skipped and does not raise shift.
    ''' </summary>
    Private Sub RemoveSoilSections(ByRef soilSections As List(Of SoilSection),
                                   ByRef removedNodesDictionary As Dictionary(Of Integer, NodeInfo))
        Dim shift As Integer = 0 'Because the removal can be many, one after the other.
        For Each pair As KeyValuePair(Of Integer, NodeInfo) In removedNodesDictionary
            If soilSections.Count - 1 >= pair.Key - shift + 1 Then
                'Copy connectivity from next section to end node info of current section.
                soilSections(pair.Key - shift).EndNodeInfo = soilSections(pair.Key - shift + 1).EndNodeInfo
                soilSections(pair.Key - shift).SoilConfigurations.Clear()
                'But, also copy configurations.
                soilSections(pair.Key - shift).SoilConfigurations.AddRange(soilSections(pair.Key - shift + 1).SoilConfigurations)
                soilSections.RemoveAt(pair.Key - shift + 1)
                shift += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' In XY mode the result is the planar distance between the nodes' X and Y values, with Z set
    ''' to 0, so (0,0) and (3,4) give 5. Otherwise the result is the element's Length, or 0 when
    ''' that is DBNull.
    ''' </summary>
    Private Function GetDistanceBetweenNodes(ByRef firstNode As DataRow, ByRef secondNode As DataRow, ByRef element As DataRow, Optional ByVal distanceBetweenXYOnly As Boolean = False) As Double
        If distanceBetweenXYOnly Then
            Return devDept.Geometry.Vector3D.Subtract(New devDept.Geometry.Point3D(CDbl(secondNode.Item("X")), CDbl(secondNode.Item("Y")), 0),
                                                      New devDept.Geometry.Point3D(CDbl(firstNode.Item("X")), CDbl(firstNode.Item("Y")), 0)).Length
        Else
            If Not IsDBNull(element.Item("Length")) Then
                Return CDbl(element.Item("Length"))
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' The slope is (newValue - oldValue) / distance as a Single, so going from 10 to 12 over 4
    ''' gives 0.5. With initialize set, the slope is only stored and True is returned. Otherwise the
    ''' result is True when the slope matches the previous slopeFactor within 0.00001, and
    ''' slopeFactor is overwritten either way.
    ''' </summary>
    Private Function NewValueOnLinearLine(ByVal oldValue As Double, ByVal newValue As Double,
                                          ByVal distance As Double, ByRef slopeFactor As Single,
                                          ByVal i As Integer,
                                          Optional ByVal initialize As Boolean = False) As Boolean
        Dim DeltaValue As Single
        Dim newInputValueOk As Boolean = True
        If distance <> 0 Then
            DeltaValue = CSng((newValue - oldValue) / distance)
        Else
            If Math.Abs(oldValue - newValue) < 0.00001 Then
                DeltaValue = slopeFactor
            Else
                DeltaValue = Single.PositiveInfinity
            End If
        End If

        If Not initialize Then
            ' Subtracting two infinite slopes gives NaN, which fails the tolerance test, so the
            ' explicit infinity check lets two infinite slopes count as matching.
            If Not Math.Abs(slopeFactor - DeltaValue) < 0.00001 AndAlso Not (Double.IsInfinity(slopeFactor) And Double.IsInfinity(DeltaValue)) Then
                newInputValueOk = False
                If i = -1 Then
                    Messages.BugMsg("Workaround for problem of comparing two singles with option Compile optimization...", "See FormLocationsEditor.NewValueOnLinearLine()", True)
                End If
            End If
            slopeFactor = DeltaValue
            Return newInputValueOk
        Else 'Initialize
            slopeFactor = DeltaValue
            Return newInputValueOk
        End If
    End Function

    ''' <summary>
    ''' Item i maps to _soilSections(i - 1), so item 0 is not a section and choosing it leaves
    ''' nothing selected. Button1 is disabled on the first section and Button2 on the last.
    ''' </summary>
    Private Sub UltraComboEditor1_ValueChanged(sender As Object, e As EventArgs) Handles UltraComboEditor1.ValueChanged
        SectionSelected(_currentSection) = False
        If UltraComboEditor1.SelectedIndex > 0 Then
            SectionSelected(_soilSections.Item(UltraComboEditor1.SelectedIndex - 1)) = True
            If UltraComboEditor1.SelectedIndex = 1 Then
                UltraButton1.Enabled = False
            Else
                UltraButton1.Enabled = True
            End If
            If UltraComboEditor1.SelectedIndex = _soilSections.Count Then
                UltraButton2.Enabled = False
            Else
                UltraButton2.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' _currentSection changes only when selecting, so a deselect keeps the old reference. Element
    ''' numbers are passed to the pipeline unchanged.
    ''' </summary>
    Private WriteOnly Property SectionSelected(ByVal section As SoilSection) As Boolean
        Set(value As Boolean)
            If value Then _currentSection = section

            If IsNothing(section) Then Exit Property
            For sectionNr As Integer = section.BeginElementNr To section.EndElementNr
                _pipeline.ElementSelected(sectionNr) = value
            Next
            ctr_PipeConfig.Invalidate()
        End Set
    End Property

    Private WriteOnly Property SectionStatus(ByVal section As SoilSection) As ElementState
        Set(value As ElementState)
            If IsNothing(section) Then Exit Property
            Dim layerChecked As Boolean
            Const LAYER3 As Integer = 4
            ' The layer flag comes from the toolbar state button keyed "Layer_" plus this
            ' constant.
            layerChecked = CType(tlb_PipeConfig.Tools("Layer_" & LAYER3), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
            For sectionNr As Integer = section.BeginElementNr To section.EndElementNr
                ' Unlike SectionSelected, element numbers here are made relative to the pipeline's
                ' first node, so with FirstNodeNr 100, element 100 becomes 1.
                _pipeline.ElementState(sectionNr - _pipeline.FirstNodeNr + 1, layerChecked) = value
            Next
            ctr_PipeConfig.Invalidate()
        End Set
    End Property

    Private Sub ColorSection(ByRef section As SoilSection)
        If IsNothing(section) Then Exit Sub
        If section.IsDefined Then
            SectionStatus(section) = ElementState.Defined
        Else
            SectionStatus(section) = ElementState.Undefined
        End If
    End Sub

    ''' <summary>
    ''' Steps back but never onto item 0, and the ValueChanged handler then moves the selection.
    ''' </summary>
    Private Sub UltraButton1_Click(sender As Object, e As EventArgs) Handles UltraButton1.Click
        If UltraComboEditor1.Items.Count > 1 Then
            If UltraComboEditor1.SelectedIndex > 1 Then
                UltraComboEditor1.SelectedIndex -= 1
            End If
        End If
    End Sub

    Private Sub UltraButton2_Click(sender As Object, e As EventArgs) Handles UltraButton2.Click
        If UltraComboEditor1.Items.Count > 1 Then
            If UltraComboEditor1.SelectedIndex < UltraComboEditor1.Items.Count - 1 Then
                UltraComboEditor1.SelectedIndex += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same stepping for the identifier combo, whose item 0 is also excluded.
    ''' </summary>
    Private Sub UltraButton3_Click(sender As Object, e As EventArgs) Handles UltraButton3.Click
        If cmb_IdentList.Items.Count > 1 Then
            If cmb_IdentList.SelectedIndex > 1 Then
                cmb_IdentList.SelectedIndex -= 1
            End If
        End If
    End Sub

    Private Sub UltraButton4_Click(sender As Object, e As EventArgs) Handles UltraButton4.Click
        If cmb_IdentList.Items.Count > 1 Then
            If cmb_IdentList.SelectedIndex < cmb_IdentList.Items.Count - 1 Then
                cmb_IdentList.SelectedIndex += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' The button states are updated even while loading. The driver's selection is cleared first,
    ''' so item 0 leaves nothing selected. For other items, the item's DataValue gives the
    ''' identifier, whose profile rows are stored before the detail view and page are shown.
    ''' </summary>
    Private Sub cmb_IdentList_ValueChanged(sender As Object, e As EventArgs) Handles cmb_IdentList.ValueChanged
        If cmb_IdentList.SelectedIndex = 1 Then
            UltraButton3.Enabled = False
        Else
            UltraButton3.Enabled = True
        End If
        If cmb_IdentList.SelectedIndex = cmb_IdentList.Items.Count - 1 Then
            UltraButton4.Enabled = False
        Else
            UltraButton4.Enabled = True
        End If
        If _isLoading Then Exit Sub
        _pipelineProfileDriver.SelectNone()
        If cmb_IdentList.SelectedIndex > 0 Then
            Dim ident As String = cmb_IdentList.SelectedItem.DataValue.ToString
            _currentProfileRows = GetProfileRowsFromIdent(ident)
            ShowDetailIdent(ident, False)
            _pipelineProfileDriver.SelectIdentPage(ident)
        End If
    End Sub

    Private Sub FormLocationsEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If IsNothing(_wizardForm) Then Exit Sub
        If _wizardForm.HelpFile = vbNullString Then
            e.Handled = False
            Exit Sub
        ElseIf (e.Control Or e.Alt) And e.KeyCode >= 32 Or e.KeyCode >= 112 And e.KeyCode <= 135 Then
            Select Case Settings.GetShortcutMeaning(_wizardForm.WizardCommunicator.KeyMappings, CType(e.KeyData, System.Windows.Forms.Shortcut))
                Case Settings.ShortcutMeaning.HelpItem,
                     Settings.ShortcutMeaning.HelpFind,
                     Settings.ShortcutMeaning.HelpToc
                    Dim path As String = My.Application.Info.DirectoryPath & "\" & _wizardForm.HelpFile
                    System.Windows.Forms.Help.ShowHelp(
                        Me,
                        path,
                        System.Windows.Forms.HelpNavigator.Topic,
                        "ProfileLocationEditor" & ".htm")
            End Select
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Each resize on the selected Profile tab refits the view, turns it by 2 about Z and divides
    ''' the zoom factor by 1.4, so 2.8 becomes 2.
    ''' </summary>
    Private Sub ctr_DetailView_SizeChanged(sender As Object, e As EventArgs) Handles ctr_DetailView.SizeChanged
        If _isLoading Then Exit Sub
        If tab_DetailViewStrip.Tabs("Profile").Enabled AndAlso
            tab_DetailViewStrip.Tabs("Profile").Selected Then
            With ctr_DetailView
                .ZoomFit()
                .RotateViewportAlongLocalAxis(devDept.Geometry.Vector3D.AxisZ, 2)
                .Camera.ZoomFactor /= 1.4
                .Invalidate()
            End With
        End If
    End Sub


    ''' <summary>
    ''' Opens the same topic as the help shortcuts.
    ''' </summary>
    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        If IsNothing(_wizardForm) Then Exit Sub
        If _wizardForm.HelpFile = vbNullString Then Exit Sub
        Dim path As String = My.Application.Info.DirectoryPath & "\" & _wizardForm.HelpFile
        System.Windows.Forms.Help.ShowHelp(
            Me,
            path,
            System.Windows.Forms.HelpNavigator.Topic,
            "ProfileLocationEditor" & ".htm")
    End Sub

    Private ReadOnly Property IsDoubleClick As Boolean
        Get
            Return ctr_DetailView.StopRotation
        End Get
    End Property

#Region "Nested type(s)"
    Private Enum ContextMenuSection
        EmptyIdent = 0
        IdentWithOneProfile = 1
        IdentWithTwoProfiles = 2
        CutCopyPaste = 3
        IdentProperties = 4
        MultipleIdents = 5
        SectionProperties = 6
    End Enum

#End Region '"Nested type(s)"
End Class
