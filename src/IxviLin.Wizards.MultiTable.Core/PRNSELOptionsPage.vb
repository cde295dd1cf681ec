' Shows the tables chosen for the current definition as a tree, grouped either by design function
' or by input/output, and lets the user pick a row selection option for each table. ActivatePage
' reads the wizard's tables and the definition row, then BuildListNewStyle creates the folder
' nodes and TableNodes. DoTreeSorting, RefreshEnabledFolders and SetCorrectImages then place the
' nodes, enable folders and draw the selection icons, in that order. Selection events pass a
' node's selection down to its children and up to its parent, then load the option set from the
' selected rows. Option changes write back into the rows of _selectedTables, which are found by
' definition id plus node key.
Imports System.Collections.Generic
Imports System.Data
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.DataLayer
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win


Public Class PRNSELOptionsPage

#Region "Variables"
    ''' <summary>
    ''' Source rows for building TableNodes; only rows that also have a matching row in
    ''' _selectedTables for this definition reach the tree.
    ''' </summary>
    Protected _tableOfTables As DataTable
    Protected _infoTable As DataTable
    Protected _functionTable As DataTable
    Protected _definitionRow As DataRow
    ''' <summary>
    ''' Per-definition table rows, found with a two-part key of the definition row's first column
    ''' and the table key; they hold row_selection and table_order.
    ''' </summary>
    Protected _selectedTables As DataTable
    ''' <summary>
    ''' Design function ids for the project; each id gets folder keys "DF", "IDF" and "ODF" followed
    ''' by the id.
    ''' </summary>
    Protected _listOfFunctions As List(Of Integer)
    ''' <summary>
    ''' Printable TableNodes in their current sort order; ReOrderSequence numbers table_order from
    ''' this order, including nodes that were never added to the tree.
    ''' </summary>
    Protected _tableNodes As List(Of UltraTreeNode)
#End Region

