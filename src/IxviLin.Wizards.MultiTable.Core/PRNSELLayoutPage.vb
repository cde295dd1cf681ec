' Shows the tables chosen for a definition as a flat tree and lets the user set their order and,
' in print mode, a new-page flag for each table. ActivatePage adapts captions and options to the
' wizard's mode, loads the shared tables and calls BuildListNewStyle, which creates one node per
' selected table and passes control to DoTreeSorting. Sorting, drag and drop and the up/down
' buttons all end in LayoutSequenceChanged. It writes each node's position back to table_order and
' enables the save button. Unless the _sortingTree flag is set, it also switches the option set to
' custom order. Rows are found by the pair of the definition row's first column and the node key,
' so lookups depend on node keys equal to table_name. All edits stay in the data tables until the
' save button passes them to the wizard form.
Option Explicit On

Imports IxviLin.Wizards.MultiTable.DataLayer
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Common.Core

Public Class PRNSELLayoutPage
    Inherits IxviLin.Wizards.Core.WizardPage

    ''' <summary>
    ''' Wizard-wide table of tables. BuildListNewStyle matches its ShortName column against each
    ''' selected row's table_name and uses LongName for the node caption.
    ''' </summary>
    Protected _tableOfTables As System.Data.DataTable
    ''' <summary>
    ''' Input Info table. Only its first row is read, and that row's Norm and Material columns steer
    ''' FunctionNext. It also supplies the project function list.
    ''' </summary>
    Protected _infoTable As System.Data.DataTable
    Protected _functionTable As System.Data.DataTable
    ''' <summary>
    ''' Current definition row from the wizard form. Column 0 is the definition id and serves as the
    ''' first key part for every row lookup. layout_sequence holds the order mode. ActivatePage and
    ''' UltraOptionSet1_ValueChanged check it for Nothing; most other members read it directly.
    ''' </summary>
    Protected _definitionRow As DataRow
    ''' <summary>
    ''' Selected-table rows taken from the data manager. Rows.Find is called with a two-value array,
    ''' so the table's primary key is (definition id, table name) in that order.
    ''' </summary>
    Protected _selectedTables As System.Data.DataTable
    Protected _listOfFunctions As List(Of Integer)
    ''' <summary>
    ''' Nodes in their current sort order. DoTreeSorting sorts or rebuilds this list and then moves
    ''' the tree nodes to match it.
    ''' </summary>
    Protected _tableNodes As List(Of Infragistics.Win.UltraWinTree.UltraTreeNode)
    ''' <summary>
    ''' Point of the last mouse press on a node, or Point.Empty when the press missed every node.
    ''' MouseMove starts a drag only while this is set.
    ''' </summary>
    Protected _lastMouseDownPoint As System.Drawing.Point
    ''' <summary>
    ''' True only while DoTreeSorting calls LayoutSequenceChanged. An automatic sort then rewrites
    ''' table_order without switching the option set to custom order.
    ''' </summary>
    Private _sortingTree As Boolean

    ''' <summary>
    ''' Draw filter for the drop line. It supplies the drop target node and the above/below position
    ''' that DragDrop reads, and raises Invalidate so the tree repaints.
    ''' </summary>
    Protected WithEvents _dropTreeFilter As DropTreeFilter = New DropTreeFilter()

    ''' <summary>
    ''' Runs when the page is shown. It stores the wizard form and data manager, adapts labels and
    ''' options to the mode, loads the shared tables, restores the order option from the definition
    ''' and builds the tree. Import mode returns right after storing the two references.
    ''' </summary>
    Protected Overrides Sub ActivatePage(ByRef wizardForm As WizardForm, ByRef dataManager As IxviLin.Wizards.DataLayer.DataLayer)
        ' Do Page Creation stuff 
        _wizardForm = wizardForm
        _dataManager = dataManager

        Select Case DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode
            Case PRNSELMode.Print
                UltraGroupBox1.Text = "Selected tables in print order"
            Case PRNSELMode.Export
                UltraGroupBox1.Text = "Selected tables in export order"
                UltraCheckEditor1.Visible = False
                UltraExpandableGroupBox1.Visible = False
                Me.HelpTopic = "Multiple_Tables_Export"
            Case PRNSELMode.Generate
                UltraGroupBox1.Text = "Selected tables in generate order"
                UltraCheckEditor1.Visible = False
                UltraExpandableGroupBox1.Visible = False
                ' The option set is trimmed only while it still has three items, so showing the
                ' page again does not remove a second entry. After the trim, Generate has index 0
                ' for the automatic order and index 1 for custom order.
                If UltraOptionSet1.Items.Count = 3 Then
                    UltraOptionSet1.Items.RemoveAt(1)
                    UltraOptionSet1.Items.Item(0).DisplayText = "Design Function"
                End If
                Me.HelpTopic = "Multiple_Tables_Generate"
            Case PRNSELMode.Import
                Exit Sub
        End Select
        ' A second pass sets the help text for the page; Import never gets here.
        Select Case DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode
            Case PRNSELMode.Print, PRNSELMode.Export
                Me.PageInformation = "Set the table order by moving tables up/down using either the up and down buttons or by using drag and drop." & ControlChars.CrLf &
                    "Tables can be specified here to start on a new page."
            Case PRNSELMode.Generate
                Me.PageInformation = "Set the table order by moving tables up/down using either the up and down buttons or by using drag and drop." & ControlChars.CrLf &
                    "Each table results in a separate sheet in the Excel file."
        End Select

        _tableOfTables = DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).TableOfTables
        _infoTable = DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).Tables(PRNSELWizard.TableCategories.InputTables)("Info")
        _functionTable = DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).Tables(PRNSELWizard.TableCategories.InputTables)("Functions")
        ' The function codes found for the project are handed to every TableNode created below.
        _listOfFunctions = IxviLinFunctions.GetListOfProjectFunctions(_infoTable)
        _selectedTables = _dataManager.GetMeData("t0_SelectedTables")
        ' Without the selected-tables table nothing can be built, so the page stops after the
        ' message and leaves the tree as it was.
        If IsNothing(_selectedTables) Then
            MsgBox("Error: Could not find SelectedTables table")
            Return
        End If

        _definitionRow = DirectCast(_wizardForm, PRNSELWizardForm).CurrentDefinition


        ModAppearance.SetGuiParametersForControls(Me.Controls, Nothing)

        'others
        UltraPictureBox1.Image = My.Resources.Input_Table_Green32
        UltraPictureBox1.Enabled = False
        UltraPictureBox2.Image = My.Resources.Stripes2
        UltraPictureBox6.Image = My.Resources.Result_Max_Min32
        UltraPictureBox6.Enabled = False
        UltraPictureBox7.Image = My.Resources.Stripes2
        UltraPictureBox4.Image = My.Resources.Page_New32

        ' Definition data
        If Not IsNothing(_definitionRow) Then
            ' CheckedIndex is restored between BeginUpdate and EndUpdate.
            ' UltraOptionSet1_ValueChanged therefore sees IsUpdating and neither writes back nor
            ' re-sorts.
            With UltraOptionSet1
                .BeginUpdate()
                ' Generate has no option for stored value 1, so values above 0 shift down by one.
                ' layout_sequence 2 selects index 1, 1 selects index 0, and 0 stays 0. This is the
                ' inverse of the mapping in UltraOptionSet1_ValueChanged.
                If DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Generate Then
                    If _definitionRow("layout_sequence") > 0 Then
                        .CheckedIndex = CInt(_definitionRow("layout_sequence") - 1)
                    Else
                        .CheckedIndex = CInt(_definitionRow("layout_sequence"))
                    End If
                Else
                    .CheckedIndex = CInt(_definitionRow("layout_sequence"))
                End If
                .EndUpdate()
            End With

        End If

        If Not IsNothing(_definitionRow) Then
            ' The save button starts enabled only when an earlier visit left pending changes,
            ' either in the selected-table rows or in the definition row.
            If Not IsNothing(_selectedTables.GetChanges) OrElse _definitionRow.RowState <> DataRowState.Unchanged Then
                btnSaveDefinition.Enabled = True
            Else
                btnSaveDefinition.Enabled = False
            End If
        Else
            btnSaveDefinition.Enabled = False
        End If


        PageMode = WizardPageMode.ShowNonItem

        ' Read TableNodes
        BuildListNewStyle()

        ' Attaching the filter lets it draw the drop line during a drag. Resetting the press point
        ' means an earlier press cannot start a drag.
        trList.DrawFilter = _dropTreeFilter
        _lastMouseDownPoint = Point.Empty

        ' Shows the first node, which is also the one BuildListNewStyle selected.
        If trList.Nodes.Count > 0 Then
            trList.Nodes.Item(0).BringIntoView()
        End If
    End Sub

    ''' <summary>
    ''' Unlocks the controls in UltraGroupBox3 only in the two item modes and locks them in every
    ''' other mode. It always returns True.
    ''' </summary>
    Protected Overrides Function DoActionsForPage(ByVal pageMode As WizardPageMode) As Boolean
        Select Case pageMode
            Case WizardPageMode.EditItem, WizardPageMode.ShowEditableItem
                DisableFields(False)
            Case Else
                DisableFields(True)
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Applies one enabled state to every direct child of UltraGroupBox3. Controls nested deeper
    ''' inside those children are not visited.
    ''' </summary>
    Protected Overridable Sub DisableFields(ByVal boolLocked As Boolean)
        For Each ctl As Control In UltraGroupBox3.Controls
            ctl.Enabled = Not boolLocked
        Next
    End Sub


    ''' <summary>
    ''' Rebuilds the tree from the selected-table rows unless onlyUpdate is True, in which case only
    ''' the style settings below are reapplied. A selected row whose table_name has no ShortName
    ''' match gets no node. When no definition row exists, the tree is left empty and _tableNodes is
    ''' not created.
    ''' </summary>
    Protected Sub BuildListNewStyle(Optional ByVal onlyUpdate As Boolean = False)
        Dim tableNode As TableNode
        Dim selectedRows() As DataRow
        Dim shortName As Boolean


        With trList
            .BeginUpdate()
            If Not onlyUpdate Then
                .Nodes.Clear()

                If Not IsNothing(_definitionRow) Then
                    _tableNodes = New List(Of Infragistics.Win.UltraWinTree.UltraTreeNode)
                    shortName = DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).ShowShortNames

                    For Each selectedRow As DataRow In _selectedTables.Select
                        ' If several rows share a short name, only the first match is used.
                        selectedRows = _tableOfTables.Select("ShortName ='" & selectedRow.Item("table_name") & "'")
                        ' GetUpperBound(0) is -1 for an empty result, so this checks for at least
                        ' one match.
                        If selectedRows.GetUpperBound(0) >= 0 Then
                            If shortName Then
                                tableNode = New TableNode(selectedRows(0), _listOfFunctions, CStr(selectedRows(0).Item("ShortName")) & " - " & _
                                                           CStr(selectedRows(0).Item("LongName")))
                            Else
                                tableNode = New TableNode(selectedRows(0), _listOfFunctions, selectedRows(0).Item("LongName"))
                            End If

                            tableNode.SetTypeOfTableImage()
                            _tableNodes.Add(tableNode)
                            .Nodes.Add(tableNode)
                            ' Outside Generate mode, row_selection 0 to 3 adds a blank, min, max
                            ' or max-min image. Any other value adds no image.
                            If DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode <> PRNSELMode.Generate Then
                                Select Case selectedRow.Item("row_selection")
                                    Case 0
                                        tableNode.LeftImages.Add(My.Resources.Blank)
                                    Case 1
                                        tableNode.LeftImages.Add(My.Resources.Result_Min)
                                    Case 2
                                        tableNode.LeftImages.Add(My.Resources.Result_Max)
                                    Case 3
                                        tableNode.LeftImages.Add(My.Resources.Result_Max_Min)
                                End Select

                            End If
                        End If

                    Next

                    ' DoTreeSorting also runs LayoutSequenceChanged, which rewrites table_order
                    ' from the new positions and enables the save button, even on the first build.
                    DoTreeSorting()

                    ' Page markers are drawn only in Print mode, the one mode that keeps the
                    ' new-page check box visible.
                    If DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Print Then
                        SetCorrectImages()
                    End If

                    ' Selecting the first node raises AfterSelect, which loads that table's flag
                    ' into the check box.
                    If _tableNodes.Count > 0 Then
                        _tableNodes(0).Selected = True
                        _tableNodes(0).BringIntoView()

                    End If
                End If
            End If

            ' Style
            .SelectionBehavior = Infragistics.Win.UltraWinTree.SelectionBehavior.MultiSelect
            ' Keeps the selection visible while focus is on the buttons, so repeated up/down
            ' clicks show which nodes move.
            .HideSelection = False
            .ShowRootLines = False
            .Override.NodeSpacingAfter = 1

            .ExpandAll(Infragistics.Win.UltraWinTree.ExpandAllType.Always)

            ' Enables the DragOver and DragDrop handlers below, which reorder nodes inside the
            ' tree.
            .AllowDrop = True

            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Orders _tableNodes by the definition's layout_sequence and moves the tree nodes to that
    ''' order. Value 1 sorts by TableNode.CompareTableNodesByIO, 2 keeps the stored table_order, and
    ''' any other value sorts by CompareTableNodesByDF. It then records the positions through
    ''' LayoutSequenceChanged with _sortingTree set.
    ''' </summary>
    Private Sub DoTreeSorting()
        Dim tableDef As Integer
        Dim row As DataRow
        Dim rows() As DataRow
        Dim newNodes As List(Of Infragistics.Win.UltraWinTree.UltraTreeNode)
        Dim updating As Boolean
        Dim node As TableNode

        With trList
            updating = .IsUpdating
            ' If the tree is already updating, EndUpdate followed by BeginUpdate keeps the
            ' caller's update level unchanged. Otherwise this method opens its own update block
            ' and closes it at the end.
            If Not updating Then .BeginUpdate() Else .EndUpdate() : .BeginUpdate()

            tableDef = CInt(_definitionRow("layout_sequence"))
            Select Case tableDef
                Case 1
                    _tableNodes.Sort(AddressOf TableNode.CompareTableNodesByIO)
                Case 2 'order defined by ...
                    ' This mode rebuilds the list from this definition's rows sorted by
                    ' table_order and finds each node by table_name. A row without a node is
                    ' dropped, so nodes without a row are left out of the list and are not
                    ' repositioned.
                    rows = _selectedTables.Select("PRNSEL_id=" & _definitionRow.Item(0), "table_order")
                    newNodes = New List(Of Infragistics.Win.UltraWinTree.UltraTreeNode)
                    For Each row In rows
                        node = TryCast(.GetNodeByKey(CStr(row.Item("table_name"))), TableNode)
                        If Not IsNothing(node) Then newNodes.Add(node)
                    Next
                    _tableNodes = newNodes
                Case Else ' Table_Seq asc, Function_Seq(10000/32000, 1.3) asc
                    _tableNodes.Sort(AddressOf TableNode.CompareTableNodesByDF)
            End Select


            ' The tree order follows the list because every node is repositioned within the root
            ' collection in list order.
            For Each node In _tableNodes
                node.Reposition(.Nodes)
            Next

            If Not updating Then .EndUpdate()
        End With

        ' The flag is raised only for this call, so the positions are written but the chosen order
        ' option stays as it is.
        _sortingTree = True
        LayoutSequenceChanged()
        _sortingTree = False

    End Sub

    ''' <summary>
    ''' Keeps selection consistent between levels of a tree. With boolDown, a top-level node passes
    ''' its selected state to all its children. With boolUp, a child's parent becomes selected only
    ''' when every visible sibling is selected. Both flags can apply in one call.
    ''' </summary>
    Private Sub CalcSelectedStates(ByVal utnChanged As Infragistics.Win.UltraWinTree.UltraTreeNode, _
                               ByVal boolUp As Boolean, ByVal boolDown As Boolean)
        Dim selectedState As Boolean
        Dim utna As Infragistics.Win.UltraWinTree.NodeEnumerator

        If utnChanged.Level < 1 And boolDown Then
            If utnChanged.Selected Then
                ' Set all children to selected = true
                utna = utnChanged.Nodes.GetEnumerator
                While utna.MoveNext
                    utna.Current.Selected = True
                End While
            Else
                ' Set all children to selected = false
                utna = utnChanged.Nodes.GetEnumerator
                While utna.MoveNext
                    utna.Current.Selected = False
                End While
            End If
        End If
        If utnChanged.Level > 0 And boolUp Then
            ' set selected if all children are selected, else unselect
            selectedState = True
            utna = utnChanged.Parent.Nodes.GetEnumerator
            While utna.MoveNext
                ' Hidden children are ignored, so a parent counts as fully selected when every
                ' unselected child is hidden.
                If utna.Current.Visible AndAlso Not utna.Current.Selected Then
                    selectedState = False
                End If
            End While
            If selectedState Then
                utnChanged.Parent.Selected = True
            Else
                utnChanged.Parent.Selected = False
            End If
        End If

    End Sub

    'trList.After Select
    Private Sub trList_AfterSelect(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles trList.AfterSelect
        ' _isLoading comes from the base page; while it is set, selection changes leave the editor
        ' alone. One node loads its flag, several nodes merge their flags, and none clears the box
        ' and returns the page to non-item mode.
        If Not _isLoading Then
            If trList.SelectedNodes.Count = 1 Then
                SelectItem()
            ElseIf trList.SelectedNodes.Count > 1 Then
                SelectItems()
            Else
                ClearFields()
                PageMode = WizardPageMode.ShowNonItem
            End If
            ' Focus goes back to the tree so keyboard navigation continues after the editor is
            ' updated.
            trList.Focus()
        End If
    End Sub


    Private Sub UltraCheckEditor1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraCheckEditor1.CheckedChanged
        With UltraCheckEditor1
            Dim selectedRow As DataRow

            ' This handler sets CheckState itself, and the IsUpdating guard keeps that change from
            ' running the handler again.
            If Not .IsUpdating Then
                .BeginUpdate()
                ' A click can leave the box indeterminate, which a Boolean column cannot store. It
                ' is turned into unchecked, and that value is then written to every selected row.
                If .CheckState = CheckState.Indeterminate Then
                    .CheckState = CheckState.Unchecked
                End If

                For Each selectedRow In GetSelectedNodeRows
                    selectedRow.Item("start_on_new_page") = (.CheckState = CheckState.Checked)
                    ' Each changed row has its page marker redrawn at once, without rebuilding the
                    ' tree.
                    SetCorrectImages(selectedRow)
                Next

                btnSaveDefinition.Enabled = True

                .EndUpdate()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Stores the chosen order mode in the definition row and re-sorts when an automatic order is
    ''' picked. Picking custom order does not re-sort, so the current manual order stays.
    ''' </summary>
    Private Sub UltraOptionSet1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraOptionSet1.ValueChanged
        If IsNothing(_definitionRow) Then Return

        With UltraOptionSet1
            ' Changes made inside BeginUpdate, as in ActivatePage, are ignored. Changes from
            ' LayoutSequenceChanged and the up/down buttons are not wrapped, so they reach this
            ' handler and store custom order.
            If Not .IsUpdating Then
                If DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Generate Then
                    ' In Generate, index 0 stores 0 and re-sorts, and index 1 stores 2 without
                    ' sorting.
                    If .CheckedIndex > 0 Then
                        _definitionRow.Item("layout_sequence") = .CheckedIndex + 1
                    Else
                        _definitionRow.Item("layout_sequence") = .CheckedIndex
                    End If

                    If .CheckedIndex < 1 Then
                        ' Do the sorting, as it should have changed
                        DoTreeSorting()
                    End If
                Else
                    ' Elsewhere the index is stored as it is. The automatic indexes 0 and 1 are
                    ' also copied to selection_sorting before the re-sort.
                    _definitionRow.Item("layout_sequence") = .CheckedIndex
                    If .CheckedIndex < 2 Then
                        _definitionRow.Item("selection_sorting") = .CheckedIndex
                        ' Do the sorting, as it should have changed
                        DoTreeSorting()
                    End If
                End If

                btnSaveDefinition.Enabled = True
            End If

        End With
    End Sub


    ''' <summary>
    ''' Loads the single selected node's flag into the check box. If no row matches the node key,
    ''' the box keeps its previous state.
    ''' </summary>
    Protected Overridable Sub SelectItem()
        Dim selectedRow As DataRow

        selectedRow = GetSelectedNodeRow()
        WriteFields(selectedRow)
        PageMode = WizardPageMode.ShowEditableItem
    End Sub

    Protected Overridable Sub SelectItems()
        Dim selectedRow As DataRow
        ' -1 means that no row has been seen yet. With no rows, the check box is left unchanged.
        Dim lastSelection As Integer = -1
        Dim newSelection As Integer = -1

        With UltraCheckEditor1
            .BeginUpdate()
            For Each selectedRow In GetSelectedNodeRows()
                ' start_on_new_page (Boolean) is read as 0 or 1, which cast directly to CheckState.Unchecked
                ' and Checked. The loop stops at the first row that differs from the first one and
                ' leaves the box indeterminate.
                lastSelection = If(CBool(selectedRow("start_on_new_page")), 1, 0)
                If newSelection < 0 Then
                    newSelection = lastSelection
                    .CheckState = CType(lastSelection, CheckState)
                ElseIf newSelection <> lastSelection Then
                    .CheckState = CheckState.Indeterminate
                    Exit For
                End If
            Next

            .EndUpdate()
        End With
        PageMode = WizardPageMode.ShowEditableItem
    End Sub

    ''' <summary>
    ''' Sets the check box from one row's start_on_new_page inside an update block.
    ''' UltraCheckEditor1_CheckedChanged then skips the change and does not write it back to the
    ''' selected rows.
    ''' </summary>
    Protected Overridable Sub WriteFields(ByRef itemRow As DataRow)

        If Not IsNothing(itemRow) Then
            With UltraCheckEditor1
                .BeginUpdate()
                .CheckState = If(CBool(itemRow("start_on_new_page")), CheckState.Checked, CheckState.Unchecked)
                .EndUpdate()
            End With
        End If
    End Sub
    ''' <summary>
    ''' This runs outside an update block, so CheckedChanged still fires. With no nodes selected it
    ''' changes no rows, but it does enable the save button.
    ''' </summary>
    Protected Overridable Sub ClearFields()
        UltraCheckEditor1.CheckState = CheckState.Unchecked
    End Sub

    ''' <summary>
    ''' Finds the row keyed by (definition id, node key) only when exactly one node is selected. In
    ''' every other case it returns Nothing, as it also does when no row matches.
    ''' </summary>
    Protected Function GetSelectedNodeRow() As DataRow
        Dim selectedRow As DataRow = Nothing

        If trList.SelectedNodes.Count = 1 Then
            selectedRow = _selectedTables.Rows.Find(New Object() {_definitionRow.Item(0), trList.SelectedNodes(0).Key})
        End If

        Return selectedRow
    End Function
    ''' <summary>
    ''' Uses the same lookup for each selected node in selection order and skips nodes without a
    ''' row. An empty selection gives an empty list, not Nothing.
    ''' </summary>
    Protected Function GetSelectedNodeRows() As List(Of DataRow)
        Dim selectedRow As DataRow
        Dim selectedRows As New List(Of DataRow)

        For Each selectedNode As Infragistics.Win.UltraWinTree.UltraTreeNode In trList.SelectedNodes
            selectedRow = _selectedTables.Rows.Find(New Object() {_definitionRow.Item(0), selectedNode.Key})
            If Not IsNothing(selectedRow) Then
                selectedRows.Add(selectedRow)
            End If
        Next

        Return selectedRows
    End Function

    ''' <summary>
    ''' Refreshes the page marker on every node from all selected-table rows. An empty tree returns
    ''' at once.
    ''' </summary>
    Protected Overridable Sub SetCorrectImages()
        If trList.Nodes.Count = 0 Then
            Return
        End If

        ' Select() with no filter returns all rows, including rows that have no node in the tree.
        Dim selectedRows() As DataRow = _selectedTables.Select()

        For Each selectedRow As DataRow In selectedRows
            SetCorrectImages(selectedRow)
        Next
    End Sub
    ''' <summary>
    ''' Sets the third left image of one row's node to a blank or a page-new image according to
    ''' start_on_new_page. It opens its own update block only when the tree is not already updating.
    ''' A row without a node is ignored.
    ''' </summary>
    Protected Overridable Sub SetCorrectImages(ByRef itemRow As DataRow)
        If IsNothing(itemRow) Then
            Return
        End If
        Dim updating As Boolean = False
        With trList
            If .IsUpdating Then updating = True

            If Not updating Then .BeginUpdate()

            Dim node As Infragistics.Win.UltraWinTree.UltraTreeNode = .GetNodeByKey(CStr(itemRow.Item("table_name")))
            If Not IsNothing(node) Then
                ' A third left image is taken to be the page marker from an earlier call. Removing
                ' it first keeps repeated calls from stacking markers.
                If node.LeftImages.Count = 3 Then
                    node.LeftImages.RemoveAt(2)
                End If

                Select Case itemRow.Item("start_on_new_page")
                    Case False
                        node.LeftImages.Add(My.Resources.Blank)
                    Case True
                        node.LeftImages.Add(My.Resources.Page_New)
                End Select
            End If

            If Not updating Then .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Maps a function code to the next code in a fixed chain that starts at 0: 10000, 20000,
    ''' 31000, 32000, 33000, 41000, 42000, then 50100 or 50200, then 61000, then one end code, then
    ''' 0. Unknown codes also return 0.
    ''' </summary>
    Friend Function FunctionNext(ByVal intFunctCode As Integer) As Integer
        ' return the next function code

        Select Case intFunctCode
            Case 0 '
                Return 10000
            Case 10000 ' WEK (sreening of operational costs)
                Return 20000
            Case 20000 ' Optimum effect
                Return 31000
            Case 31000 ' DBM
                Return 32000
            Case 32000 ' DGB
                Return 33000
            Case 33000 ' PHK
                Return 41000
            Case 41000 ' VAK
                Return 42000
            Case 42000 ' VAR
                ' Norm 2 or higher leads to 50200, so with Norm 3 the code 42000 is followed by
                ' 50200. Norm 0 or 1 leads to 50100. The info table needs at least one row here.
                If CInt(_infoTable.Rows(0).Item("Norm")) >= 2 Then
                    Return 50200
                Else
                    Return 50100
                End If
            Case 50100, 50200 ' VRT
                Return 61000
            Case 61000 ' VRP
                ' Norm 0 splits further on Material: 0 gives 62110 and any other value gives
                ' 62120. Norms outside 0 to 4 end the chain at once with 0.
                Select Case CInt(_infoTable.Rows(0).Item("Norm"))
                    Case 0 ' NEN norm
                        If CInt(_infoTable.Rows(0).Item("Material")) = 0 Then
                            Return 62110
                        Else
                            Return 62120
                        End If
                    Case 1 ' NEN-EN norm
                        Return 62210
                    Case 2 ' ISSO norm
                        Return 62310
                    Case 3 ' AS norm
                        Return 62410
                    Case 4 ' AIRAH norm
                        Return 62510
                    Case Else
                        Return 0
                End Select
            Case 62110, 62120, 62210, 62310, 62410, 62510 ' last functions, ring complete
                Return 0
            Case Else
                ' Actually, 0 can not occur
                Return 0
        End Select


    End Function
    ''' <summary>
    ''' Collapses a function code into a short group number. Both 50100 and 50200 give 5, all six
    ''' end codes give 62, and 0 or an unknown code gives 0.
    ''' </summary>
    Friend Function FunctionShort(ByVal intFunctCode As Integer) As Integer
        ' return the short function code

        Select Case intFunctCode
            Case 10000 ' WEK (sreening of operational costs)
                Return 1
            Case 20000 ' Optimum effect
                Return 2
            Case 31000 ' DBM
                Return 31
            Case 32000 ' DGB
                Return 32
            Case 33000 ' PHK
                Return 33
            Case 41000 ' VAK
                Return 41
            Case 42000 ' VAR
                Return 42
            Case 50100, 50200 ' VRT
                Return 5
            Case 61000 ' VRP
                Return 61
            Case 62110, 62120, 62210, 62310, 62410, 62510 ' Nen norm
                Return 62
            Case Else
                ' Actually, 0 can not occur
                Return 0
        End Select


    End Function


    ''' <summary>
    ''' Returns the row's rank under a parent function. PartOf and Rank are parallel comma lists,
    ''' and the first PartOf entry that starts with the digits of intID \ 10 supplies the rank at
    ''' the same index. Example: intID 31000 becomes 3100, and PartOf "3100,4100" with Rank "2,5"
    ''' gives 2. Empty columns, lists of unequal length or no match give Integer.MaxValue.
    ''' </summary>
    Friend Function GetTableRank(ByVal row As DataRow, ByVal intID As Integer) As Integer
        Dim strRanks As String
        Dim strParents As String
        Dim tableRank As Integer
        Dim arrRanks() As String
        Dim arrParents() As String

        tableRank = Integer.MaxValue
        intID = intID \ 10

        With row
            strParents = C2Str(.Item("PartOf"))
            strRanks = C2Str(.Item("Rank"))

            ' C2Str turns DBNull into an empty string, and a VB string compare treats "" as equal
            ' to Nothing. Rows with either list empty therefore keep the maximum rank.
            If strParents <> Nothing And strRanks <> Nothing Then
                arrParents = strParents.Split(CChar(","c))
                arrRanks = strRanks.Split(CChar(","c))

                If arrRanks.Length = arrParents.Length Then
                    For i As Integer = 0 To UBound(arrParents)
                        ' The match is by prefix, so an entry such as "31001" also matches intID
                        ' 31000, because 3100 is a prefix of it.
                        If arrParents(i).StartsWith(CStr(intID)) Then
                            tableRank = CInt(arrRanks(i))
                            Exit For
                        End If
                    Next
                End If
            End If
        End With

        Return tableRank

    End Function
    ''' <summary>
    ''' Returns an empty string for DBNull, and also for any value CStr cannot convert, instead of
    ''' throwing.
    ''' </summary>
    Friend Function C2Str(ByVal objValue As Object) As String
        ' Changes DBNull to empty string
        Dim strValue As String

        Try
            If objValue Is DBNull.Value Then
                strValue = ""
            Else
                strValue = CStr(objValue)
            End If

            Return strValue
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Moves the dragged selection above or below the node under the drop line, keeping the dragged
    ''' nodes in their relative order, then records the new order.
    ''' </summary>
    Private Sub trList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trList.DragDrop


        With trList
            ' The data object holds the tree's SelectedNodesCollection as passed by MouseMove.
            ' Data of another type gives Nothing, and the drop then does nothing.
            Dim selectedNodes As Infragistics.Win.UltraWinTree.SelectedNodesCollection = _
                   DirectCast(e.Data.GetData(.SelectedNodes.GetType), Infragistics.Win.UltraWinTree.SelectedNodesCollection)

            Dim node As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing


            If Not selectedNodes Is Nothing AndAlso selectedNodes.Count > 0 Then
                Dim dropNode As Infragistics.Win.UltraWinTree.UltraTreeNode = Me._dropTreeFilter.DropHightLightNode
                Dim loopCount As Integer

                ' create a collection clone (as we are moving the selected nodes from the original collection.)
                selectedNodes = CType(selectedNodes.Clone, Infragistics.Win.UltraWinTree.SelectedNodesCollection)

                ' sort by position to maintain the node order when moving one or more nodes.
                selectedNodes.SortByPosition()

                .BeginUpdate()

                Select Case Me._dropTreeFilter.DropLinePosition
                    Case DropLinePositionEnum.AboveNode
                        ' adjust the drop node if it is in the collection of selected nodes (ie if substantially not moving)
                        If selectedNodes.Contains(dropNode) Then
                            ' adjust the drop node to one 'above' the first (last) selected node not being moved:
                            For loopCount = dropNode.Index + 1 To .Nodes.Count - 1
                                ' Example: dropping above node 2 while nodes 2 and 3 are selected
                                ' moves the target to node 4, the first unselected node after it.
                                If Not .Nodes(loopCount).Selected Then
                                    dropNode = .Nodes(loopCount)
                                    Exit For
                                End If
                            Next
                        End If

                        For loopCount = 0 To selectedNodes.Count - 1
                            node = selectedNodes(loopCount)

                            ' to maintain the order of the nodes as they are dropped we re-position each node 'above' the drop node
                            node.Reposition(dropNode, Infragistics.Win.UltraWinTree.NodePosition.Previous)
                            node.Selected = True
                        Next

                    Case DropLinePositionEnum.BelowNode
                        ' adjust the drop node if it is in the collection of selected nodes (ie if substantially not moving)
                        If selectedNodes.Contains(dropNode) Then
                            ' adjust the drop node to one 'below' the first (last) selected node not being moved:
                            For loopCount = dropNode.Index - 1 To 0 Step -1
                                ' Example: dropping below node 3 while nodes 2 and 3 are selected
                                ' moves the target to node 1, the first unselected node before it.
                                If Not .Nodes(loopCount).Selected Then
                                    dropNode = .Nodes(loopCount)
                                    Exit For
                                End If
                            Next
                        End If

                        For loopCount = 0 To selectedNodes.Count - 1
                            node = selectedNodes(loopCount)

                            ' to maintain the order of the nodes as they are dropped we re-position each node 'below' the drop node, then re-assign the drop node
                            node.Reposition(dropNode, Infragistics.Win.UltraWinTree.NodePosition.Next)

                            node.Selected = True

                            dropNode = node
                        Next
                End Select

                ' _sortingTree is not set here, so a drop also switches the option set to custom
                ' order.
                LayoutSequenceChanged()

                ' clear the drop line.
                Me._dropTreeFilter.ClearDropHighlight()
                .EndUpdate()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Allows a move only while the pointer is over a node and tells the filter where to draw the
    ''' drop line. Over empty space the highlight is cleared and the drop is refused.
    ''' </summary>
    Private Sub trList_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trList.DragOver

        With trList
            ' Drag coordinates are in screen space, so they are converted to tree client
            ' coordinates before the hit test.
            Dim pt As System.Drawing.Point = .PointToClient(New System.Drawing.Point(e.X, e.Y))
            Dim node As Infragistics.Win.UltraWinTree.UltraTreeNode = .GetNodeFromPoint(pt)

            Dim selectedNodes() As Object = _
                   DirectCast(e.Data.GetData(.SelectedNodes.All.GetType), Object())

            e.Effect = DragDropEffects.None

            If IsNothing(node) Then
                Me._dropTreeFilter.ClearDropHighlight()
                Return
            End If

            ' show the drop line and set the drop position
            Me._dropTreeFilter.SetDropHighlightNode(node, pt)

            e.Effect = DragDropEffects.Move
        End With
    End Sub


    ''' <summary>
    ''' Remembers the press point only when it lands on a node, so dragging from empty space never
    ''' starts a drag.
    ''' </summary>
    Private Sub trList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trList.MouseDown
        Dim tree As Infragistics.Win.UltraWinTree.UltraTree = DirectCast(sender, Infragistics.Win.UltraWinTree.UltraTree)
        Dim node As Infragistics.Win.UltraWinTree.UltraTreeNode = tree.GetNodeFromPoint(e.Location)

        If IsNothing(node) Then
            Me._lastMouseDownPoint = Point.Empty
        Else
            Me._lastMouseDownPoint = e.Location
        End If
    End Sub

    ''' <summary>
    ''' Starts a drag once the left button, pressed on a node, moves outside a drag-size rectangle
    ''' centred on the press point. Example: with a 4×4 drag size and a press at (100,50), the
    ''' rectangle spans x 98–101 and y 48–51, so moving to (103,50) starts the drag.
    ''' </summary>
    Private Sub trList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trList.MouseMove
        Dim tree As Infragistics.Win.UltraWinTree.UltraTree = DirectCast(sender, Infragistics.Win.UltraWinTree.UltraTree)

        If Me._lastMouseDownPoint = Point.Empty OrElse e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

        ' if the mouse moved outside of the drag rectangle, start the drag action
        Dim dragSouce As New System.Drawing.Point(e.X, e.Y)
        Dim dragRect As New System.Drawing.Rectangle(Me._lastMouseDownPoint, System.Windows.Forms.SystemInformation.DragSize)

        ' The rectangle is shifted by half the drag size so the press point lies at its centre.
        dragRect.X = CInt(dragRect.X - (System.Windows.Forms.SystemInformation.DragSize.Width / 2))
        dragRect.Y = CInt(dragRect.Y - (System.Windows.Forms.SystemInformation.DragSize.Height / 2))

        If Not dragRect.Contains(dragSouce) Then
            ' The whole selection collection is passed, and DragDrop reads it back by the same
            ' type.
            tree.DoDragDrop(tree.SelectedNodes, DragDropEffects.All)
        End If

    End Sub


    ''' <summary>
    ''' Moves the selection up as a block. The target is normally the node just above the first
    ''' selected node. When the selection already reaches the top, the target is the first
    ''' unselected node, which gathers a scattered selection at the top. If every node is selected,
    ''' nothing moves.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click


        If IsNothing(trList.SelectedNodes) OrElse trList.SelectedNodes.Count = 0 Then
            Exit Sub
        End If

        Dim utn As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing
        Dim snc As Infragistics.Win.UltraWinTree.SelectedNodesCollection
        Dim uti As Infragistics.Win.UltraWinTree.NodeEnumerator

        With trList
            snc = DirectCast(.SelectedNodes.Clone(), Infragistics.Win.UltraWinTree.SelectedNodesCollection)
            snc.SortByPosition()
            If snc(0).Index <= 0 Then
                For i As Integer = 0 To .Nodes.Count - 1
                    If Not .Nodes(i).Selected Then
                        utn = .Nodes(i)
                        Exit For
                    End If
                Next
            Else
                utn = .Nodes(snc(0).Index - 1)
            End If

            If Not IsNothing(utn) Then
                .BeginUpdate()
                uti = snc.GetEnumerator
                While uti.MoveNext
                    ' Placing each node just before the same target keeps the sorted selection in
                    ' order. Selecting B and D in A,B,C,D targets A and gives B,D,A,C.
                    uti.Current.Reposition(utn, Infragistics.Win.UltraWinTree.NodePosition.Previous)
                    uti.Current.Selected = True
                End While
                With UltraOptionSet1
                    ' Selecting the last option (custom order) raises ValueChanged, which stores
                    ' layout_sequence 2 without re-sorting, so the manual order is kept.
                    If .CheckedIndex <> .Items.Count - 1 Then
                        .CheckedIndex = .Items.Count - 1
                    End If
                End With
                ' Rewrites table_order from the new positions. The option set already shows custom
                ' order, so it is not changed again.
                LayoutSequenceChanged()

                .EndUpdate()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Writes each root node's 0-based index into table_order of its row and enables the save
    ''' button. Unless it is called from DoTreeSorting, it also selects the custom-order option,
    ''' whose ValueChanged handler then stores that mode.
    ''' </summary>
    Private Sub LayoutSequenceChanged()
        Dim sel As DataRow
        Dim tni As Infragistics.Win.UltraWinTree.NodeEnumerator

        tni = trList.Nodes.GetEnumerator
        While tni.MoveNext
            sel = _selectedTables.Rows.Find(New Object() {_definitionRow.Item(0), tni.Current.Key})
            If Not IsNothing(sel) Then
                ' A node without a matching row is skipped, but it still counts toward the indexes
                ' of the nodes after it.
                sel.Item("table_order") = tni.Current.Index
            End If
        End While

        btnSaveDefinition.Enabled = True

        If _sortingTree Then Exit Sub

        With UltraOptionSet1
            ' After the trim in ActivatePage, Generate has only two options, so custom order is
            ' index 1 there.
            If DirectCast(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Generate Then
                If .CheckedIndex = 1 Then
                    Exit Sub
                End If
                .CheckedIndex = 1
            Else
                ' Outside Generate mode custom order is index 2.
                If .CheckedIndex = 2 Then
                    Exit Sub
                End If
                .CheckedIndex = 2
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirror of btnUp. The target is the node just below the last selected node, or the last
    ''' unselected node when the selection already reaches the bottom. Each moved node becomes the
    ''' next target, so the selection follows the target in order.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click

        If IsNothing(trList.SelectedNodes) OrElse trList.SelectedNodes.Count = 0 Then
            Exit Sub
        End If

        Dim utn As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing
        Dim snc As Infragistics.Win.UltraWinTree.SelectedNodesCollection
        Dim uti As Infragistics.Win.UltraWinTree.NodeEnumerator

        With trList
            snc = DirectCast(.SelectedNodes.Clone(), Infragistics.Win.UltraWinTree.SelectedNodesCollection)
            snc.SortByPosition()
            If snc(snc.Count - 1).Index >= .Nodes.Count - 1 Then
                For i As Integer = .Nodes.Count - 1 To 0 Step -1
                    If Not .Nodes(i).Selected Then
                        utn = .Nodes(i)
                        Exit For
                    End If
                Next
            Else
                utn = .Nodes(snc(snc.Count - 1).Index + 1)
            End If

            If Not IsNothing(utn) Then
                .BeginUpdate()
                uti = snc.GetEnumerator
                While uti.MoveNext
                    uti.Current.Reposition(utn, Infragistics.Win.UltraWinTree.NodePosition.Next)
                    uti.Current.Selected = True
                    ' Re-targeting keeps the order. Selecting A and C in A,B,C,D targets D and
                    ' gives B,D,A,C.
                    utn = uti.Current
                End While
                With UltraOptionSet1
                    If .CheckedIndex <> .Items.Count - 1 Then
                        .CheckedIndex = .Items.Count - 1
                    End If
                End With
                LayoutSequenceChanged()

                .EndUpdate()
            End If
        End With

    End Sub


    ''' <summary>
    ''' Repaints the tree whenever the filter's drop line changes, so the line appears and
    ''' disappears during a drag.
    ''' </summary>
    Private Sub _dropTreeFilter_Invalidate(ByVal sender As Object, ByVal e As System.EventArgs) Handles _dropTreeFilter.Invalidate
        trList.Invalidate()
    End Sub

    ''' <summary>
    ''' Passes the definition row and selected tables to the wizard form to save. The button then
    ''' stays enabled only if changes are still pending in either of them.
    ''' </summary>
    Private Sub btnSaveDefinition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveDefinition.Click
        DirectCast(_wizardForm, PRNSELWizardForm).SaveDefinition(_definitionRow, _selectedTables)
        If Not IsNothing(_definitionRow) Then
            If Not IsNothing(_selectedTables.GetChanges()) OrElse _definitionRow.RowState <> DataRowState.Unchanged Then
                btnSaveDefinition.Enabled = True
            Else
                btnSaveDefinition.Enabled = False
            End If
        Else
            btnSaveDefinition.Enabled = False
        End If
    End Sub

    Private Sub TableLayoutPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TableLayoutPanel1.Paint

    End Sub
End Class
