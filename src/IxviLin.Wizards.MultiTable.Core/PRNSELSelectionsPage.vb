' Runs a wizard page where the user picks which project tables a multi-table print, export, import
' or template-generate run should include, shown as a checkbox tree. ActivatePage loads or reuses
' a definition row and its child selected-table rows. BuildListNewStyle builds the folders and the
' TableNode leaves, and then sorting, empty, import and generate filters show, hide, enable or
' disable those leaves. Check changes flow through trList_AfterCheck into the selected-tables
' DataTable, while CalcCheckStates and DetermineParentsCheckState keep folder tri-states in line
' with their children. _definitionRow, _selectedTables and _tableNodes are shared by all methods,
' and the sorting and filter routines need BuildListNewStyle to have filled _tableNodes first.
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.MultiTable.DataLayer
Imports IxviLin.Common.Utils.Extensions
Imports Infragistics.Win

''' <summary>
''' Every member casts the wizard communicator to PRNSELWizard and often the form to
''' PRNSELWizardForm, so the page works only inside that wizard; any other type makes CType throw.
''' </summary>
Public Class PRNSELSelectionsPage
    Inherits WizardPage

    ''' <summary>
    ''' Source rows for the candidate tables; BuildListNewStyle wraps each row in a TableNode.
    ''' </summary>
    Private _tableOfTables As DataTable
    ''' <summary>
    ''' The "Info" input table, used only to work out _listOfFunctions.
    ''' </summary>
    Private _infoTable As DataTable
    ''' <summary>
    ''' The "Functions" input table, searched with Rows.Find by function ID, so it needs a primary
    ''' key, to get the LongName shown as folder captions.
    ''' </summary>
    Private _functionTable As DataTable
    ''' <summary>
    ''' Working definition row in t0_PRNSELDefinition. Its selection_sorting, selection_showEmpty
    ''' and layout_sequence columns drive sorting, filtering and ordering, and Item(0) is the first
    ''' half of every selected-table key.
    ''' </summary>
    Private _definitionRow As DataRow
    ''' <summary>
    ''' Child rows of the working definition, one per checked leaf, found by the pair (definition
    ''' Item(0), node key).
    ''' </summary>
    Private _selectedTables As DataTable
    ''' <summary>
    ''' Design function IDs; each ID yields the folder keys "DF", "IDF" and "ODF" plus the ID, e.g.
    ''' ID 7 gives DF7, IDF7 and ODF7.
    ''' </summary>
    Private _listOfFunctions As List(Of Integer)
    ''' <summary>
    ''' Every printable TableNode leaf, whichever folder it currently sits in; items are typed as
    ''' UltraTreeNode, so code that needs TableNode members casts them back.
    ''' </summary>
    Private _tableNodes As List(Of UltraWinTree.UltraTreeNode)

    ''' <summary>
    ''' True until the first ActivatePage finishes. It chooses full setup over resync, and
    ''' BuildListNewStyle reads it to decide whether Import mode auto-checks all usable tables.
    ''' </summary>
    Private _firstRun = True

    ''' <summary>
    ''' Runs on every activation. It first sets the captions, help topics and legend visibility for
    ''' the mode. On the first activation it loads data and builds the tree; on later activations it
    ''' resyncs with the form's CurrentDefinition. After that it re-sorts, renumbers the table order
    ''' unless the layout is custom, and scrolls to the first visible node.
    ''' </summary>
    Protected Overrides Sub ActivatePage(ByRef wizardForm As IxviLin.Wizards.Core.WizardForm, ByRef dataManager As IxviLin.Wizards.DataLayer.DataLayer)
        MyBase.ActivatePage(wizardForm, dataManager)
        ' Fallback name, replaced per mode by the third Select Case; it is written into
        ' PRNSEL_name only when a new definition row is made on the first run.
        Dim name As String = "Definition1"

        With CType(_wizardForm.WizardCommunicator, PRNSELWizard)

            ' Import shows the save button and hides the show-empty checkbox and group box 3;
            ' DoEmptyFilter also forces empty tables to show in Import mode, so the checkbox would
            ' have no effect there.
            Select Case .PRNSELMode
                Case PRNSELMode.Print, PRNSELMode.Export, PRNSELMode.Generate
                    UltraGroupBox1.Text = "Available tables in " & Chr(39) & .GetProjectName & Chr(39)
                Case PRNSELMode.Import
                    UltraGroupBox1.Text = "Available tables from " & Chr(39) & .GetImportFileName & Chr(39)
                    btnSaveDefinition.Visible = True
                    UltraCheckEditor1.Visible = False
                    UltraGroupBox3.Visible = False
                    RichTextBox6.Visible = True
            End Select

            ' Import and Generate hide the output, notices, status and journal legend icons and
            ' labels, because their filters leave only Input-type tables visible.
            Select Case .PRNSELMode
                Case PRNSELMode.Print
                    PageInformation = "Please select the tables to be printed by checking the checkbox next to the table name." & vbCrLf &
                                      "Click 'Next' to set the options for the selected tables."
                Case PRNSELMode.Export
                    PageInformation = "Please select the tables to be exported by checking the checkbox next to the table name." & vbCrLf &
                                      "Click 'Next' to set the options for the selected tables."
                    HelpTopic = "Multiple_Tables_Export"
                Case PRNSELMode.Import
                    PageInformation = "Please select the tables to be imported by checking the checkbox next to the table name." & vbCrLf &
                                      "Locked tables in IxviLin cannot be overwritten."
                    HelpTopic = "Multiple_Tables_Import"
                    UltraPictureBox2.Visible = False
                    UltraPictureBox3.Visible = False
                    UltraPictureBox4.Visible = False
                    UltraPictureBox5.Visible = False
                    UltraPictureBox7.Visible = False
                    UltraPictureBox8.Visible = False
                    UltraPictureBox9.Visible = False
                    UltraPictureBox10.Visible = False
                    UltraLabel4.Visible = False
                    UltraLabel5.Visible = False
                    UltraLabel6.Visible = False
                    UltraLabel7.Visible = False
                    RichTextBox2.Visible = False
                    RichTextBox3.Visible = False
                    RichTextBox4.Visible = False
                    RichTextBox5.Visible = False
                Case PRNSELMode.Generate
                    PageInformation = "Please select the tables to be generated as worksheet by checking the checkbox next to the table name." & vbCrLf &
                                      "Click 'Next' to set the table order."
                    HelpTopic = "Multiple_Tables_Generate"
                    UltraPictureBox2.Visible = False
                    UltraPictureBox3.Visible = False
                    UltraPictureBox4.Visible = False
                    UltraPictureBox5.Visible = False
                    UltraPictureBox7.Visible = False
                    UltraPictureBox8.Visible = False
                    UltraPictureBox9.Visible = False
                    UltraPictureBox10.Visible = False
                    UltraLabel4.Visible = False
                    UltraLabel5.Visible = False
                    UltraLabel6.Visible = False
                    UltraLabel7.Visible = False
                    RichTextBox2.Visible = False
                    RichTextBox3.Visible = False
                    RichTextBox4.Visible = False
                    RichTextBox5.Visible = False
            End Select

            ' Generate also hides group box 3, which the first Select Case leaves visible in that
            ' mode.
            Select Case CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode
                Case PRNSELMode.Print
                    name = "PrintMultiTableDefinition1"
                Case PRNSELMode.Export
                    name = "ExportMultiTableDefinition1"
                Case PRNSELMode.Import
                    name = "ImportMultiTableDefinition1"
                Case PRNSELMode.Generate
                    UltraGroupBox3.Visible = False
                    name = "TemplateMultiTableDefinition1"
            End Select

        End With

        ' First activation: load the source tables, create a fresh working definition and build
        ' the tree from scratch.
        If _firstRun Then
            _tableOfTables = CType(_wizardForm.WizardCommunicator, PRNSELWizard).TableOfTables

            ' Tables is indexed by category and then by name, so both "Info" and "Functions" must
            ' exist among the input tables.
            _infoTable = CType(_wizardForm.WizardCommunicator, PRNSELWizard).Tables(PRNSELWizard.TableCategories.InputTables)("Info")
            _functionTable = CType(_wizardForm.WizardCommunicator, PRNSELWizard).Tables(PRNSELWizard.TableCategories.InputTables)("Functions")

            _listOfFunctions = IxviLinFunctions.GetListOfProjectFunctions(_infoTable)

            ' The new row starts with the table's column defaults, and the sorting and show-empty
            ' controls below are seeded from those defaults.
            _dataManager.LoadMeData("t0_PRNSELDefinition")

            _definitionRow = _dataManager.GetMeData("t0_PRNSELDefinition").NewRow
            _dataManager.GetMeData("t0_PRNSELDefinition").Rows.Add(_definitionRow)
            _definitionRow.Item("PRNSEL_name") = name

            ' Clearing first means no selected-table rows from another definition survive the load
            ' of this row's children through the relation.
            _dataManager.DataSet.Tables("t0_selectedTables").Clear()
            _dataManager.LoadMeDataChilds(_definitionRow.Table.ChildRelations("t0_PRNSELDefinitiont0_SelectedTables"), _definitionRow)

            _selectedTables = _dataManager.GetMeData("t0_selectedTables")

            ' Shared appearance settings go on before the page sets its own images and visibility,
            ' so the steps that follow override them.
            ModAppearance.SetGuiParametersForControls(Me.Controls, Nothing)

            UltraPictureBox1.Image = My.Resources.Input_Table_Green32
            UltraPictureBox2.Image = My.Resources.Output_Table_Yellow32
            UltraPictureBox3.Image = My.Resources.Warning_Table32
            UltraPictureBox4.Image = My.Resources.Status_Table32
            UltraPictureBox5.Image = My.Resources.History_Table32
            UltraPictureBox6.Image = My.Resources.Input_Table_Green_Empty32
            UltraPictureBox7.Image = My.Resources.Output_Table_Yellow_Empty32
            UltraPictureBox8.Image = My.Resources.Warning_Table_Empty32
            UltraPictureBox9.Image = My.Resources.Status_Table_Empty32
            UltraPictureBox10.Image = My.Resources.History_Table_Empty32

            ' The "empty" icon variants stay hidden until DoEmptyFilter decides whether empty
            ' tables are shown.
            UltraPictureBox6.Visible = False
            UltraPictureBox7.Visible = False
            UltraPictureBox8.Visible = False
            UltraPictureBox9.Visible = False
            UltraPictureBox10.Visible = False

            ' BeginUpdate/EndUpdate makes the ValueChanged and CheckedChanged handlers, which test
            ' IsUpdating, ignore these assignments, so they neither write back into the row nor
            ' touch the tree before it exists.
            If Not IsNothing(_definitionRow) Then
                With UltraOptionSet1
                    .BeginUpdate()
                    .CheckedIndex = CType(_definitionRow.Item("selection_sorting"), Integer)
                    .EndUpdate()
                End With

                With UltraCheckEditor1
                    .BeginUpdate()
                    .Checked = CType(_definitionRow.Item("selection_showEmpty"), Boolean)
                    .EndUpdate()
                End With
            End If

            ' Builds the tree and applies sorting and filters; _firstRun is still True here, so in
            ' Import mode every usable table gets checked.
            BuildListNewStyle()

            ' Publishes the working row to the form; later activations compare against it to
            ' detect a definition swapped in elsewhere.
            CType(_wizardForm, PRNSELWizardForm).CurrentDefinition = _definitionRow

            _firstRun = False
            ' Returns early, so the first run skips the re-sort and ReOrderSequence below;
            ' BuildListNewStyle has already sorted the tree.
            Exit Sub
        Else


            ' Later activation. If the form now holds a different definition row, only its
            ' selected-table rows are reloaded; the tree and its check marks are left as they are.
            If Not IsNothing(_definitionRow) Then
                If Not _definitionRow.Equals(CType(_wizardForm, PRNSELWizardForm).CurrentDefinition) Then
                    _definitionRow = CType(_wizardForm, PRNSELWizardForm).CurrentDefinition
                    _dataManager.DataSet.Tables("t0_selectedTables").Clear()
                    _dataManager.LoadMeDataChilds(_definitionRow.Table.ChildRelations("t0_PRNSELDefinitiont0_SelectedTables"), _definitionRow)

                    _selectedTables = _dataManager.GetMeData("t0_selectedTables")
                Else
                    ' Same definition: re-show its sorting choice, and lock the option set when
                    ' layout_sequence is 2, the custom layout order named by the label.
                    With Me.UltraOptionSet1
                        .BeginUpdate()
                        .CheckedIndex = CType(_definitionRow.Item("selection_sorting"), Integer)
                        If _definitionRow.Item("layout_sequence") = 2 Then
                            .Enabled = False
                            Me.UltraLabel1.Text = "(Layout order is Custom)"
                        Else
                            .Enabled = True
                            Me.UltraLabel1.Text = "Order tables by:"
                        End If
                        .EndUpdate()
                    End With
                End If
            End If

        End If


        ' Re-sorting on each return keeps the tree in line with any selection_sorting change made
        ' while the page was away.
        DoTreeSorting()

        ' Unless the layout is custom (2), each checked table's table_order is reset to its
        ' current tree position.
        If Not _definitionRow.Item("layout_sequence") = 2 Then
            ReOrderSequence()
        End If

        ' The first root node can be hidden, e.g. "Input" under sorting 0, so the view scrolls to
        ' the next visible node instead.
        If trList.Nodes(0).Visible Then
            trList.Nodes(0).BringIntoView()
        Else
            trList.Nodes(0).NextVisibleNode.BringIntoView()
        End If
        trList.Refresh()

    End Sub

    ''' <summary>
    ''' Build List in the Tree Control
    ''' </summary>
    ''' <param name="onlyUpdate"></param>
    Protected Sub BuildListNewStyle(Optional ByVal onlyUpdate As Boolean = False)
        ' A full build adds the root folders in this order: Input, Output, one DF folder per
        ' function, then Special. It then wraps each source row in a TableNode and keeps the
        ' printable ones. Special and design-function leaves are first added at root level, and
        ' DoTreeSorting then moves them into their folders. With onlyUpdate True, only the
        ' sorting, filters and folder refresh run again on the existing nodes.
        With Me.trList

            Dim nodeText As String
            Dim curProjNode As TableNode

            .BeginUpdate()

            If Not onlyUpdate Then
                .Nodes.Clear()
                _tableNodes = New List(Of UltraWinTree.UltraTreeNode)

                ' Input and Output each get one IDF or ODF subfolder per function, while DF
                ' folders sit at root level; DoTreeSorting shows only the set that fits the chosen
                ' sorting.
                .Nodes.Add("Input", "Input Tables")
                .Nodes.Add("Output", "Output Tables")

                For Each function_ID As Integer In _listOfFunctions
                    ' Each listed function ID must have a row in _functionTable, or Find returns
                    ' Nothing and the lookup fails. The LongName is wrapped in double quotes, e.g.
                    ' Pumps becomes "Pumps".
                    nodeText = Chr(34) & CType(_functionTable.Rows.Find(function_ID)("LongName"), String) & Chr(34)
                    .Nodes.Add("DF" & function_ID.ToString, nodeText)
                    .Nodes.Item("Input").Nodes.Add("IDF" & function_ID.ToString, nodeText)
                    .Nodes.Item("Output").Nodes.Add("ODF" & function_ID.ToString, nodeText)
                Next function_ID

                .Nodes.Add("Special", "Special Tables")

                ' Root folders and IDF/ODF folders get tri-state boxes so they can show a partial
                ' selection. Leaves take the plain CheckBox style set tree-wide further down, and
                ' AfterCheck and ReOrderSequence use NodeStyleResolved to tell leaves from
                ' folders.
                For Each node As UltraWinTree.UltraTreeNode In .Nodes
                    node.Override.NodeStyle = UltraWinTree.NodeStyle.CheckBoxTriState
                    node.Override.NodeAppearance.Image = My.Resources.Folder_Closed
                    node.Override.ExpandedNodeAppearance.Image = My.Resources.Folder_Open
                Next

                For Each node As UltraWinTree.UltraTreeNode In .Nodes.Item("Input").Nodes
                    node.Override.NodeStyle = UltraWinTree.NodeStyle.CheckBoxTriState
                    node.Override.NodeAppearance.Image = My.Resources.Folder_Closed
                    node.Override.ExpandedNodeAppearance.Image = My.Resources.Folder_Open
                Next

                For Each node As UltraWinTree.UltraTreeNode In .Nodes.Item("Output").Nodes
                    node.Override.NodeStyle = UltraWinTree.NodeStyle.CheckBoxTriState
                    node.Override.NodeAppearance.Image = My.Resources.Folder_Closed
                    node.Override.ExpandedNodeAppearance.Image = My.Resources.Folder_Open
                Next

                ' With short names on, the caption joins both names, e.g. ShortName T1 and
                ' LongName Flow give "T1 - Flow".
                Dim showShortNames = CType(_wizardForm.WizardCommunicator, PRNSELWizard).ShowShortNames

                For Each rowInTable As DataRow In _tableOfTables.Select

                    If showShortNames Then
                        curProjNode = New TableNode(rowInTable, _listOfFunctions, CType(rowInTable("ShortName"), String) & " - " & CType(rowInTable("LongName"), String).CorrectAmpersand())
                    Else
                        curProjNode = New TableNode(rowInTable, _listOfFunctions, CType(rowInTable("LongName"), String).CorrectAmpersand())
                    End If

                    ' Only nodes passing IsPrintable(True) enter _tableNodes, so only they are
                    ' placed, filtered, checked or ordered later.
                    If curProjNode.IsPrintable(True) Then _tableNodes.Add(curProjNode)

                Next

                ' Put the specials and relevant DFs into the correct category root node
                For Each curProjNode In _tableNodes
                    ' Leaves that are neither special nor part of a design function stay in
                    ' _tableNodes but never enter the tree.
                    If curProjNode.IsSpecial OrElse curProjNode.IsPartOfDesignFunction Then
                        curProjNode.SetTypeOfTableImage()
                        .Nodes.Add(curProjNode)
                    End If
                Next

            End If

            ' This tree-wide default applies to nodes without their own style override, which here
            ' are the TableNode leaves.
            .Override.NodeStyle = UltraWinTree.NodeStyle.CheckBox

            ' Order matters: sorting places the leaves, then the empty filter and the mode filters
            ' set Visible and Enabled. RefreshEnabledFolders must run last, because it reads the
            ' final state of the leaves.
            DoTreeSorting()
            DoEmptyFilter()

            If CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Import Then
                DoImportFilter()
                ' Only on the first build in Import mode are all usable tables checked by default;
                ' loading a definition rebuilds with _firstRun already False.
                If _firstRun Then DoSelectAllPossibleTables()
            ElseIf CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Generate Then
                DoGenerateFilter()
            End If

            RefreshEnabledFolders()

            .ShowRootLines = True
            .Override.NodeSpacingAfter = 1

            ' Expands every folder so all visible leaves can be seen without clicking.
            .ExpandAll(UltraWinTree.ExpandAllType.Always)

            If .Nodes(0).Visible Then
                .Nodes(0).BringIntoView()
            Else
                .Nodes(0).NextVisibleNode.BringIntoView()
            End If

            .EndUpdate()

        End With
    End Sub

    ''' <summary>
    ''' Places each leaf according to selection_sorting. Value 0 groups leaves under root DF
    ''' folders; value 1 splits them into Input and Output folders per function. Any other value
    ''' leaves nodes where they are. _tableNodes is sorted first, so the repositioning pass walks
    ''' the leaves in comparator order.
    ''' </summary>
    Private Sub DoTreeSorting()

        With trList
            Dim isUpdating As Boolean = .IsUpdating

            ' If the caller already holds an update, it is ended and restarted rather than nested,
            ' and left open at the end for the caller to close.
            If Not isUpdating Then
                .BeginUpdate()
            Else
                .EndUpdate()
                .BeginUpdate()
            End If

            Dim nodeColl As UltraWinTree.TreeNodesCollection
            Dim tableNode As TableNode

            Select Case CType(_definitionRow.Item("selection_sorting"), Integer)
                Case 0

                    ' Sorting 0: show the DF folders, move each leaf into its DF or Special
                    ' folder, and hide the Input/Output branch.
                    _tableNodes.Sort(AddressOf TableNode.CompareTableNodesByDF)

                    For Each function_ID As Integer In _listOfFunctions
                        .Nodes.Item("DF" & function_ID.ToString).Visible = True
                    Next

                    For Each tableNode In _tableNodes
                        If tableNode.IsSpecial Then
                            nodeColl = .Nodes.Item("Special").Nodes
                            tableNode.Reposition(nodeColl)
                        ElseIf tableNode.IsPartOfDesignFunction Then
                            nodeColl = .Nodes.Item("DF" & tableNode.DesignFunction.ToString).Nodes
                            tableNode.Reposition(nodeColl)
                        End If
                    Next

                    .Nodes.Item("Input").Visible = False
                    .Nodes.Item("Output").Visible = False

                Case 1

                    ' Sorting 1: show the Input/Output folders and their per-function subfolders,
                    ' and hide the root DF folders at the end.
                    _tableNodes.Sort(AddressOf TableNode.CompareTableNodesByIO)
                    .Nodes.Item("Input").Visible = True
                    .Nodes.Item("Output").Visible = True

                    For Each function_ID As Integer In _listOfFunctions
                        .Nodes.Item("Input").Nodes.Item("IDF" & function_ID.ToString).Visible = True
                        .Nodes.Item("Output").Nodes.Item("ODF" & function_ID.ToString).Visible = True
                    Next

                    For Each tableNode In _tableNodes
                        If tableNode.IsSpecial Then
                            nodeColl = .Nodes.Item("Special").Nodes
                            tableNode.Reposition(nodeColl)
                        ElseIf tableNode.IsPartOfDesignFunction Then
                            ' Design-function leaves whose type is neither Input nor Output are
                            ' not moved in this mode.
                            If tableNode.TableType = TableType.Input Then
                                nodeColl = .Nodes.Item("Input").Nodes.Item("IDF" & tableNode.DesignFunction.ToString).Nodes
                                tableNode.Reposition(nodeColl)
                            ElseIf tableNode.TableType = TableType.Output Then
                                nodeColl = .Nodes.Item("Output").Nodes.Item("ODF" & tableNode.DesignFunction.ToString).Nodes
                                tableNode.Reposition(nodeColl)
                            End If
                        End If
                    Next

                    For Each function_ID As Integer In _listOfFunctions
                        .Nodes.Item("DF" & function_ID.ToString).Visible = False
                    Next

            End Select

            If Not isUpdating Then .EndUpdate()

        End With
    End Sub

    ''' <summary>
    ''' Hides leaves without data unless empty tables are shown, and updates the legend to match. It
    ''' only sets Visible on leaves without data, so a leaf with data is never re-shown here. The
    ''' UNITS table is always hidden.
    ''' </summary>
    Private Sub DoEmptyFilter()
        With trList
            Dim isUpdating As Boolean = .IsUpdating
            If Not isUpdating Then .BeginUpdate()
            Dim tableNode As TableNode

            Dim showEmpty As Boolean = CType(_definitionRow.Item("selection_showEmpty"), Boolean)

            ' Import and Generate always show empty tables, whatever the stored flag says.
            If CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Import _
                 OrElse CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Generate Then
                showEmpty = True
            End If

            For Each tableNode In _tableNodes
                If Not tableNode.HasData Then
                    tableNode.Visible = showEmpty
                End If
            Next

            Dim unitColl As List(Of UltraWinTree.UltraTreeNode) = _tableNodes
            ' Find's predicate takes a TableNode, so every item in _tableNodes must be a
            ' TableNode.
            Dim unitTable As TableNode = CType(unitColl.Find(Function(x As TableNode) x.TableShortName = "UNITS"), TableNode)
            If Not IsNothing(unitTable) Then unitTable.Visible = False

            If Not isUpdating Then .EndUpdate()

            ' The first legend icon and label always follow showEmpty; the output, notices, status
            ' and journal entries only do so outside Import and Generate, where they stay hidden.
            UltraPictureBox6.Visible = showEmpty
            UltraLabel3.Visible = showEmpty

            If Not CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Import AndAlso
                Not CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Generate Then
                UltraPictureBox7.Visible = showEmpty
                UltraPictureBox8.Visible = showEmpty
                UltraPictureBox9.Visible = showEmpty
                UltraPictureBox10.Visible = showEmpty
                UltraLabel4.Visible = showEmpty
                UltraLabel5.Visible = showEmpty
                UltraLabel6.Visible = showEmpty
                UltraLabel7.Visible = showEmpty
            End If

            ' The MESSAGE placeholder in the RTF template is replaced; Chr(92) is a backslash, so
            ' "\cf2 without \cf1" prints "without" in the color table's second color (blue) and
            ' then returns to black.
            If showEmpty Then
                RichTextBox1.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}{\colortbl ;\red0\green0\blue0;\red0\green0\blue255;}\viewkind4\uc1\pard\cf1\f0\fs17 MESSAGE\par}".Replace("MESSAGE", "Input table with/" + Chr(92) + "cf2 without " + Chr(92) + "cf1 data")
                If Not CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Import AndAlso
                    Not CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Generate Then
                    RichTextBox2.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}{\colortbl ;\red0\green0\blue0;\red0\green0\blue255;}\viewkind4\uc1\pard\cf1\f0\fs17 MESSAGE\par}".Replace("MESSAGE", "Output table with/" + Chr(92) + "cf2 without " + Chr(92) + "cf1 data")
                    RichTextBox3.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}{\colortbl ;\red0\green0\blue0;\red0\green0\blue255;}\viewkind4\uc1\pard\cf1\f0\fs17 MESSAGE\par}".Replace("MESSAGE", "Notices table with/" + Chr(92) + "cf2 without " + Chr(92) + "cf1 data")
                    RichTextBox4.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}{\colortbl ;\red0\green0\blue0;\red0\green0\blue255;}\viewkind4\uc1\pard\cf1\f0\fs17 MESSAGE\par}".Replace("MESSAGE", "Status table with/" + Chr(92) + "cf2 without " + Chr(92) + "cf1 data")
                    RichTextBox5.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}{\colortbl ;\red0\green0\blue0;\red0\green0\blue255;}\viewkind4\uc1\pard\cf1\f0\fs17 MESSAGE\par}".Replace("MESSAGE", "Journal table with/" + Chr(92) + "cf2 without " + Chr(92) + "cf1 data")
                End If
            Else
                RichTextBox1.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}{\colortbl ;\red0\green0\blue0;\red0\green0\blue255;}\viewkind4\uc1\pard\cf1\f0\fs17 MESSAGE\par}".Replace("MESSAGE", "Input table with data")
                RichTextBox2.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}{\colortbl ;\red0\green0\blue0;\red0\green0\blue255;}\viewkind4\uc1\pard\cf1\f0\fs17 MESSAGE\par}".Replace("MESSAGE", "Output table with data")
                RichTextBox3.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}{\colortbl ;\red0\green0\blue0;\red0\green0\blue255;}\viewkind4\uc1\pard\cf1\f0\fs17 MESSAGE\par}".Replace("MESSAGE", "Notices table with data")
                RichTextBox4.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}{\colortbl ;\red0\green0\blue0;\red0\green0\blue255;}\viewkind4\uc1\pard\cf1\f0\fs17 MESSAGE\par}".Replace("MESSAGE", "Status table with data")
                RichTextBox5.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}{\colortbl ;\red0\green0\blue0;\red0\green0\blue255;}\viewkind4\uc1\pard\cf1\f0\fs17 MESSAGE\par}".Replace("MESSAGE", "Journal table with data")
                ' The white background is set only in the branch where empty tables are hidden.
                RichTextBox1.BackColor = System.Drawing.Color.White
            End If
        End With
    End Sub

    ''' <summary>
    ''' For Generate; Exclude specials
    ''' </summary>
    Private Sub DoGenerateFilter()
        With trList
            Dim isUpdating As Boolean = .IsUpdating
            If Not isUpdating Then .BeginUpdate()
            Dim tableNode As TableNode

            ' Hides every leaf whose type is not Input, which removes special and output tables
            ' alike; no node is ever made visible here.
            For Each tableNode In _tableNodes
                If Not (tableNode.TableType = TableType.Input) Then
                    tableNode.Visible = False
                End If
            Next
            If Not isUpdating Then .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Keeps visible only leaves whose key is in the import file's list of table names and whose
    ''' type is Input. Input tables that cannot be imported stay visible but disabled, so they
    ''' cannot be checked. A missing list counts as empty, which hides every leaf.
    ''' </summary>
    Private Sub DoImportFilter()
        Dim potentialTables As List(Of String) = CType(_wizardForm.WizardCommunicator, PRNSELWizard).GetPotentialImportedTableNames

        If IsNothing(potentialTables) Then potentialTables = New List(Of String)

        With trList
            Dim isUpdating As Boolean = .IsUpdating
            If Not isUpdating Then .BeginUpdate()

            For Each tableNode As TableNode In _tableNodes
                If potentialTables.Contains(tableNode.Key) Then
                    If tableNode.TableType <> TableType.Input Then
                        tableNode.Visible = False
                    ElseIf Not tableNode.IsImportable Then
                        tableNode.Enabled = False
                    End If
                Else
                    tableNode.Visible = False
                End If

            Next

            If Not isUpdating Then .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Checks each visible, enabled leaf. Each change fires AfterCheck, which adds the
    ''' selected-table row. The caller holds an update, so AfterCheck skips parent propagation, and
    ''' RefreshEnabledFolders fixes folder states afterwards.
    ''' </summary>
    Private Sub DoSelectAllPossibleTables()
        With Me.trList
            Dim isUpdating As Boolean = .IsUpdating
            If Not isUpdating Then .BeginUpdate()

            Dim tableNode As TableNode

            For Each tableNode In _tableNodes
                If tableNode.Visible AndAlso tableNode.Enabled Then
                    tableNode.CheckedState = CheckState.Checked
                End If
            Next

            If Not isUpdating Then .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Unchecks every hidden or disabled leaf, so a loaded definition drops tables the current
    ''' import can't take. Unlike the other helpers, it closes any open update first, so each
    ''' AfterCheck also propagates folder states, and then reopens the update. Each uncheck removes
    ''' or deletes that table's selected row.
    ''' </summary>
    Private Sub DoUnselectAllImpossibleTables()
        With Me.trList
            Dim isUpdating As Boolean = .IsUpdating
            If isUpdating Then .EndUpdate()

            For Each tableNode As TableNode In _tableNodes
                If Not tableNode.Visible OrElse Not tableNode.Enabled Then
                    tableNode.CheckedState = CheckState.Unchecked
                End If
            Next

            If isUpdating Then .BeginUpdate()
        End With
    End Sub

    ''' <summary>
    ''' A folder is enabled only if at least one direct child is visible and enabled; e.g. a DF
    ''' folder whose two tables are both hidden as empty becomes disabled. Folder check states are
    ''' then recomputed from the roots down.
    ''' </summary>
    Private Sub RefreshEnabledFolders()

        With trList

            Dim isUpdating As Boolean = .IsUpdating

            If Not isUpdating Then
                .BeginUpdate()
            End If

            Select Case CType(_definitionRow.Item("selection_sorting"), Integer)
                Case 0

                    For Each function_ID As Integer In _listOfFunctions

                        .Nodes.Item("DF" & function_ID.ToString).Enabled = False

                        If .Nodes.Item("DF" & function_ID.ToString).HasNodes Then

                            For Each dfNode As UltraWinTree.UltraTreeNode In .Nodes.Item("DF" & function_ID.ToString).Nodes
                                If dfNode.Visible AndAlso dfNode.Enabled Then
                                    .Nodes.Item("DF" & function_ID.ToString).Enabled = True
                                    Exit For
                                End If
                            Next

                        End If

                    Next

                ' In sorting 1, the Input or Output root becomes enabled as soon as any of its IDF
                ' or ODF subfolders holds a usable leaf.
                Case 1

                    .Nodes.Item("Input").Enabled = False
                    .Nodes.Item("Output").Enabled = False

                    For Each function_ID As Integer In _listOfFunctions

                        .Nodes.Item("Input").Nodes.Item("IDF" & function_ID.ToString).Enabled = False
                        .Nodes.Item("Output").Nodes.Item("ODF" & function_ID.ToString).Enabled = False

                        If .Nodes.Item("Input").Nodes.Item("IDF" & function_ID.ToString).HasNodes Then

                            For Each dfNode As UltraWinTree.UltraTreeNode In .Nodes.Item("Input").Nodes.Item("IDF" & function_ID.ToString).Nodes
                                If dfNode.Visible AndAlso dfNode.Enabled Then
                                    .Nodes.Item("Input").Nodes.Item("IDF" & function_ID.ToString).Enabled = True
                                    .Nodes.Item("Input").Enabled = True
                                    Exit For
                                End If
                            Next

                        End If

                        If .Nodes.Item("Output").Nodes.Item("ODF" & function_ID.ToString).HasNodes Then

                            For Each dfNode As UltraWinTree.UltraTreeNode In .Nodes.Item("Output").Nodes.Item("ODF" & function_ID.ToString).Nodes
                                If dfNode.Visible AndAlso dfNode.Enabled Then
                                    .Nodes.Item("Output").Nodes.Item("ODF" & function_ID.ToString).Enabled = True
                                    .Nodes.Item("Output").Enabled = True
                                    Exit For
                                End If
                            Next

                        End If

                    Next

            End Select

            .Nodes.Item("Special").Enabled = False

            If .Nodes.Item("Special").HasNodes Then
                For Each sp As UltraWinTree.UltraTreeNode In .Nodes.Item("Special").Nodes
                    If sp.Visible AndAlso sp.Enabled Then
                        .Nodes.Item("Special").Enabled = True
                        Exit For
                    End If
                Next
            End If

            ' Only visible roots are recomputed; DetermineParentsCheckState recurses into their
            ' subfolders first.
            For Each node As UltraWinTree.UltraTreeNode In .Nodes
                If node.Visible Then
                    DetermineParentsCheckState(node)
                End If
            Next

            If Not isUpdating Then
                .EndUpdate()
            End If

        End With
    End Sub

    ''' <summary>
    ''' Spreads a check change down and up. Downward (levels 0 and 1 only), checking reaches
    ''' visible, enabled children, while unchecking reaches every visible child, disabled ones too.
    ''' Upward, the parent becomes Checked if all visible enabled siblings are checked, Unchecked if
    ''' all are unchecked, and otherwise Indeterminate. The recursion up passes boolDown False, so
    ''' the parent does not push its new state back down.
    ''' </summary>
    Private Sub CalcCheckStates(ByVal utnChanged As UltraWinTree.UltraTreeNode,
                                ByVal boolUp As Boolean, ByVal boolDown As Boolean)
        Dim boolAnyChecked, boolAnyUnchecked As Boolean

        If utnChanged.Level < 2 And boolDown Then
            If utnChanged.CheckedState = CheckState.Checked Then
                For Each utnCurNode As UltraWinTree.UltraTreeNode In utnChanged.Nodes
                    If utnCurNode.Visible AndAlso utnCurNode.Enabled Then
                        utnCurNode.CheckedState = CheckState.Checked
                        CalcCheckStates(utnCurNode, False, True)
                    End If
                Next
            ElseIf utnChanged.CheckedState = CheckState.Unchecked Then
                For Each utnCurNode As UltraWinTree.UltraTreeNode In utnChanged.Nodes
                    If utnCurNode.Visible Then
                        utnCurNode.CheckedState = CheckState.Unchecked
                        CalcCheckStates(utnCurNode, False, True)
                    End If
                Next
            End If
        End If

        ' Example: three usable siblings, two checked and one unchecked, clear both flags, so the
        ' parent becomes Indeterminate. With no usable siblings both flags stay True, and Checked
        ' wins.
        If utnChanged.Level > 0 And boolUp Then
            boolAnyChecked = True
            boolAnyUnchecked = True
            For Each utnCurNode As UltraWinTree.UltraTreeNode In utnChanged.Parent.Nodes
                If utnCurNode.Visible And utnCurNode.Enabled Then
                    If utnCurNode.CheckedState = CheckState.Unchecked Then boolAnyChecked = False
                    If utnCurNode.CheckedState = CheckState.Checked Then boolAnyUnchecked = False
                    If utnCurNode.CheckedState = CheckState.Indeterminate Then
                        boolAnyChecked = False
                        boolAnyUnchecked = False
                    End If
                End If
            Next
            If boolAnyChecked Then
                utnChanged.Parent.CheckedState = CheckState.Checked
            ElseIf boolAnyUnchecked Then
                utnChanged.Parent.CheckedState = CheckState.Unchecked
            Else
                utnChanged.Parent.CheckedState = CheckState.Indeterminate
            End If

            CalcCheckStates(utnChanged.Parent, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Bottom-up recount: child folders are resolved first, then the parent's state is set from its
    ''' visible, enabled children. Unchecked is tested first, so a folder whose children are all
    ''' hidden ends up Unchecked, where CalcCheckStates would pick Checked.
    ''' </summary>
    Private Sub DetermineParentsCheckState(ByRef parentNode As UltraWinTree.UltraTreeNode)
        Dim boolAnyChecked, boolAnyUnchecked As Boolean

        If Not IsNothing(parentNode) AndAlso parentNode.HasNodes Then
            boolAnyChecked = True
            boolAnyUnchecked = True
            For Each utnCurNode As UltraWinTree.UltraTreeNode In parentNode.Nodes
                If utnCurNode.HasNodes Then
                    DetermineParentsCheckState(utnCurNode)
                End If
                If utnCurNode.Visible And utnCurNode.Enabled Then
                    If utnCurNode.CheckedState = CheckState.Unchecked Then boolAnyChecked = False
                    If utnCurNode.CheckedState = CheckState.Checked Then boolAnyUnchecked = False
                    If utnCurNode.CheckedState = CheckState.Indeterminate Then
                        boolAnyChecked = False
                        boolAnyUnchecked = False
                    End If
                End If
            Next
            If boolAnyUnchecked Then
                parentNode.CheckedState = CheckState.Unchecked
                Exit Sub
            End If
            If boolAnyChecked Then
                parentNode.CheckedState = CheckState.Checked
                Exit Sub
            End If

            parentNode.CheckedState = CheckState.Indeterminate
        End If
    End Sub

    ''' <summary>
    ''' A click on a node's text toggles its box, so the user need not hit the box itself. Clicks on
    ''' the check box or expand indicator, or inside them, are left to the tree. Clicking an
    ''' Indeterminate folder unchecks it.
    ''' </summary>
    Private Sub trList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trList.MouseClick
        Dim elementClick As UIElement = trList.UIElement.LastElementEntered
        If Not IsNothing(elementClick) Then
            If Not TypeOf (elementClick) Is CheckIndicatorUIElement AndAlso Not TypeOf (elementClick) Is ExpansionIndicatorUIElement Then
                If IsNothing(elementClick.GetAncestor(GetType(CheckIndicatorUIElement))) Then
                    If IsNothing(elementClick.GetAncestor(GetType(ExpansionIndicatorUIElement))) Then
                        Dim node As UltraWinTree.UltraTreeNode = elementClick.GetContext(GetType(UltraWinTree.UltraTreeNode))
                        If Not IsNothing(node) AndAlso node.Enabled Then

                            If node.CheckedState = CheckState.Indeterminate Or node.CheckedState = CheckState.Checked Then
                                node.CheckedState = CheckState.Unchecked
                            Else
                                node.CheckedState = CheckState.Checked
                            End If

                        End If

                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' When no update is open, the change comes straight from the user. In that case an
    ''' Indeterminate state is turned into Unchecked and spread both ways inside one update, so the
    ''' nested AfterCheck calls skip this block. After that, unless a definition is being loaded, a
    ''' leaf's change is written to _selectedTables.
    ''' </summary>
    Private Sub trList_AfterCheck(ByVal sender As Object, ByVal e As UltraWinTree.NodeEventArgs) Handles trList.AfterCheck

        If Not IsNothing(e.TreeNode) Then

            If Not trList.IsUpdating Then
                With trList
                    .BeginUpdate()

                    If e.TreeNode.CheckedState = CheckState.Indeterminate Then e.TreeNode.CheckedState = CheckState.Unchecked
                    CalcCheckStates(e.TreeNode, True, True)

                    .ActiveNode = e.TreeNode
                    .EndUpdate()
                End With
            End If

            If Not _isLoading Then
                If e.TreeNode.NodeStyleResolved = UltraWinTree.NodeStyle.CheckBox Then
                    ' Selected rows are keyed by the definition's first column together with the
                    ' leaf's key.
                    Dim selTableRow As DataRow = _selectedTables.Rows.Find({_definitionRow.Item(0), e.TreeNode.Key})
                    Dim treeNodeSave As UltraWinTree.UltraTreeNode

                    If e.TreeNode.CheckedState = CheckState.Checked Then
                        If IsNothing(selTableRow) Then
                            selTableRow = _selectedTables.NewRow
                            selTableRow.SetParentRow(_definitionRow)
                            selTableRow.Item("table_name") = e.TreeNode.Key

                            ' Any open update is closed and reopened before the tree index is
                            ' read, and TopNode is saved and restored, so the view keeps its
                            ' scroll position.
                            If trList.IsUpdating Then
                                trList.EndUpdate()
                                trList.BeginUpdate()
                            End If

                            treeNodeSave = trList.TopNode
                            selTableRow.Item("table_order") = TableNode.GetAbsoluteIndexInTree(e.TreeNode)
                            ' Under a custom layout, the new table is placed 1000 past its tree
                            ' index, e.g. index 12 is stored as 1012.
                            If _definitionRow.Item("layout_sequence") = 2 Then selTableRow.Item("table_order") += 1000
                            trList.TopNode = treeNodeSave

                            _selectedTables.Rows.Add(selTableRow)
                        Else
                            ' An existing row is only marked Modified; its stored table_order is
                            ' kept.
                            selTableRow.SetModified()
                        End If
                    ElseIf e.TreeNode.CheckedState = CheckState.Unchecked Then
                        If Not IsNothing(selTableRow) Then
                            ' A row added in this session is removed outright, leaving no trace. A
                            ' row loaded from the store is marked Deleted, so saving can remove it
                            ' there.
                            If selTableRow.RowState = DataRowState.Added Then
                                _selectedTables.Rows.Remove(selTableRow)
                                selTableRow = Nothing
                            Else
                                selTableRow.Delete()
                            End If
                        End If
                    End If

                    ' Any leaf change enables saving; btnSaveDefinition_Click decides afterwards
                    ' whether the button stays enabled.
                    btnSaveDefinition.Enabled = True

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Walks the tree recursively. Each node without children is treated as a table and checked
    ''' exactly when a selected row exists for its key under the current definition. Callers set
    ''' _isLoading first, so the resulting AfterCheck calls do not write rows back.
    ''' </summary>
    Protected Sub CheckSelectedTables(ByRef nodeCollection As UltraWinTree.TreeNodesCollection)

        If Not IsNothing(nodeCollection) Then

            For Each node As UltraWinTree.UltraTreeNode In nodeCollection
                If Not node.HasNodes Then
                    If _selectedTables.Rows.Contains({_definitionRow.Item(0), node.Key}) Then
                        node.CheckedState = CheckState.Checked
                    Else
                        node.CheckedState = CheckState.Unchecked
                    End If
                Else
                    CheckSelectedTables(node.Nodes)
                End If
            Next

        End If

    End Sub