#Region "Methodes"
    ''' <summary>
    ''' Prepares the page each time it is shown. A missing SelectedTables table aborts after a
    ''' message, leaving the tree unbuilt.
    ''' </summary>
    Protected Overrides Sub ActivatePage(ByRef wizardForm As WizardForm, ByRef dataManager As Global.IxviLin.Wizards.DataLayer.DataLayer)
        _wizardForm = wizardForm
        _dataManager = dataManager

        Dim modePRNSEL As PRNSELMode = CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode
        ' Only Export mode changes the label and help topic; other modes keep the designer text.
        If modePRNSEL = PRNSELMode.Export Then
            UltraLabel1.Text = "Rows to be exported:"
            Me.HelpTopic = "Multiple_Tables_Export"
        End If

        Call ModAppearance.SetGuiParametersForControls(Me.Controls, Nothing)

        _tableOfTables = CType(_wizardForm.WizardCommunicator, PRNSELWizard).TableOfTables
        _infoTable = CType(_wizardForm.WizardCommunicator, PRNSELWizard).Tables(PRNSELWizard.TableCategories.InputTables)("Info")
        _functionTable = CType(_wizardForm.WizardCommunicator, PRNSELWizard).Tables(PRNSELWizard.TableCategories.InputTables)("Functions")
        _selectedTables = _dataManager.GetMeData("t0_SelectedTables")
        If IsNothing(_selectedTables) Then
            MsgBox("Error: Could not find SelectedTables table")
            Return
        End If

        _definitionRow = CType(_wizardForm, PRNSELWizardForm).CurrentDefinition

        UltraPictureBox1.Image = My.Resources.Input_Table_Green32
        UltraPictureBox1.Enabled = False
        UltraPictureBox2.Image = My.Resources.Stripes2
        UltraPictureBox3.Image = My.Resources.Stripes2
        UltraPictureBox4.Image = My.Resources.Stripes2
        UltraPictureBox7.Image = My.Resources.Result_Min32
        UltraPictureBox8.Image = My.Resources.Result_Max32
        UltraPictureBox9.Image = My.Resources.Result_Max_Min32

        ' Without a definition row the sort option set keeps its state, and BuildListNewStyle
        ' clears the tree and adds nothing.
        If Not IsNothing(_definitionRow) Then
            With UltraOptionSet2
                ' Setting CheckedIndex inside BeginUpdate/EndUpdate makes
                ' UltraOptionSet2_ValueChanged see IsUpdating and skip writing back and
                ' re-sorting.
                .BeginUpdate()
                .CheckedIndex = CType(_definitionRow.Item("selection_sorting"), Integer)
                .EndUpdate()

                ' A layout_sequence of 2 stands for a custom order, so sorting by the option set
                ' is disabled; values below 2 follow the sort choice, see
                ' UltraOptionSet2_ValueChanged.
                If _definitionRow.Item("layout_sequence") = 2 Then
                    .Enabled = False
                    UltraLabel2.Text = "(Layout order is Custom)"
                Else
                    .Enabled = True
                    UltraLabel2.Text = "Order tables by:"
                End If
            End With
        End If

        trList.Refresh()
        ' Must be filled before BuildListNewStyle, because the folder nodes are created from this
        ' list.
        _listOfFunctions = IxviLinFunctions.GetListOfProjectFunctions(_infoTable)

        PageMode = WizardPageMode.ShowNonItem

        Call BuildListNewStyle()
    End Sub

    ''' <summary>
    ''' Unlocks the option controls only for EditItem and ShowEditableItem; every other mode locks
    ''' them. Always reports success.
    ''' </summary>
    Protected Overrides Function DoActionsForPage(pageMode As WizardPageMode) As Boolean
        Select Case pageMode
            Case WizardPageMode.EditItem, WizardPageMode.ShowEditableItem
                Call DisableFields(False)
            Case Else
                Call DisableFields(True)
        End Select
        Return True
    End Function

    Protected Overridable Sub DisableFields(boolLocked As Boolean)
        For Each ctl As Control In UltraGroupBox3.Controls
            ctl.Enabled = Not boolLocked
        Next
    End Sub

    ''' <summary>
    ''' With onlyUpdate True the nodes are left as they are and only the tree display settings below
    ''' are reapplied.
    ''' </summary>
    Protected Sub BuildListNewStyle(Optional onlyUpdate As Boolean = False)
        Dim utnFolder As UltraTreeNode
        Dim tnewNode As TableNode
        Dim strNewText As String
        With trList
            .BeginUpdate()
            If Not onlyUpdate Then
                .Nodes.Clear()
                If Not IsNothing(_definitionRow) Then

                    ' _tableNodes is rebuilt only on a full rebuild, so sorting and renumbering
                    ' always work on the nodes of the last build.
                    _tableNodes = New List(Of UltraTreeNode)

                    .Nodes.Add("Input", "Input Tables")
                    .Nodes.Add("Output", "Output Tables")
                    For Each intDFValue As Integer In _listOfFunctions
                        ' Each id in _listOfFunctions must be a key of _functionTable, because the
                        ' found row is used directly. The long name is wrapped in double quotes
                        ' and used as the caption of all three folders for that id.
                        strNewText = Chr(34) & _functionTable.Rows.Find(intDFValue).Item("LongName") & Chr(34)
                        .Nodes.Add("DF" & intDFValue.ToString, strNewText)
                        .Nodes("Input").Nodes.Add("IDF" & intDFValue.ToString, strNewText)
                        .Nodes("Output").Nodes.Add("ODF" & intDFValue.ToString, strNewText)
                    Next
                    .Nodes.Add("Special", "Special Tables")

                    ' Root folders, Input/Output subfolders and the Special folder get closed/open
                    ' folder images; TableNodes get their own image later through
                    ' SetTypeOfTableImage.
                    For Each utnFolder In .Nodes
                        utnFolder.Override.NodeAppearance.Image = My.Resources.Folder_Closed
                        utnFolder.Override.ExpandedNodeAppearance.Image = My.Resources.Folder_Open
                    Next
                    For Each utnFolder In .Nodes("Input").Nodes
                        utnFolder.Override.NodeAppearance.Image = My.Resources.Folder_Closed
                        utnFolder.Override.ExpandedNodeAppearance.Image = My.Resources.Folder_Open
                    Next
                    For Each utnFolder In .Nodes("Output").Nodes
                        utnFolder.Override.NodeAppearance.Image = My.Resources.Folder_Closed
                        utnFolder.Override.ExpandedNodeAppearance.Image = My.Resources.Folder_Open
                    Next

                    Dim boolShortnames As Boolean = CType(_wizardForm.WizardCommunicator, PRNSELWizard).ShowShortNames
                    For Each drTable As DataRow In _tableOfTables.Select()
                        ' Only tables that have a SelectedTables row for this definition are
                        ' turned into nodes; printable ones are kept.
                        If Not IsNothing(_selectedTables.Rows.Find(New Object() {_definitionRow.Item(0), drTable.Item("ShortName")})) Then
                            If boolShortnames Then
                                tnewNode = New TableNode(drTable, _listOfFunctions, drTable.Item("ShortName") & " - " & drTable.Item("LongName"))
                            Else
                                tnewNode = New TableNode(drTable, _listOfFunctions, drTable.Item("LongName"))
                            End If
                            If tnewNode.IsPrintable(True) Then
                                _tableNodes.Add(tnewNode)
                            End If
                        End If
                    Next

                    ' Nodes that are neither special nor in a design function stay in _tableNodes
                    ' but are never added to the tree, so they get no position and no image.
                    For Each tnewNode In _tableNodes
                        If tnewNode.IsSpecial OrElse tnewNode.IsPartOfDesignFunction Then
                            tnewNode.SetTypeOfTableImage()
                            .Nodes.Add(tnewNode)
                        End If
                    Next

                    ' Order matters: nodes are moved into folders first, so that folder enabling
                    ' can check visible children and image lookups can find the nodes by key.
                    Call DoTreeSorting()
                    Call RefreshEnabledFolders()
                    Call SetCorrectImages()

                    If _tableNodes.Count > 0 Then
                        ' Selection happens while the tree is still in update mode, so
                        ' trList_AfterSelect skips its propagation block if it runs here.
                        _tableNodes.Item(0).Selected = True ' Select the first node in the tree
                        _tableNodes.Item(0).BringIntoView()
                    End If

                End If

            End If
            ' These display settings are applied on both full rebuilds and onlyUpdate calls.
            .SelectionBehavior = SelectionBehavior.SelectNodeOnly
            .HideSelection = False
            .ShowRootLines = True

            .Override.NodeSpacingAfter = 1

            .ExpandAll()

            .EndUpdate()
        End With
    End Sub
    ''' <summary>
    ''' Sorts _tableNodes with the comparer for the chosen grouping and moves each node into its
    ''' folder in that order, so the children of a folder follow the sort. When the caller already
    ''' has the tree in update mode, the End/Begin pair ends that batch before moving nodes and
    ''' leaves the tree in update mode for the caller's own EndUpdate.
    ''' </summary>
    Private Sub DoTreeSorting()
        Dim tnewNode As TableNode
        Dim boolUpdating As Boolean
        With trList
            boolUpdating = .IsUpdating
            If Not boolUpdating Then
                .BeginUpdate()
            Else
                .EndUpdate()
                .BeginUpdate()
            End If
            ' Index 0 groups by design function and hides Input/Output; index 1 groups by
            ' input/output and hides the DF folders. Any other value moves no nodes.
            Select Case CType(_definitionRow.Item("selection_sorting"), Integer)
                Case 0 ' On design function
                    _tableNodes.Sort(AddressOf TableNode.CompareTableNodesByDF)
                    For Each intDF As Integer In _listOfFunctions
                        .Nodes("DF" & intDF.ToString).Visible = True
                    Next
                    For Each tnewNode In _tableNodes
                        If tnewNode.IsSpecial Then
                            tnewNode.Reposition(.Nodes("Special").Nodes)
                        ElseIf tnewNode.IsPartOfDesignFunction Then
                            tnewNode.Reposition(.Nodes("DF" & tnewNode.DesignFunction.ToString).Nodes)
                        End If
                    Next
                    .Nodes("Input").Visible = False
                    .Nodes("Output").Visible = False
                Case 1 ' In or output tables
                    _tableNodes.Sort(AddressOf TableNode.CompareTableNodesByIO)
                    .Nodes("Input").Visible = True
                    .Nodes("Output").Visible = True
                    For Each intDF As Integer In _listOfFunctions
                        .Nodes("Input").Nodes("IDF" & intDF.ToString).Visible = True
                        .Nodes("Output").Nodes("ODF" & intDF.ToString).Visible = True
                    Next
                    For Each tnewNode In _tableNodes
                        If tnewNode.IsSpecial Then
                            tnewNode.Reposition(.Nodes("Special").Nodes)
                        ElseIf tnewNode.IsPartOfDesignFunction Then
                            ' Nodes in a design function whose TableType is neither Input nor
                            ' Output are not moved in this grouping.
                            If tnewNode.TableType = TableType.Input Then
                                tnewNode.Reposition(.Nodes("Input").Nodes("IDF" & tnewNode.DesignFunction.ToString).Nodes)
                            ElseIf tnewNode.TableType = TableType.Output Then
                                tnewNode.Reposition(.Nodes("Output").Nodes("ODF" & tnewNode.DesignFunction.ToString).Nodes)
                            End If
                        End If
                    Next
                    For Each intDF As Integer In _listOfFunctions
                        .Nodes("DF" & intDF.ToString).Visible = False
                    Next
            End Select
            If Not boolUpdating Then
                .EndUpdate()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Enables a folder only if at least one of its children is visible. Example: a DF folder whose
    ''' two tables are both hidden stays disabled. In input/output grouping the Input or Output root
    ''' is enabled once any of its subfolders has a visible child.
    ''' </summary>
    Private Sub RefreshEnabledFolders()
        Dim boolUpdating As Boolean
        With trList
            boolUpdating = .IsUpdating
            If Not boolUpdating Then
                .BeginUpdate()
            End If
            Select Case CType(_definitionRow.Item("selection_sorting"), Integer)
                Case 0 ' On design function
                    For Each intDF As Integer In _listOfFunctions
                        .Nodes("DF" & intDF.ToString).Enabled = False
                        If .Nodes("DF" & intDF.ToString).HasNodes Then
                            For Each tn As UltraTreeNode In .Nodes("DF" & intDF.ToString).Nodes
                                If tn.Visible Then
                                    .Nodes("DF" & intDF.ToString).Enabled = True
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                Case 1 ' In or output tables
                    For Each intDF As Integer In _listOfFunctions
                        .Nodes("Input").Nodes("IDF" & intDF.ToString).Enabled = False
                        .Nodes("Output").Nodes("ODF" & intDF.ToString).Enabled = False
                        If .Nodes("Input").Nodes("IDF" & intDF.ToString).HasNodes Then
                            For Each tn As UltraTreeNode In .Nodes("Input").Nodes("IDF" & intDF.ToString).Nodes
                                If tn.Visible Then
                                    .Nodes("Input").Nodes("IDF" & intDF.ToString).Enabled = True
                                    .Nodes("Input").Enabled = True
                                    Exit For
                                End If
                            Next
                        End If
                        If .Nodes("Output").Nodes("ODF" & intDF.ToString).HasNodes Then
                            For Each tn As UltraTreeNode In .Nodes("Output").Nodes("ODF" & intDF.ToString).Nodes
                                If tn.Visible Then
                                    .Nodes("Output").Nodes("ODF" & intDF.ToString).Enabled = True
                                    .Nodes("Output").Enabled = True
                                    Exit For
                                End If
                            Next
                        End If
                    Next
            End Select
            .Nodes("Special").Enabled = False
            If .Nodes("Special").HasNodes Then
                For Each tn As UltraTreeNode In .Nodes("Special").Nodes
                    If tn.Visible Then
                        .Nodes("Special").Enabled = True
                        Exit For
                    End If
                Next
            End If
            If Not boolUpdating Then
                .EndUpdate()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Keeps folder and child selection in step. Going down, a node at level 0 or 1 copies its own
    ''' selected state to all its direct children. Going up, the parent is selected only if every
    ''' visible sibling is selected. Example: three visible tables with two selected leave the
    ''' parent unselected.
    ''' </summary>
    Private Sub CalcSelectedStates(utnChanged As UltraTreeNode, boolUp As Boolean, boolDown As Boolean)
        Dim boolChildrenSelected As Boolean
        If Not IsNothing(utnChanged) Then
            If utnChanged.Level < 2 And boolDown Then
                If utnChanged.Selected Then
                    For Each tn As UltraTreeNode In utnChanged.Nodes
                        tn.Selected = True
                    Next
                Else
                    For Each tn As UltraTreeNode In utnChanged.Nodes
                        tn.Selected = False
                    Next
                End If
            End If
            If utnChanged.Level > 0 And boolUp Then
                boolChildrenSelected = True
                For Each tn As UltraTreeNode In utnChanged.Parent.Nodes
                    If tn.Visible AndAlso Not tn.Selected Then
                        boolChildrenSelected = False
                    End If
                Next
                If boolChildrenSelected Then
                    utnChanged.Parent.Selected = True
                Else
                    utnChanged.Parent.Selected = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Snapshot of the selection taken in BeforeSelect, so AfterSelect can tell added nodes from
    ''' removed ones.
    ''' </summary>
    Private _selectedNodesBeforeSelect As SelectedNodesCollection

    Private Sub trList_BeforeSelect(sender As Object, e As BeforeSelectEventArgs) Handles trList.BeforeSelect
        ' This sub will be called before selecting a node in the tree.
        ' We save the current selected nodes, before clicking in the tree changes the selection.
        _selectedNodesBeforeSelect = trList.SelectedNodes.Clone
    End Sub

    ''' <summary>
    ''' Passes a click through CalcSelectedStates, then fills the option set according to how many
    ''' nodes end up selected.
    ''' </summary>
    Private Sub trList_AfterSelect(sender As Object, e As SelectEventArgs) Handles trList.AfterSelect
        If _isLoading Then Return
        Dim ctlMe As UltraTree = trList
        With ctlMe
            If Not .IsUpdating Then
                If Not IsNothing(e.NewSelections) Then
                    .BeginUpdate()   ' Prevents flickering while doing all the updates
                    ' No snapshot yet is treated as an empty previous selection, so every new
                    ' selection counts as added.
                    If IsNothing(_selectedNodesBeforeSelect) Then
                        _selectedNodesBeforeSelect = New SelectedNodesCollection
                    End If
                    ' If only one node is selected, we select this one and all children (CalcSelectedStates will do that for us)
                    If _selectedNodesBeforeSelect.Count < e.NewSelections.Count OrElse e.NewSelections.Count = 1 Then
                        ' Select OR Deselect ALL linked nodes
                        For Each utn As UltraTreeNode In e.NewSelections
                            ' Selection grew, or a single node is now selected: only newly added
                            ' nodes are passed on, so a folder click selects its children.
                            ' Example: going from one to three selected nodes handles the two new
                            ' ones.
                            If Not _selectedNodesBeforeSelect.Contains(utn) Then
                                CalcSelectedStates(utn, boolUp:=True, boolDown:=True)
                            End If
                        Next
                    Else
                        ' We clicked 'simply' on one node changing from selected to unselected, so we have to find out whether we have to de-select others
                        For Each utn As UltraTreeNode In _selectedNodesBeforeSelect
                            ' Selection shrank or stayed the same with several nodes: each node
                            ' that dropped out is passed on, so its children and its parent are
                            ' deselected too.
                            If Not e.NewSelections.Contains(utn) Then
                                CalcSelectedStates(utn, boolUp:=True, boolDown:=True)
                            End If
                        Next
                    End If

                    .EndUpdate()
                End If
            End If
        End With

        ' One node loads its own row; several nodes show a common value; none clears the option
        ' and shows no item.
        If trList.SelectedNodes.Count = 1 Then
            Call SelectItem()
        ElseIf trList.SelectedNodes.Count > 1 Then
            Call SelectItems()
        Else
            Call ClearFields()
            PageMode = WizardPageMode.ShowNonItem
        End If
        trList.Focus()
    End Sub

    ''' <summary>
    ''' Applies the chosen row selection to every selected table row and redraws its icon. The
    ''' IsUpdating check stops programmatic changes from WriteFields and SelectItems from writing
    ''' back. ClearFields runs with nothing selected, so its -1 reaches no row.
    ''' </summary>
    Private Sub UltraOptionSet1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles UltraOptionSet1.ValueChanged
        With UltraOptionSet1
            If Not .IsUpdating Then
                For Each drValues As DataRow In Me.GetSelectedNodeRows
                    drValues.Item("row_selection") = .CheckedIndex
                    SetCorrectImages(drValues)
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Stores the new grouping, keeps layout_sequence in step unless it is custom (2), regroups the
    ''' tree and then renumbers table_order to match the new sort.
    ''' </summary>
    Private Sub UltraOptionSet2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles UltraOptionSet2.ValueChanged
        If Not IsNothing(_definitionRow) Then
            With UltraOptionSet2
                If Not .IsUpdating Then
                    _definitionRow.Item("selection_sorting") = .CheckedIndex
                    If _definitionRow.Item("layout_sequence") < 2 Then
                        _definitionRow.Item("layout_sequence") = .CheckedIndex
                    End If
                    Call DoTreeSorting()
                    Call RefreshEnabledFolders()
                    If trList.Nodes.Count > 0 Then
                        trList.Nodes(0).BringIntoView(False) ' Make top node visible (i.e. scroll)
                    End If
                    Call ReOrderSequence()
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Gives table_order values 1, 2, 3… in _tableNodes order, skipping nodes without a
    ''' SelectedTables row. Example: three nodes where the middle one has no row get 1 and 2. Does
    ''' nothing while loading.
    ''' </summary>
    Private Sub ReOrderSequence()
        If _isLoading Then Return
        Dim utnOne As UltraTreeNode
        Dim drTable As DataRow
        Dim intCount As Integer
        intCount = 1
        For Each utnOne In _tableNodes
            drTable = _selectedTables.Rows.Find(New Object() {_definitionRow.Item(0), utnOne.Key})
            If Not IsNothing(drTable) Then
                drTable.Item("table_order") = intCount
                intCount += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' For a folder GetSelectedNodeRow returns Nothing, so WriteFields leaves the option set as it
    ''' was, but the page still becomes editable.
    ''' </summary>
    Protected Overridable Sub SelectItem()
        Dim drRow As DataRow = GetSelectedNodeRow()
        Call WriteFields(drRow)
        PageMode = WizardPageMode.ShowEditableItem
    End Sub
    ''' <summary>
    ''' Shows a value only if all selected rows agree. Example: row_selection 2 and 2 shows 2, while
    ''' 2 and 3 shows nothing checked (-1). Done inside BeginUpdate so the value-changed handler
    ''' does not write -1 back to the rows.
    ''' </summary>
    Protected Overridable Sub SelectItems()
        With UltraOptionSet1
            Dim intNewIndex As Integer = -1
            .BeginUpdate()
            .CheckedIndex = -1
            For Each drRow As DataRow In Me.GetSelectedNodeRows
                intNewIndex = CType(drRow.Item("row_selection"), Integer)
                If .CheckedIndex < 0 Then
                    .CheckedIndex = intNewIndex
                Else
                    If .CheckedIndex <> intNewIndex Then
                        .CheckedIndex = -1
                        Exit For
                    End If
                End If
            Next
            .EndUpdate()
        End With
        PageMode = WizardPageMode.ShowEditableItem
    End Sub

    ''' <summary>
    ''' Redraws the selection icon for every SelectedTables row; rows whose table has no node in the
    ''' tree are skipped by the single-row overload.
    ''' </summary>
    Protected Overloads Overridable Sub SetCorrectImages()
        If trList.Nodes.Count = 0 Then
            Return
        End If
        With trList
            For Each drRow As DataRow In _selectedTables.Select()
                SetCorrectImages(drRow)
            Next
        End With
    End Sub

    ''' <summary>
    ''' A table node carries its type image first and the selection icon second. An existing second
    ''' image is removed before the new one is added, so repeated calls do not stack icons. Values 0
    ''' to 3 map to blank, min, max and max-min; any other value adds no icon.
    ''' </summary>
    Protected Overloads Overridable Sub SetCorrectImages(ByRef itemRow As DataRow)
        If IsNothing(itemRow) Then Return
        Dim boolUpdating As Boolean = False
        With trList
            If .IsUpdating Then
                boolUpdating = True
            End If
            If Not boolUpdating Then
                .BeginUpdate()
            End If
            ' Finds the node by table_name, so node keys are expected to equal the table_name
            ' values of SelectedTables.
            Dim utnChanged As UltraTreeNode = .GetNodeByKey(itemRow.Item("table_name"))
            If Not IsNothing(utnChanged) Then
                If utnChanged.LeftImages.Count = 2 Then
                    utnChanged.LeftImages.RemoveAt(1)
                End If
                Select Case itemRow.Item("row_selection")
                    Case 0
                        utnChanged.LeftImages.Add(My.Resources.Blank)
                    Case 1
                        utnChanged.LeftImages.Add(My.Resources.Result_Min)
                    Case 2
                        utnChanged.LeftImages.Add(My.Resources.Result_Max)
                    Case 3
                        utnChanged.LeftImages.Add(My.Resources.Result_Max_Min)
                End Select
            End If
            If Not boolUpdating Then
                .EndUpdate()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads a single row's row_selection inside BeginUpdate, so the value-changed handler does not
    ''' write it straight back.
    ''' </summary>
    Protected Overridable Sub WriteFields(ByRef itemRow As DataRow)
        If IsNothing(itemRow) Then Return

        With UltraOptionSet1
            .BeginUpdate()
            .CheckedIndex = CType(itemRow.Item("row_selection"), Integer)
            .EndUpdate()

        End With
    End Sub
    Protected Overridable Sub ClearFields()

        With UltraOptionSet1
            .CheckedIndex = -1
        End With

    End Sub
    ''' <summary>
    ''' Returns a row only when exactly one node is selected and it is a TableNode; folders and
    ''' multi-selection give Nothing.
    ''' </summary>
    Protected Function GetSelectedNodeRow() As DataRow
        Dim drReturn As DataRow = Nothing
        If trList.SelectedNodes.Count = 1 AndAlso TypeOf trList.SelectedNodes.Item(0) Is TableNode Then
            drReturn = _selectedTables.Rows.Find(New Object() {_definitionRow.Item(0), trList.SelectedNodes(0).Key})
        End If
        Return drReturn
    End Function
    ''' <summary>
    ''' Folders are skipped, and so are table nodes without a SelectedTables row for this
    ''' definition, so the list can be shorter than the selection or empty.
    ''' </summary>
    Protected Function GetSelectedNodeRows() As List(Of DataRow)
        Dim lstReturn As New List(Of DataRow)
        Dim dtrFound As DataRow
        For Each utnOne As UltraTreeNode In trList.SelectedNodes
            If TypeOf utnOne Is TableNode Then
                dtrFound = _selectedTables.Rows.Find(New Object() {_definitionRow.Item(0), utnOne.Key})
                If Not IsNothing(dtrFound) Then lstReturn.Add(dtrFound)
            End If
        Next
        Return lstReturn
    End Function

#End Region

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
