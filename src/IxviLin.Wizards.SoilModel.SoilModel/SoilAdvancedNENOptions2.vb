' Lets the user set three advanced options per soil point: top soil load, installation method and
' deformation speed. Each option has an at-ident column (suffix 1) and an optional after-ident
' column (suffix 2). ActivatePage reloads the data, fills the at-ident defaults, builds a tree
' with one node per soil point and decides which options the combo offers. Selecting nodes copies
' row values into the two option sets; changing an option set writes to every selected row,
' redraws the node images and saves the table at once. The combo index decides which column pair
' every reader and writer uses, so it is shared state across WriteFields, SelectItems, both
' ValueChanged handlers and SetCorrectImages.
Imports IxviLin.Common.UI.Messages
Imports IxviLin.Wizards.Core.ModAppearance
Imports IxviLin.Wizards.SoilModel.Core

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinEditors

Public Class SoilAdvancedNENOptions2
    Inherits IxviLin.Wizards.Core.WizardPage

    ' Soil points table
    Private _soilPoints As DataTable
    ' Store row during loading of data, but don't save afterwards
    Private _NENQuestionRow As DataRow

    Public Sub New()
        InitializeComponent()
        ' The handler is attached after InitializeComponent, once optAdvanced2 exists; it gives
        ' the user a way to empty the after-ident value.
        AddHandler optAdvanced2.MouseClick, AddressOf optAdvanced2_MouseClick
    End Sub

    Protected Overrides Sub ActivatePage(ByRef wizardForm As IxviLin.Wizards.Core.WizardForm, ByRef dataManager As IxviLin.Wizards.DataLayer.DataLayer)
        ' _dataManager is used only after the base call has received the wizard's data manager.
        MyBase.ActivatePage(wizardForm, dataManager)

        'Set temp variables
        _tableName = "x0_SoilPoints"
        ' With sort and filter both blank, BuildList takes every row in table order, which is the
        ' ID_number order of the load query below.
        _sortString = ""
        _filterString = ""

        'First reload all data again
        _dataManager.LoadMeData("x0_PleInput")
        ' These two tables must be loaded before Rows.Find(6) and NENQuestionResult read them
        ' further down.
        _dataManager.LoadMeData("x0_Question")
        _dataManager.LoadMeData("x0_QuestionResults")

        'Load data into temp table because updates are to be made that should not be saved automatically
        _dataManager.LoadMeDataFreestyle("x0_SoilPoints", "SELECT [x0_SoilPoints].* FROM [x0_SoilPoints] LEFT JOIN [x0_PleInput] ON [x0_PleInput].Input_id = [x0_SoilPoints].ident_id ORDER BY ID_number ASC")
        _soilPoints = _dataManager.GetMeData(_tableName)

        'First set all null values to zero
        SetDefaults(_soilPoints)

        ' Now add items to control
        With cmbAdvancedSettings
            ' While the combo is updating, cmbAdvancedSettings_ValueChanged returns at once, so
            ' adding items does not rebuild the option sets half-way.
            .BeginUpdate()
            .Items.Clear()
            ' Get row
            _NENQuestionRow = _dataManager.GetMeData("x0_Question").Rows.Find(6)
            ' The item data values 0, 1 and 2 equal the item positions, and every handler on this
            ' page maps SelectedIndex 0, 1 and 2 to the soilnb, install_method and
            ' deformation_speed columns.
            .Items.Add(0I, "Top soil load [SOILNB]") 'Always first option
            ' Get NENQuestionResult
            If IsNothing(_NENQuestionRow) Then
                ' Without the question row, both extra options are offered anyway and the user is
                ' told so.
                .Items.Add(1I, "Installation method")
                .Items.Add(2I, "Deformation speed")
                BugMsg("Data is missing, most likely the project is not correctly upgraded to the latest version." + vbNewLine + vbNewLine +
                       "Only the default calculation methodology will be available.", "NENQuestionRow is not available in SoilAdvancedNENOptions2.ActivatePage()", True)
            Else
                ' NENQuestionResult returns only 0 or 1: 0 leaves top soil load as the only
                ' choice, 1 adds the other two.
                Select Case NENQuestionResult
                    Case 0
                        'do nothing
                    Case 1
                        .Items.Add(1I, "Installation method")
                        .Items.Add(2I, "Deformation speed")
                End Select
            End If
            .EndUpdate()
            ' Choosing the first item after EndUpdate lets cmbAdvancedSettings_ValueChanged run,
            ' which fills both option sets and the legend before the tree is built.
            .SelectedIndex = 0
        End With

        'Set the page to selection mode since this should be the default mode.
        PageMode = IxviLin.Wizards.Core.WizardPageMode.ShowNonItem

        'Set Gui parameters and events
        SetGuiParametersForControls(Controls, Nothing)

        'Now build list
        BuildList()

        'Set correct images according to value of table, so that you can immediately add other advanced settings
        SetCorrectImages()

        ' Set focus on first item
        With trList
            ' Selecting the first node raises AfterSelect, which fills the option sets from that
            ' row unless _isLoading is set.
            If .Nodes.Count > 0 Then .Nodes(0).Selected = True
        End With

        'If read-only, disable all fields
        If IsReadOnly Then
            ' This text is set only in read-only mode.
            PageInformation = "The specified advanced calculation options for the Soil Model Wizard calculation."
            ' Only the option sets are locked; the combo and tree stay usable, so each option kind
            ' can still be viewed.
            DisableFields(boolLocked:=True)
        End If
    End Sub

    ''' <summary>
    ''' Only the at-ident columns get defaults. The after-ident columns stay null because null means
    ''' no separate value. These assignments mark the rows as modified, so the next save of the table
    ''' writes the defaults too: SaveTable here, or OK on page 3 (SoilPointsPage).
    ''' </summary>
    Friend Shared Sub SetDefaults(ByVal soilPoints As DataTable)
        ' Select() with no arguments returns the current rows, so rows marked deleted are skipped.
        For Each row As DataRow In soilPoints.Select
            If IsDBNull(row.Item("soilnb1")) Then row.Item("soilnb1") = EnumSoilNB.Neutral
            If IsDBNull(row.Item("install_method1")) Then row.Item("install_method1") = EnumInstallationMethod.TrenchUnCompressed
            If IsDBNull(row.Item("deformation_speed1")) Then row.Item("deformation_speed1") = EnumDeformationSpeed.Slow
        Next
    End Sub

    ''' <summary>
    ''' Redraws the image of every soil point node for the option chosen in the combo; rows without
    ''' a node are ignored by the per-row overload.
    ''' </summary>
    Protected Overridable Sub SetCorrectImages()
        If trList.Nodes.Count <> 0 Then
            Dim tl As UltraTree = trList
            For Each row As DataRow In _soilPoints.Select
                SetCorrectImages(row)
            Next
        End If
    End Sub

    ''' <summary>
    ''' In read-only mode an editable mode request becomes ReadOnlyMode. Only ShowEditableItem
    ''' unlocks the option sets; every other mode locks them. The result is always True.
    ''' </summary>
    Protected Overrides Function DoActionsForPage(ByVal pageMode As IxviLin.Wizards.Core.WizardPageMode) As Boolean
        If IsReadOnly AndAlso (pageMode = IxviLin.Wizards.Core.WizardPageMode.ShowEditableItem _
                            Or pageMode = IxviLin.Wizards.Core.WizardPageMode.ShowEditableItem) Then
            'If read-only then do NOT change the page mode to 'saved' because changes can not be saved
            pageMode = IxviLin.Wizards.Core.WizardPageMode.ReadOnlyMode
        End If

        'Set gui elements depending on new page mode
        Select Case pageMode
            Case IxviLin.Wizards.Core.WizardPageMode.ShowEditableItem, IxviLin.Wizards.Core.WizardPageMode.ShowEditableItem
                DisableFields(boolLocked:=False)
            Case Else
                DisableFields(boolLocked:=True)
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Only the two option sets are switched; the tree and combo keep their state.
    ''' </summary>
    Protected Overridable Sub DisableFields(ByVal boolLocked As Boolean)
        optAdvanced1.Enabled = Not boolLocked
        optAdvanced2.Enabled = Not boolLocked
    End Sub


    ''' <summary>
    ''' Picks the rows for the tree from the filter and sort strings and hands them to the array
    ''' overload.
    ''' </summary>
    Protected Sub BuildList(Optional ByVal onlyUpdate As Boolean = False)

        'Create array
        If _dataManager IsNot Nothing Then
            ' In Visual Basic a string compared with Nothing is compared with an empty string, so
            ' these tests only ask whether the trimmed filter or sort string is blank.
            If Trim(_filterString) <> Nothing And Trim(_sortString) <> Nothing Then
                Dim rows As DataRow() = _soilPoints.Select(_filterString, _sortString)
                BuildList(rows, onlyUpdate)
            ElseIf Trim(_filterString) = Nothing And Trim(_sortString) = Nothing Then
                'Get all values
                Dim rows As New List(Of DataRow)
                ' Rows keeps table order, which here is the ORDER BY of the load query.
                For Each row As DataRow In _soilPoints.Rows
                    rows.Add(row)
                Next
                Dim arrayOfRows As DataRow() = rows.ToArray
                BuildList(arrayOfRows, onlyUpdate)
            ElseIf Trim(_filterString) <> Nothing Then
                Dim rows As DataRow() = _soilPoints.Select(_filterString)
                BuildList(rows, onlyUpdate)
            ElseIf Trim(_sortString) <> Nothing Then
                Dim rows As DataRow() = _soilPoints.Select(Nothing, _sortString)
                BuildList(rows, onlyUpdate)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A full build clears and refills the tree. An update hides every node, shows or adds one per
    ''' row, removes the still hidden ones, then moves each node to its row's index. Example: nodes
    ''' A, B, C and rows C, A leave B hidden and removed, put C at 0 and A at 1, and keep the
    ''' selected state of each.
    ''' </summary>
    Protected Sub BuildList(ByRef aRows() As DataRow, Optional ByVal onlyUpdate As Boolean = False)

        With trList
            .BeginUpdate()

            Dim tn As Infragistics.Win.UltraWinTree.UltraTreeNode
            'Clear list if entire list is loaded, not only updated
            If Not onlyUpdate Then
                'Clear list
                .Nodes.Clear()
                'Rebuild list
                For Each row As DataRow In aRows
                    ' GetSelectedNodeRow later splits this key on "/" and passes the parts to
                    ' Rows.Find, so the key has to hold the primary key values in key order.
                    .Nodes.Add(GetKey(row), GetDescription(row))
                Next
            Else
                'Clear selection
                .SelectedNodes.Clear()
                'Assume all nodes should be deleted
                For Each tn In .Nodes
                    ' Hidden here marks a node for removal unless a row below makes it visible
                    ' again.
                    tn.Visible = False
                Next
                'Rebuild list, only updating
                For r As Integer = 0 To aRows.GetUpperBound(0)
                    Dim row As DataRow = aRows(r)
                    tn = .GetNodeByKey(GetKey(row))
                    If Not IsNothing(tn) Then
                        'Update node. NOTE Only time when SortOrder may change therefore, time to reposition
                        tn.Text = GetDescription(row)
                        ' A node found again for a row is kept and gets fresh text.
                        tn.Visible = True
                    Else
                        'Add node
                        .Nodes.Add(GetKey(row), GetDescription(row))
                    End If
                Next
                'Delete nodes that do not set visible
                Dim nodesNotVisible As New List(Of Infragistics.Win.UltraWinTree.UltraTreeNode)
                ' Nodes are collected first so the Nodes collection is not changed while it is
                ' being walked.
                For Each tn In .Nodes
                    If Not tn.Visible Then
                        nodesNotVisible.Add(tn)
                    End If
                Next
                'Delete
                For Each tn In nodesNotVisible
                    ' The node leaves the selection before it is removed from the tree.
                    tn.Selected = False
                    tn.Remove()
                Next
                nodesNotVisible.Clear()
                nodesNotVisible = Nothing
                'Reposition last nodes to sort correctly
                For r As Integer = 0 To aRows.GetUpperBound(0)
                    Dim row As DataRow = aRows(r)
                    tn = .GetNodeByKey(GetKey(row))
                    If Not IsNothing(tn) Then
                        'Store selection and reposition
                        Dim wasSelected As Boolean = tn.Selected
                        ' r is the row's position in aRows, so after this loop the node order
                        ' matches the row order.
                        tn.Reposition(.Nodes, r)
                        'Reselect 
                        tn.Selected = Nothing
                        tn.Selected = wasSelected
                    End If
                Next
            End If
            .EndUpdate()
            ' Refresh redraws the tree once after all changes made during BeginUpdate.
            .Refresh()
        End With
    End Sub

    Protected Function GetDescription(ByRef oRow As DataRow) As String
        'oRow should have tablename "x0_SoilPoints" or any other table
        Dim tableName As String = oRow.Table.TableName
        Select Case tableName
            ' A soil point shows the ID_string of its parent row in x0_PleInput through the named
            ' relation, or no text when it has no parent.
            Case _tableName 'table is soilpoints
                Dim aRow As DataRow = oRow.GetParentRow("x0_PleInput_x0_SoilPoints")
                If Not IsNothing(aRow) Then
                    Return CStr(aRow.Item("ID_string"))
                Else
                    Return Nothing
                End If
            Case "x0_PleInput"
                Return oRow("ID_string").ToString
            Case "x0_Profile"
                Return oRow("profile_name").ToString
            Case Else
                Return Nothing
        End Select
    End Function

    Protected Function GetKey(ByRef oRow As DataRow) As String
        ' The shared DataLayer.GetKey builds the key, so the same row always gives the same node
        ' key for GetNodeByKey.
        Return IxviLin.Wizards.DataLayer.DataLayer.GetKey(oRow)
    End Function

    Private Sub trList_AfterSelect(sender As Object, e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles trList.AfterSelect
        ' Selection changes made while the page is loading do not touch the option sets or the
        ' page mode.
        If _isLoading Then Exit Sub
        ' One node fills the fields from its row, several nodes show only the values they share,
        ' and none clears the fields.
        If trList.SelectedNodes.Count = 1 Then
            'Set page mode for selecting one item
            SelectItem()
        ElseIf trList.SelectedNodes.Count > 1 Then
            'Set page mode for selecting one item
            SelectItems()
        Else
            'Clear fields
            ClearFields()
            'No nodes selected, so clear fields
            PageMode = IxviLin.Wizards.Core.WizardPageMode.ShowNonItem
        End If
        ' Always set focus, everywhere
        trList.Focus()
    End Sub

    ''' <summary>
    ''' GetSelectedNodeRow gives Nothing when the key does not match a row; WriteFields then leaves
    ''' the fields unchanged, but the page still becomes editable.
    ''' </summary>
    Protected Overridable Sub SelectItem()
        'Get selected node
        Dim itemRow As DataRow = GetSelectedNodeRow
        'Fill grid
        WriteFields(itemRow)
        PageMode = IxviLin.Wizards.Core.WizardPageMode.ShowEditableItem
    End Sub

    ''' <summary>
    ''' Checks each option set for one value shared by all selected rows and checks it, or shows -1
    ''' when the values differ. Example: at-ident values 1, 1, 0 stop at the third row and leave
    ''' nothing checked. With no rows the loops do nothing and both sets end at -1. It is also
    ''' called after a combo change, whatever the selection.
    ''' </summary>
    Protected Overridable Sub SelectItems()
        'Variables
        Dim selectedAdvancedSetting As Integer = -1
        Dim itemAdvancedSetting As Integer = 0
        Dim isNull As Boolean = False
        Dim nullSeen As Boolean = False
        Dim isHomogeneous As Boolean = True

        Dim itemRows As DataRow() = GetSelectedNodeRows()

        For Each itemRow In itemRows
            Select Case cmbAdvancedSettings.SelectedIndex
                Case 0
                    ' CInt on DBNull throws, so this pass relies on SetDefaults having filled
                    ' every at-ident column.
                    itemAdvancedSetting = CInt(itemRow.Item("soilnb1"))
                Case 1
                    itemAdvancedSetting = CInt(itemRow.Item("install_method1"))
                Case 2
                    itemAdvancedSetting = CInt(itemRow.Item("deformation_speed1"))
            End Select
            'Process
            If selectedAdvancedSetting < 0 Then
                selectedAdvancedSetting = CInt(itemAdvancedSetting)
            ElseIf itemAdvancedSetting <> selectedAdvancedSetting Then
                isHomogeneous = False
                Exit For
            End If
        Next

        'Write info to the form
        With optAdvanced1
            ' Setting CheckedIndex inside BeginUpdate makes optAdvanced1_ValueChanged return at
            ' once, so showing the value does not write it back to the rows.
            .BeginUpdate()
            If isHomogeneous Then
                .CheckedIndex = selectedAdvancedSetting
            Else
                .CheckedIndex = -1
            End If
            .EndUpdate()
        End With

        ' The after-ident pass starts fresh; unlike the first pass it must allow for nulls.
        selectedAdvancedSetting = -1
        isHomogeneous = True

        For Each itemRow In GetSelectedNodeRows()
            Select Case cmbAdvancedSettings.SelectedIndex
                Case 0
                    isNull = IsDBNull(itemRow.Item("soilnb2"))
                Case 1
                    isNull = IsDBNull(itemRow.Item("install_method2"))
                Case 2
                    isNull = IsDBNull(itemRow.Item("deformation_speed2"))
            End Select

            ' A null together with a value makes the set mixed. Example: null, 1 and 1, null both
            ' show nothing. All rows null leaves -1, so nothing is checked.
            If isNull Then
                'row is null, meaning no options are selected
                If selectedAdvancedSetting >= 0 Then
                    'Other rows do have a value being selected, so selections ain't homegeneous
                    isHomogeneous = False
                    Exit For
                Else
                    'Go to next iteration
                    nullSeen = True
                    Continue For
                End If
            End If

            ' A row with a value after an earlier null row makes the set mixed.
            If nullSeen Then
                isHomogeneous = False
                Exit For
            End If

            Select Case cmbAdvancedSettings.SelectedIndex
                Case 0
                    itemAdvancedSetting = CInt(itemRow.Item("soilnb2"))
                Case 1
                    itemAdvancedSetting = CInt(itemRow.Item("install_method2"))
                Case 2
                    itemAdvancedSetting = CInt(itemRow.Item("deformation_speed2"))
            End Select

            'Process
            If selectedAdvancedSetting < 0 Then
                selectedAdvancedSetting = CInt(itemAdvancedSetting)
            ElseIf itemAdvancedSetting <> selectedAdvancedSetting Then
                isHomogeneous = False
                Exit For
            End If
        Next

        'Write info to the form
        With optAdvanced2
            ' As for optAdvanced1, BeginUpdate keeps the displayed value from being written back
            ' to the rows.
            .BeginUpdate()
            If isHomogeneous Then
                .CheckedIndex = selectedAdvancedSetting
            Else
                .CheckedIndex = -1
            End If
            .EndUpdate()
        End With

        PageMode = IxviLin.Wizards.Core.WizardPageMode.ShowEditableItem

    End Sub

    ''' <summary>
    ''' Shows one row's values: the at-ident value always, the after-ident value only when it is not
    ''' null, or no check when it is null. The columns are chosen by the combo index.
    ''' </summary>
    Protected Overridable Sub WriteFields(ByRef itemRow As DataRow)

        'Goal is to show value of cmbAdvancedSettings.SelectedIndex / item ID in both optAdvanced fields

        If Not IsNothing(itemRow) Then
            Dim itemAdvancedSetting As Integer = 0
            Dim isNull As Boolean = False

            'Write value for optAdvanced1
            Select Case cmbAdvancedSettings.SelectedIndex
                Case 0
                    ' The at-ident columns are read without a null check because SetDefaults
                    ' filled them on activation.
                    itemAdvancedSetting = CInt(itemRow.Item("soilnb1"))
                Case 1
                    itemAdvancedSetting = CInt(itemRow.Item("install_method1"))
                Case 2
                    itemAdvancedSetting = CInt(itemRow.Item("deformation_speed1"))
                Case Else
            End Select

            With optAdvanced1
                .BeginUpdate()
                ' The value is used as the position of the checked item, so data values and
                ' positions must match.
                .CheckedIndex = CInt(itemAdvancedSetting)
                .EndUpdate()
            End With

            'Write value for optAdvanced2
            Select Case cmbAdvancedSettings.SelectedIndex
                Case 0
                    isNull = IsDBNull(itemRow.Item("soilnb2"))
                Case 1
                    isNull = IsDBNull(itemRow.Item("install_method2"))
                Case 2
                    isNull = IsDBNull(itemRow.Item("deformation_speed2"))
                Case Else
            End Select
            If Not isNull Then
                'get new value
                Select Case cmbAdvancedSettings.SelectedIndex
                    Case 0
                        itemAdvancedSetting = CInt(itemRow.Item("soilnb2"))
                    Case 1
                        itemAdvancedSetting = CInt(itemRow.Item("install_method2"))
                    Case 2
                        itemAdvancedSetting = CInt(itemRow.Item("deformation_speed2"))
                    Case Else
                End Select
            End If

            With optAdvanced2
                .BeginUpdate()
                ' A null after-ident value shows as no checked item, the same state the MouseClick
                ' handler sets to clear it.
                If isNull Then
                    .CheckedIndex = -1
                Else
                    .CheckedIndex = CInt(itemAdvancedSetting)
                End If
                .EndUpdate()
            End With

        End If

    End Sub

    ''' <summary>
    ''' Here it is called only when no node is selected; the ValueChanged handlers this raises then
    ''' find an empty row array and write nothing to the rows.
    ''' </summary>
    Protected Overridable Sub ClearFields()
        optAdvanced1.CheckedIndex = -1
        optAdvanced2.CheckedIndex = -1
    End Sub

    Protected Function GetSelectedNodeKeys() As String()
        ' Gives Nothing unless exactly one node is selected; the parts of the key are meant for
        ' Rows.Find.
        Dim keys() As String = Nothing
        If trList.SelectedNodes.Count = 1 Then
            keys = Split(trList.SelectedNodes(0).Key, "/")
        End If
        Return keys
    End Function

    Protected Function GetSelectedNodeKeys(ByVal intPosition As Integer) As String()
        Dim keys() As String = Nothing
        ' Gives Nothing when intPosition is outside the selection.
        If trList.SelectedNodes.Count > intPosition Then
            keys = Split(trList.SelectedNodes(intPosition).Key, "/")
        End If
        Return keys
    End Function

    Protected Function GetSelectedNodeRow() As DataRow
        Dim result As DataRow = Nothing
        ' Any exception from Rows.Find, for example a key with the wrong number of parts, gives
        ' Nothing instead of an error.
        If Not IsNothing(GetSelectedNodeKeys) Then
            Try
                result = _dataManager.GetMeData(_tableName).Rows.Find(GetSelectedNodeKeys)
            Catch ex As Exception
                result = Nothing
            End Try
        End If
        Return result
    End Function

    Protected Function GetSelectedNodeRows() As DataRow()
        ' The array holds one entry per selected node; with no selection it is empty. An entry is
        ' Nothing when no row matches its key.
        Dim result((trList.SelectedNodes.Count - 1)) As DataRow
        For i As Integer = 0 To result.GetUpperBound(0)
            result(i) = _dataManager.GetMeData(_tableName).Rows.Find(GetSelectedNodeKeys(i))
        Next
        Return result
    End Function

    Private Sub optAdvanced1_ValueChanged(sender As Object, e As EventArgs) Handles optAdvanced1.ValueChanged
        Dim uso As UltraOptionSet = optAdvanced1
        ' IsUpdating is True while this page sets the value itself, so only user changes reach the
        ' rows.
        If uso.IsUpdating Then Exit Sub

        For Each itemRow In GetSelectedNodeRows()
            Select Case cmbAdvancedSettings.SelectedIndex
                Case 0
                    ' DataValue is the enum value given to the item in
                    ' cmbAdvancedSettings_ValueChanged.
                    itemRow.Item("soilnb1") = uso.CheckedItem.DataValue
                Case 1
                    itemRow.Item("install_method1") = uso.CheckedItem.DataValue
                Case 2
                    itemRow.Item("deformation_speed1") = uso.CheckedItem.DataValue
            End Select

            ' Each changed row gets its node image redrawn right away, so the tree matches the new
            ' value.
            SetCorrectImages(itemRow)
        Next

        'Update the actual tables as well
        SaveTable()

    End Sub

    ''' <summary>
    ''' The second value may stay empty: a click on the set beside its options clears it.
    ''' </summary>
    Private Sub optAdvanced2_MouseClick(sender As Object, e As MouseEventArgs)
        ' This is set outside BeginUpdate, so optAdvanced2_ValueChanged runs and writes null to
        ' the after-ident column of each selected row.
        optAdvanced2.CheckedIndex = -1
    End Sub

    Private Sub optAdvanced2_ValueChanged(sender As Object, e As EventArgs) Handles optAdvanced2.ValueChanged
        Dim uso As UltraOptionSet = optAdvanced2
        ' Only user changes, and the clearing from the MouseClick handler, reach the rows; values
        ' set by the page during BeginUpdate are ignored.
        If uso.IsUpdating Then Exit Sub

        For Each itemRow In GetSelectedNodeRows()
            'If no value is checked, then set value to null
            If uso.CheckedIndex < 0 Then
                'set value to null
                Select Case cmbAdvancedSettings.SelectedIndex
                    Case 0
                        itemRow.Item("soilnb2") = DBNull.Value
                    Case 1
                        itemRow.Item("install_method2") = DBNull.Value
                    Case 2
                        itemRow.Item("deformation_speed2") = DBNull.Value
                End Select
            Else
                'Save the value to table
                Select Case cmbAdvancedSettings.SelectedIndex
                    Case 0
                        ' The checked position is stored; it equals the enum value as long as the
                        ' items are added in enum order in cmbAdvancedSettings_ValueChanged.
                        itemRow.Item("soilnb2") = uso.CheckedIndex
                    Case 1
                        itemRow.Item("install_method2") = uso.CheckedIndex
                    Case 2
                        itemRow.Item("deformation_speed2") = uso.CheckedIndex
                End Select
            End If
            SetCorrectImages(itemRow)
        Next

        'Update the actual tables as well
        SaveTable()

    End Sub

    ''' <summary>
    ''' Gives the row's node one image: the at-ident colour on top and, when the after-ident column
    ''' is not null, its colour below. A null at-ident value counts as 0, and a value without a
    ''' listed colour stays white. Example: install_method1 = 0 and install_method2 = 3 give red
    ''' above and green below. If the tree is already updating, EndUpdate is left to the caller.
    ''' </summary>
    Protected Overridable Sub SetCorrectImages(ByRef itemRow As DataRow)
        If IsNothing(itemRow) Then Exit Sub

        'Goal is to set images according to value of optAdvanced1 and optAdvanced2
        Dim setUpdate As Boolean = False
        With trList
            If .IsUpdating Then
                ' The caller already called BeginUpdate, so this method must not end that update.
                setUpdate = True
            Else
                'start update, remember to do EndUpdate after calculation
                .BeginUpdate()
            End If

            Dim tn As Infragistics.Win.UltraWinTree.UltraTreeNode = .GetNodeByKey(GetKey(itemRow))

            If Not IsNothing(tn) Then
                'Remove old images
                For Each oldImage As Object In tn.LeftImages
                    ' Each image is a new Bitmap from GetAdvancedOptionImage, so old ones are
                    ' disposed before they are dropped.
                    If TypeOf oldImage Is Image Then DirectCast(oldImage, Image).Dispose()
                Next
                tn.LeftImages.Clear()
                'This is where most of the work happens
                Dim firstColor As Color = System.Drawing.Color.White
                ' White as the second colour makes GetAdvancedOptionImage draw a single-colour
                ' image.
                Dim secondColor As Color = System.Drawing.Color.White

                'Set images
                Select Case cmbAdvancedSettings.SelectedIndex
                    Case 0
                        Dim firstSoilNB As Integer
                        If IsDBNull(itemRow("soilnb1")) Then
                            firstSoilNB = 0
                        Else
                            firstSoilNB = CInt(itemRow("soilnb1"))
                        End If
                        Select Case firstSoilNB
                            Case 0 'neutral top soil load = red
                                firstColor = Color.Red
                            Case 1 'real top soil load = blue
                                firstColor = Color.Blue
                        End Select
                        ' Only a non-null after-ident value changes the second colour; null keeps
                        ' white.
                        If Not IsDBNull(itemRow("soilnb2")) Then
                            firstSoilNB = CInt(itemRow("soilnb2"))
                            Select Case firstSoilNB
                                Case 0 'neutral top soil load = red
                                    secondColor = Color.Red
                                Case 1 'real top soil load = blue
                                    secondColor = Color.Blue
                            End Select
                        End If
                        ' These colours match the legend pictures set in
                        ' cmbAdvancedSettings_ValueChanged.
                        tn.LeftImages.Add(GetAdvancedOptionImage(firstColor, secondColor))
                    Case 1
                        Dim firstInstallMethod As Integer
                        If IsDBNull(itemRow("install_method1")) Then
                            firstInstallMethod = 0
                        Else
                            firstInstallMethod = CInt(itemRow("install_method1"))
                        End If
                        Select Case firstInstallMethod
                            Case 0 'default = red
                                firstColor = Color.Red
                            Case 1 'compr = blue
                                firstColor = Color.Blue
                            Case 2 'boring = orange
                                firstColor = Color.Orange
                            Case 3 'HDD = green
                                firstColor = Color.Green
                        End Select
                        ' The installation method has four colours, one for each item in the
                        ' option sets.
                        If Not IsDBNull(itemRow("install_method2")) Then
                            firstInstallMethod = CInt(itemRow("install_method2"))
                            Select Case firstInstallMethod
                                Case 0 'default = red
                                    secondColor = Color.Red
                                Case 1 'compr = blue
                                    secondColor = Color.Blue
                                Case 2 'boring = orange
                                    secondColor = Color.Orange
                                Case 3 'HDD = green
                                    secondColor = Color.Green
                            End Select
                        End If
                        tn.LeftImages.Add(GetAdvancedOptionImage(firstColor, secondColor))
                    Case 2
                        Dim firstSoilDeformationSpeed As Integer
                        If IsDBNull(itemRow("deformation_speed1")) Then
                            firstSoilDeformationSpeed = 0
                        Else
                            firstSoilDeformationSpeed = CInt(itemRow("deformation_speed1"))
                        End If
                        Select Case firstSoilDeformationSpeed
                            Case 0 'is slow = green
                                firstColor = Color.Green
                            Case 1 'is fast = orange
                                firstColor = Color.Orange
                        End Select
                        ' The deformation speed uses green and orange, as in the legend.
                        If Not IsDBNull(itemRow("deformation_speed2")) Then
                            firstSoilDeformationSpeed = CInt(itemRow("deformation_speed2"))
                            Select Case firstSoilDeformationSpeed
                                Case 0 'is slow = green
                                    secondColor = Color.Green
                                Case 1 'is fast = orange
                                    secondColor = Color.Orange
                            End Select
                        End If
                        tn.LeftImages.Add(GetAdvancedOptionImage(firstColor, secondColor))
                End Select
            End If

            If Not setUpdate Then .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Reads the answers stored for question 6 and returns 0 or 1. Exactly one answer row with
    ''' answer_id 9 gives 0. No rows, several rows or any other single answer give 1.
    ''' </summary>
    Protected ReadOnly Property NENQuestionResult As Integer
        Get
            'Goal is to determine results from 'x0_Question', from question_id = 4 & 5 & 6
            '   - The answer for question 4 and 5 should be no, otherwise you should not be here
            'The combination defined in x0_NENQuestionResults
            Dim rows As DataRow() = _dataManager.GetMeData("x0_QuestionResults").Select("question_id=6")
            ' DataTable.Select returns an empty array, never Nothing, so this branch is the one
            ' that runs.
            If Not IsNothing(rows) Then
                ' GetUpperBound(0) is 0 only for exactly one row; no rows gives -1 and so returns
                ' 1.
                If rows.GetUpperBound(0) = 0 Then
                    'only the command button was pressed and the current page mode retained
                    If CInt(rows(0)("answer_id")) = 9 Then
                        Return 0
                    Else
                        Return 1
                    End If
                Else
                    Return 1
                End If
            Else
                'Return 'Installation method and calculation speed
                Return 1
            End If
        End Get
    End Property

    ''' <summary>
    ''' A new table adapter writes the added, changed and deleted rows of the soil points table to
    ''' the database. This includes the defaults set by SetDefaults, because they also mark rows as
    ''' modified.
    ''' </summary>
    Protected Overridable Sub SaveTable()
        'save data
        If Not IsNothing(_soilPoints) Then
            Dim soilPointsTableAdapter As New IxviLin.Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters.x0_SoilPointsTableAdapter()
            soilPointsTableAdapter.Update(CType(_dataManager.GetMeData("x0_SoilPoints"), IxviLin.Wizards.SoilModel.DataLayer.SoilModelDataSet.x0_SoilPointsDataTable))
        End If
    End Sub

    Private Sub cmbAdvancedSettings_ValueChanged(sender As Object, e As EventArgs) Handles cmbAdvancedSettings.ValueChanged
        ' This is skipped while ActivatePage fills the combo; the later SelectedIndex assignment
        ' runs it once the items exist.
        If cmbAdvancedSettings.IsUpdating Then Exit Sub

        'Load correct values in optAdvanced1 and optAdvanced
        With optAdvanced1
            ' BeginUpdate on both sets keeps the ValueChanged handlers from writing to the rows
            ' while items are cleared and added.
            .BeginUpdate()
            .Items.Clear()
        End With
        With optAdvanced2
            .BeginUpdate()
            .Items.Clear()
        End With

        Select Case cmbAdvancedSettings.SelectedIndex
            Case 0
                ' Items are added in enum order because optAdvanced2 stores the checked position
                ' and every reader uses a value as a position.
                optAdvanced1.Items.Add(EnumSoilNB.Neutral, "Neutral top soil load (default)")
                optAdvanced1.Items.Add(EnumSoilNB.Real, "Real top soil load")
                optAdvanced2.Items.Add(EnumSoilNB.Neutral, "Neutral top soil load (default)")
                optAdvanced2.Items.Add(EnumSoilNB.Real, "Real top soil load")
                UltraLabel5.Text = "Neutral top soil load"
                ' The legend pictures use the same colours as SetCorrectImages; a two-colour
                ' picture shows an at-ident value above and an after-ident value below.
                UltraPictureBox1.Image = GetAdvancedOptionImage(Color.Red)
                UltraLabel8.Text = "Real top soil load"
                UltraPictureBox2.Image = GetAdvancedOptionImage(Color.Blue)
                UltraLabel9.Text = "At ident neutral, after ident real top soil load"
                UltraPictureBox3.Image = GetAdvancedOptionImage(Color.Red, Color.Blue)
                ' Two options need only three legend rows, so the unused label and picture slots
                ' are emptied.
                UltraLabel10.Text = Nothing
                UltraPictureBox4.Image = Nothing
                UltraLabel2.Text = Nothing
                UltraPictureBox5.Image = Nothing
            Case 1
                optAdvanced1.Items.Add(EnumInstallationMethod.TrenchUnCompressed, "Trench uncompr. fill (default)")
                optAdvanced1.Items.Add(EnumInstallationMethod.TrenchCompressed, "Trench compr. fill")
                optAdvanced1.Items.Add(EnumInstallationMethod.Boring, "Boring")
                optAdvanced1.Items.Add(EnumInstallationMethod.HDD, "HDD")
                optAdvanced2.Items.Add(EnumInstallationMethod.TrenchUnCompressed, "Trench uncompr. fill (default)")
                optAdvanced2.Items.Add(EnumInstallationMethod.TrenchCompressed, "Trench compr. fill")
                optAdvanced2.Items.Add(EnumInstallationMethod.Boring, "Boring")
                optAdvanced2.Items.Add(EnumInstallationMethod.HDD, "HDD")
                UltraLabel5.Text = "Trench uncompr. fill"
                UltraPictureBox1.Image = GetAdvancedOptionImage(Color.Red)
                UltraLabel8.Text = "Trench compr. fill"
                UltraPictureBox2.Image = GetAdvancedOptionImage(Color.Blue)
                UltraLabel9.Text = "Boring"
                UltraPictureBox3.Image = GetAdvancedOptionImage(Color.Orange)
                UltraLabel10.Text = "HDD"
                UltraPictureBox4.Image = GetAdvancedOptionImage(Color.Green)
                ' For installation methods the mixed example takes the fifth legend slot, after
                ' the four single colours.
                UltraLabel2.Text = "At ident trench uncompr. fill, after ident HDD"
                UltraPictureBox5.Image = GetAdvancedOptionImage(Color.Red, Color.Green)
            Case 2
                optAdvanced1.Items.Add(EnumDeformationSpeed.Slow, "Slow deformation (default)")
                optAdvanced1.Items.Add(EnumDeformationSpeed.Fast, "Fast deformation")
                optAdvanced2.Items.Add(EnumDeformationSpeed.Slow, "Slow deformation (default)")
                optAdvanced2.Items.Add(EnumDeformationSpeed.Fast, "Fast deformation")
                UltraLabel5.Text = "Slow deformation"
                UltraPictureBox1.Image = GetAdvancedOptionImage(Color.Green)
                UltraLabel8.Text = "Fast deformation"
                UltraPictureBox2.Image = GetAdvancedOptionImage(Color.Orange)
                UltraLabel9.Text = "At ident slow, after ident fast deformation"
                UltraPictureBox3.Image = GetAdvancedOptionImage(Color.Green, Color.Orange)
                UltraLabel10.Text = Nothing
                UltraPictureBox4.Image = Nothing
                UltraLabel2.Text = Nothing
                UltraPictureBox5.Image = Nothing
            Case Else
        End Select

        With optAdvanced1
            .EndUpdate()
        End With
        With optAdvanced2
            .EndUpdate()
        End With

        'Now show the correct values in the tree
        SetCorrectImages()
        SelectItems()

    End Sub

    Private Function GetAdvancedOptionImage(ByVal at As Color) As Bitmap
        ' White means no second colour, so the two-colour overload draws one block.
        Return GetAdvancedOptionImage(at, Color.White)
    End Function

    ''' <summary>
    ''' Copies the blank resource and paints it, leaving a border of at least one pixel. One colour
    ''' fills rows 2 to Height-3. Two colours fill a top half, draw a dotted light grey line at
    ''' Height/2-1 and fill a bottom half. Example for 16 pixels high: top rows 2 to 6, dotted row
    ''' 7, bottom rows 8 to 13.
    ''' </summary>
    Private Function GetAdvancedOptionImage(ByVal at As Color, ByVal after As Color) As Bitmap
        Dim theResultImage As Bitmap
        ' The resource image is disposed once the copy exists; the copy goes to the caller, which
        ' owns it.
        Using blankImage As Image = My.Resources.blank
            theResultImage = New Bitmap(blankImage)
        End Using

        ' A White second colour cannot be drawn as a lower half; the image then shows only the
        ' first colour.
        If after = Color.White Then
            For h = 2 To theResultImage.Height - 3
                For w = 1 To theResultImage.Width - 3
                    theResultImage.SetPixel(w, h, at)
                Next
            Next
        Else
            ' The / operator gives a Double; Visual Basic rounds it when it converts the value to
            ' an Integer for the loop and for SetPixel.
            For h As Integer = 2 To theResultImage.Height / 2 - 2
                For w = 1 To theResultImage.Width - 3
                    theResultImage.SetPixel(w, h, at)
                Next
            Next
            ' Every other pixel of the dividing row is grey, which gives the dotted line between
            ' the two halves.
            For w = 0 To theResultImage.Width - 1 Step 2
                theResultImage.SetPixel(w, theResultImage.Height / 2 - 1, Color.LightGray)
            Next
            For h As Integer = theResultImage.Height / 2 To theResultImage.Height - 3
                For w = 1 To theResultImage.Width - 3
                    theResultImage.SetPixel(w, h, after)
                Next
            Next
        End If

        Return theResultImage
    End Function

End Class