#Region "Control Definitions"

    ''' <summary>
    ''' Loads a saved definition chosen in the dialog. The name comes from the list selection, or
    ''' else from the combo box. A definition from the secondary store is copied into the primary
    ''' tables, so later edits and saves go to the current store. The tree is then rebuilt and
    ''' checked from the loaded rows.
    ''' </summary>
    Private Sub btnLoadDefinition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadDefinition.Click

        Dim dlgLoadDefinition As dialogPRNSELDefinition

        Dim definitionTable As DataTable = _dataManager.GetMeData("t0_PRNSELDefinition")

        dlgLoadDefinition = New dialogPRNSELDefinition(dialogPRNSELDefinition.DialogType.Open, definitionTable, _wizardForm)

        If dlgLoadDefinition.ShowDialog = DialogResult.OK Then

            ' RejectChanges throws away unsaved edits in both tables, and it removes rows that
            ' were only added, such as the fresh working definition.
            _selectedTables.RejectChanges()
            definitionTable.RejectChanges()

            Dim filterExpression As String
            Dim definitionName As String = ""
            Dim foundRows() As DataRow

            Dim loadedDataLayer As IxviLin.Wizards.DataLayer.DataLayer
            Dim loadSecondary As Boolean = False
            If dlgLoadDefinition.UltraListView1.SelectedItems.Count > 0 Then
                definitionName = dlgLoadDefinition.UltraListView1.SelectedItems(0).Value.ToString
            ElseIf Not IsNothing(dlgLoadDefinition.UltraComboEditor1.SelectedItem) Then
                definitionName = dlgLoadDefinition.UltraComboEditor1.SelectedItem.DisplayText
            End If

            ' Loading from the secondary store reads that store's definitions; the copy into the
            ' primary tables happens further down.
            If dlgLoadDefinition.UltraComboEditor3.SelectedItem.DataValue.ToString = "Secondary" Then
                loadedDataLayer = dlgLoadDefinition.GetDataLayerSecondary()
                definitionTable = loadedDataLayer.GetMeData("t0_PRNSELDefinition")
                loadSecondary = True
            Else
                loadedDataLayer = _dataManager
            End If

            ' Single quotes are doubled for the DataTable filter syntax, e.g. Pump's becomes
            ' 'Pump''s'.
            filterExpression = "PRNSEL_name='" & definitionName.Replace("'", "''") & "'"
            foundRows = definitionTable.Select(filterExpression)

            ' An empty result array has an upper bound of -1, which means no definition matched
            ' the name.
            If foundRows.GetUpperBound(0) < 0 Then
                MsgBox("Error: Unable to load selected definition, please contact the developer.")
                dlgLoadDefinition.Dispose()
                Exit Sub
            End If

            _definitionRow = foundRows(0)

            loadedDataLayer.DataSet.Tables("t0_selectedTables").Clear()
            loadedDataLayer.LoadMeDataChilds(_definitionRow.Table.ChildRelations("t0_PRNSELDefinitiont0_SelectedTables"), _definitionRow)

            _selectedTables = loadedDataLayer.GetMeData("t0_selectedTables")

            If loadSecondary Then
                Dim foundDefinitionRow As DataRow = _definitionRow
                Dim foundSelectedRows() As DataRow = _selectedTables.Select
                Dim newSelectedRow As DataRow

                _definitionRow = _dataManager.GetMeData("t0_PRNSELDefinition").NewRow
                _dataManager.GetMeData("t0_PRNSELDefinition").Rows.Add(_definitionRow)

                ' Columns from index 1 onward are copied, so the new row keeps its own column 0,
                ' the value used as the first half of selected-table keys.
                For i As Integer = 1 To foundDefinitionRow.Table.Columns.Count - 1
                    _definitionRow.Item(i) = foundDefinitionRow.Item(i)
                Next

                _dataManager.DataSet.Tables("t0_selectedTables").Clear()
                _selectedTables = _dataManager.GetMeData("t0_selectedTables")

                For Each foundSelectedRow As DataRow In foundSelectedRows
                    newSelectedRow = _selectedTables.NewRow
                    ' ItemArray copies every field, including the old parent key; SetParentRow
                    ' then points the copy at the new definition row.
                    newSelectedRow.ItemArray = foundSelectedRow.ItemArray
                    newSelectedRow.SetParentRow(_definitionRow)
                    _selectedTables.Rows.Add(newSelectedRow)
                Next

            End If

            ' Below 2, layout_sequence just follows selection_sorting and the user may re-sort; 2
            ' means a custom order, so sorting is locked.
            If _definitionRow.Item("layout_sequence") < 2 Then
                _definitionRow.Item("layout_sequence") = _definitionRow.Item("selection_sorting")
                Me.UltraOptionSet1.Enabled = True
                Me.UltraLabel1.Text = "Order tables by:"
            Else
                Me.UltraOptionSet1.Enabled = False
                Me.UltraLabel1.Text = "(Layout order is Custom)"
            End If

            CType(_wizardForm, PRNSELWizardForm).CurrentDefinition = _definitionRow

            Select Case CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode
                Case PRNSELMode.Print
                    _wizardForm.Text = "Multi Table: Print (" & definitionName & ")"
                Case PRNSELMode.Export
                    _wizardForm.Text = "Multi Table: Export (" & definitionName & ")"
                Case PRNSELMode.Import
                    _wizardForm.Text = "Multi Table: Import (" & definitionName & ")"
                Case PRNSELMode.Generate
                    _wizardForm.Text = "Multi Table: Template (" & definitionName & ")"
            End Select


            ' The controls are updated inside BeginUpdate/EndUpdate so their change handlers
            ' ignore the assignments.
            If Not IsNothing(_definitionRow) Then
                With UltraOptionSet1
                    .BeginUpdate()
                    .CheckedIndex = CType(_definitionRow.Item("selection_sorting"), Integer)
                    .EndUpdate()
                End With

                With UltraCheckEditor1
                    .BeginUpdate()
                    .Checked = CType(_definitionRow.Item("selection_showEmpty"), Boolean)
                    .EndUpdate()
                End With
            End If
            ' Full rebuild; _firstRun is already False, so Import mode does not auto-check
            ' everything here.
            BuildListNewStyle()

            ' Guarding with _isLoading stops AfterCheck and ReOrderSequence from writing back into
            ' _selectedTables while saved check marks are applied.
            _isLoading = True

            CheckSelectedTables(trList.Nodes)

            If trList.Nodes(0).Visible Then
                trList.Nodes(0).BringIntoView()
            Else
                trList.Nodes(0).NextVisibleNode.BringIntoView()
            End If

            _isLoading = False

            ' Runs after the guard is lifted, so table_order is renumbered from the new tree
            ' positions unless the layout is custom.
            If _definitionRow.Item("layout_sequence") < 2 Then
                ReOrderSequence()
            End If

            ' In Import mode, saved tables that this import file can't supply are unchecked, which
            ' removes their rows.
            If CType(_wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode = PRNSELMode.Import Then
                DoUnselectAllImpossibleTables()
            End If


        End If

        dlgLoadDefinition.Dispose()
    End Sub

    ''' <summary>
    ''' Ignores changes made inside BeginUpdate. It stores the chosen sorting, which layout_sequence
    ''' follows unless it is custom (2). It then re-sorts, refreshes the folder states and renumbers
    ''' the table order.
    ''' </summary>
    Private Sub UltraOptionSet1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraOptionSet1.ValueChanged
        If Not IsNothing(_definitionRow) Then
            With UltraOptionSet1
                If Not .IsUpdating Then
                    _definitionRow.Item("selection_sorting") = .CheckedIndex
                    If _definitionRow.Item("layout_sequence") < 2 Then _definitionRow.Item("layout_sequence") = .CheckedIndex
                    DoTreeSorting()
                    RefreshEnabledFolders()
                    btnSaveDefinition.Enabled = True
                    Me.Refresh()

                    ReOrderSequence()

                    If trList.Nodes(0).Visible Then
                        trList.Nodes(0).BringIntoView()
                    Else
                        trList.Nodes(0).NextVisibleNode.BringIntoView()
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub ReOrderSequence()
        ' Adjusts the table order to be equal to the nodes visible order

        With Me.trList
            Dim selTableRow As DataRow

            ' Only checked leaves are renumbered, so each must already have a row; AfterCheck adds
            ' one whenever a leaf is checked outside loading. GetAbsoluteIndexInTree ties the
            ' order to the current sorting's layout.
            If Not _isLoading Then
                For Each node As UltraWinTree.UltraTreeNode In _tableNodes
                    If node.NodeStyleResolved = UltraWinTree.NodeStyle.CheckBox Then
                        If node.CheckedState = CheckState.Checked Then
                            selTableRow = _selectedTables.Rows.Find({_definitionRow.Item(0), node.Key})
                            If Not IsNothing(selTableRow) Then
                                selTableRow.Item("table_order") = TableNode.GetAbsoluteIndexInTree(node)
                            Else
                                MsgBox("This is embarrassing, I should not come here!")
                            End If
                        End If
                    End If
                Next
            End If

        End With

    End Sub

    ''' <summary>
    ''' Stores the flag, then reruns only the empty filter and the folder refresh; placement does
    ''' not change. Hiding a checked empty table does not uncheck it, so its selected row stays.
    ''' </summary>
    Private Sub UltraCheckEditor1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraCheckEditor1.CheckedChanged
        If Not IsNothing(_definitionRow) Then
            With UltraCheckEditor1
                If Not .IsUpdating Then
                    _definitionRow.Item("selection_showEmpty") = (.CheckState = CheckState.Checked)
                    DoEmptyFilter()
                    RefreshEnabledFolders()

                    If trList.Nodes(0).Visible Then
                        trList.Nodes(0).BringIntoView()
                    Else
                        trList.Nodes(0).NextVisibleNode.BringIntoView()
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Saves through the form, then keeps the button enabled only while changes remain in the
    ''' selected tables or the definition row.
    ''' </summary>
    Private Sub btnSaveDefinition_Click(sender As Object, e As EventArgs) Handles btnSaveDefinition.Click
        CType(_wizardForm, PRNSELWizardForm).SaveDefinition(_definitionRow, _selectedTables)
        If Not IsNothing(_definitionRow) Then
            If Not IsNothing(_selectedTables.GetChanges) OrElse _definitionRow.RowState <> DataRowState.Unchanged Then
                btnSaveDefinition.Enabled = True
            Else
                btnSaveDefinition.Enabled = False
            End If
        Else
            btnSaveDefinition.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Moves focus from the read-only legend boxes to the layout panel, so no caret appears in
    ''' them.
    ''' </summary>
    Private Sub RichTextBox_GotFocus(sender As Object, e As EventArgs) Handles RichTextBox1.GotFocus, RichTextBox2.GotFocus, RichTextBox3.GotFocus, RichTextBox4.GotFocus, RichTextBox5.GotFocus
        TableLayoutPanel2.Focus()
    End Sub
#End Region


End Class
