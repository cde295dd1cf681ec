' Edits a catalogue of soil types shown as nodes in a folder tree, storing each type's parameters
' in the x0_Layer table. ActivatePage loads the layer, folder and profile-layer tables, caches the
' wizard's force and length factors and builds the tree. Selecting a node calls WriteFields to
' show its row, and ReadFields copies the fields back into a row; both use the same
' force-per-length factors in opposite directions, so stored values stay in one unit system
' whatever units are displayed. BuildList either rebuilds the tree from scratch or refreshes it in
' place after a delete. DeleteItem also removes the soil profiles that use a deleted type, after
' naming them and their dependent idents in a confirmation message.
Imports Infragistics.Win.UltraWinTree
Imports IxviLin.Common.UI
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.SoilModel.Core
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters

''' <summary>
''' Wizard page built on the tree-based page base class. The base supplies the shared state used
''' here (_tableName, _sortString, _filterString, _dataManager, _newRow, _wizardForm, PageMode) and
''' calls the overridden hooks.
''' </summary>
Public Class SoilLayersPage
    Inherits WizardPageTree

#Region "Attributes"
    ''' <summary>
    ''' Length conversion factor read from the wizard's length unit in ActivatePage. ReadFields and
    ''' WriteFields use it alone for UF and as a power in the force-per-area and force-per-volume
    ''' factors.
    ''' </summary>
    Private _lengthFactor As Double
    ''' <summary>
    ''' Force conversion factor read from the wizard's force unit in ActivatePage. It is divided by
    ''' powers of _lengthFactor to convert the weight, cohesion and modulus fields.
    ''' </summary>
    Private _forceFactor As Double
#End Region

#Region "Methods"
    ''' <summary>
    ''' Call the base class implementation of this method to ensure that
    ''' the app object is properly set to the wizard form object.
    ''' </summary>
    ''' <param name="wizardForm">The wizard form.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub ActivatePage(ByRef wizardForm As WizardForm, _
            ByRef dataManager As IxviLin.Wizards.DataLayer.DataLayer)
        ' The base call must come first, because the lines below use _dataManager and _wizardForm.
        MyBase.ActivatePage(wizardForm, dataManager)
        ' Table, sort and filter are set before any load or BuildList call. BuildList, SaveTable,
        ' GetNewItemDataRow and IsUniqueSoilTypeName all read these three fields.
        _tableName = "x0_Layer"
        _sortString = "layer_id"
        _filterString = ""
        _dataManager.LoadMeData(_tableName)
        ' The folder table must be loaded before BuildList, which throws when it holds no rows.
        _dataManager.LoadMeData("x0_LayerFolder")
        ' Loading the profile-layer table makes the x0_Layer_x0_ProfileLayers child rows
        ' available, which DeleteItem walks to find the profiles that use a layer.
        _dataManager.LoadMeData("x0_ProfileLayers")
        With _wizardForm
            ' The factors are cached once per activation. A unit change in the wizard therefore
            ' only takes effect here on the next activation.
            _lengthFactor = CType(.WizardCommunicator, SoilModelWizard).UnitsLength.Factor
            _forceFactor = CType(.WizardCommunicator, SoilModelWizard).UnitsForce.Factor
            ' The unit labels are written from the same units whose factors were just cached, so
            ' the labels match the converted values.
            SetRTFLabels(CType(.WizardCommunicator, SoilModelWizard).UnitsForce.Unit, _
                CType(.WizardCommunicator, SoilModelWizard).UnitsLength.Unit)
        End With
        'assign the default appearance to the fields
        IxviLin.Wizards.Core.ModAppearance.SetGuiParametersForControls(Controls)
        'Make the unit overview label (for input parameters) readable when disabled.
        UltraLabel12.Appearance.ForeColorDisabled = Color.Black
        ' Every label in this group keeps a black text colour even when DisableFields disables the
        ' panel.
        UltraLabel41.Appearance.ForeColorDisabled = Color.Black
        UltraLabel42.Appearance.ForeColorDisabled = Color.Black
        UltraLabel43.Appearance.ForeColorDisabled = Color.Black
        UltraLabel44.Appearance.ForeColorDisabled = Color.Black
        UltraLabel45.Appearance.ForeColorDisabled = Color.Black
        UltraLabel46.Appearance.ForeColorDisabled = Color.Black
        UltraLabel47.Appearance.ForeColorDisabled = Color.Black
        UltraLabel48.Appearance.ForeColorDisabled = Color.Black
        UltraLabel49.Appearance.ForeColorDisabled = Color.Black
        UltraLabel5.Appearance.ForeColorDisabled = Color.Black
        UltraLabel50.Appearance.ForeColorDisabled = Color.Black
        UltraLabel51.Appearance.ForeColorDisabled = Color.Black
        UltraLabel8.Appearance.ForeColorDisabled = Color.Black
        UltraLabel2.Appearance.ForeColorDisabled = Color.Black
        lblLayerColor.Appearance.ForeColorDisabled = Color.Black
        UltraLabel1.Appearance.ForeColorDisabled = Color.Black
        UltraLabel3.Appearance.ForeColorDisabled = Color.Black
        'create the corresponding nodes
        BuildList()
        'open the first node
        trList.Nodes(0).ExpandAll()
        ' This line requires the first root node to have a child that itself has a child. After
        ' ExpandAll it selects that first leaf, which triggers SelectItem for it.
        trList.Nodes(0).Nodes(0).Nodes(0).Selected = True
        ' In read-only mode the page text points out that checked soil types may be in use.
        If IsReadOnly Then
            PageInformation = "An overview of soil types." & vbCrLf _
             & "Checked soil types might have been used in this project."
        End If
    End Sub 'ActivatePage

    ''' <summary>
    ''' Shows the selected node's data and sets the page mode. Nothing happens unless exactly one
    ''' node is selected.
    ''' </summary>
    Protected Overrides Sub SelectItem()
        Dim selNode As UltraTreeNode
        Dim selRow As DataRow
        GetSelectedNodeKeys()
        If trList.SelectedNodes.Count = 1 Then
            selNode = trList.SelectedNodes(0)
            ' A folder node has no row of its own, so the fields are emptied but the page stays in
            ' editable mode.
            If Not TypeOf selNode Is SoilTypeNode Then
                ClearFields()
                PageMode = WizardPageMode.ShowEditableItem
            Else
                Dim typeNode As SoilTypeNode = selNode
                selRow = GetSelectedNodeRow()
                ' When no row matches the selected soil node, the fields and mode are left as they
                ' were.
                If Not IsNothing(selRow) Then
                    WriteFields(selRow)
                    ' A locked soil type is shown read-only; any other type can be edited.
                    If typeNode.IsLocked Then
                        PageMode = WizardPageMode.ShowLockedItem
                    Else
                        PageMode = WizardPageMode.ShowEditableItem
                    End If
                End If
            End If
        End If
    End Sub 'SelectItem

    ''' <summary>
    ''' After the base copies the item, the name field is focused and selected so the copy can be
    ''' renamed at once.
    ''' </summary>
    Protected Overrides Sub CopyItem()
        MyBase.CopyItem()
        txtSoilName.Focus()
        txtSoilName.SelectAll()
    End Sub 'CopyItem

    ''' <summary>
    ''' Checks that the name is unique before letting the base save. On a duplicate nothing is
    ''' saved, and focus returns to the name box.
    ''' </summary>
    Protected Overrides Sub SaveItem()
        If Not IsUniqueSoilTypeName(txtSoilName.Text) Then
            Messages.WarnMsg("Soil layer name not unique." & Environment.NewLine _
                & "Please enter a distinctive soil layer name.", _
                "Unique name check failed in SoilLayerPage.SaveItem()")
            txtSoilName.Focus()
        Else
            MyBase.SaveItem()
        End If
    End Sub 'SaveItem

    ''' <summary>
    ''' Deletes the selected soil types, together with every soil profile that uses them. Before
    ''' deleting, it asks for confirmation with a message that names the affected profiles and
    ''' idents.
    ''' </summary>
    Protected Overrides Sub DeleteItem()
        If IsReadOnly Then Return
        Dim rows_to_delete() As DataRow = GetSelectedNodeRows()
        Dim sNofSelectedNodes As String = Nothing
        ' When the first selected node is a locked soil type, the delete is dropped without any
        ' message.
        If trList.SelectedNodes.Count > 0 _
            AndAlso TypeOf trList.SelectedNodes(0) Is SoilTypeNode _
            AndAlso CType(trList.SelectedNodes(0), SoilTypeNode).IsLocked Then
            Return
        End If
        ' The number of selected rows decides the wording. One row uses the node's text, several
        ' rows use a count, and zero rows end the call.
        Select Case rows_to_delete.GetUpperBound(0) + 1
            Case 0
                'No items to delete
                Exit Sub
            Case 1
                sNofSelectedNodes = " soil type '" & trList.SelectedNodes(0).Text & "'"
            Case Else
                sNofSelectedNodes = " the " _
                    & (rows_to_delete.GetUpperBound(0) + 1).ToString _
                    & " selected items"
        End Select
        ' Folder nodes have no rows to delete, so the method stops when the first selection is not
        ' a soil type.
        If Not TypeOf trList.SelectedNodes(0) Is SoilTypeNode Then
            'msg can only be triggered in read only mode.
            Exit Sub
        End If
        If IsNothing(rows_to_delete(0)) Then Exit Sub 'No items to delete
        _wizardForm.StatusbarManager.SetStatusMessage(String.Format("Busy..."))
        _wizardForm.Cursor = Cursors.WaitCursor
        Dim sMsg As String = "Are you sure you want to delete" & sNofSelectedNodes & "?"
        Dim profilerows As New List(Of DataRow)
        Dim ident_row As DataRow
        Dim pointrows As New List(Of DataRow)
        Dim layer_row As DataRow
        Dim attachmentrows As New List(Of DataRow)
        ' Profiles are gathered only when the first selected node reports IsUsed. Each profile is
        ' found through a profile-layer child row and that row's parent profile, and profiles are
        ' not repeated.
        For Each rowMarkedForDelete As DataRow In rows_to_delete
            If Not IsNothing(rowMarkedForDelete) _
                AndAlso CType(trList.SelectedNodes(0), SoilTypeNode).IsUsed Then
                Dim childProfiles As DataRow() = rowMarkedForDelete.GetChildRows("x0_Layer_x0_ProfileLayers")
                ' x0_Profile is loaded before GetParentRow, because that call can only return
                ' profile rows that are present in the data set.
                _dataManager.LoadMeData("x0_Profile")
                For Each rowProfileLayer As DataRow In childProfiles
                    Dim parentProfiles As DataRow = rowProfileLayer.GetParentRow("x0_Profile_x0_ProfileLayers")
                    If Not IsNothing(parentProfiles) _
                       AndAlso profilerows.Contains(parentProfiles) = False Then
                        profilerows.Add(parentProfiles)
                    End If
                Next rowProfileLayer
            End If
        Next
        'create a string for warning dlg
        If profilerows.Count > 0 Then
            ' The pronoun follows the number of rows being deleted: "It" for one row, "They" for
            ' more.
            If rows_to_delete.GetUpperBound(0) + 1 = 1 Then
                sMsg &= " It is used in "
            Else
                sMsg &= " They are used in "
            End If
            ' Up to five profiles are named; more than five are reported only as a count. For
            ' profiles A and B the text becomes "soil profiles: A, B, ", and trimming the last two
            ' characters and adding a period gives "soil profiles: A, B.".
            If profilerows.Count <= 5 Then
                If profilerows.Count = 1 Then
                    sMsg &= "soil profile: "
                Else
                    sMsg &= "soil profiles: "
                End If
                For Each row As DataRow In profilerows
                    sMsg &= row("profile_name").ToString & ", "
                Next row
                sMsg = Strings.Left(sMsg, CType(Len(sMsg), Integer) - 2) & "."
            Else
                sMsg &= profilerows.Count & " soil profiles."
            End If
            ' Soil points are collected through two separate relations from each profile and
            ' merged into one list without repeats.
            _dataManager.LoadMeData("x0_SoilPoints")
            For Each row As DataRow In profilerows
                Dim child1Rows As DataRow() = row.GetChildRows("x0_Profile_x0_SoilPoints1")
                For Each ident_row In child1Rows
                    If Not IsNothing(ident_row) _
                        AndAlso pointrows.Contains(ident_row) = False Then
                        pointrows.Add(ident_row)
                    End If
                Next ident_row
                Dim child2Rows As DataRow() = row.GetChildRows("x0_Profile_x0_SoilPoints2")
                For Each ident_row In child2Rows
                    If Not IsNothing(ident_row) _
                        AndAlso pointrows.Contains(ident_row) = False Then
                        pointrows.Add(ident_row)
                    End If
                Next ident_row
            Next row
            If pointrows.Count > 0 Then
                ' x0_PleInput is loaded so that each soil point can reach its parent ident row.
                ' Those ident rows are the attachments named in the message.
                _dataManager.LoadMeData("x0_PleInput")
                For Each ident_row In pointrows
                    layer_row = ident_row.GetParentRow("x0_PleInput_x0_SoilPoints")
                    If Not IsNothing(layer_row) _
                        AndAlso attachmentrows.Contains(layer_row) = False Then
                        attachmentrows.Add(layer_row)
                    End If
                Next ident_row
                If profilerows.Count = 1 Then
                    sMsg &= " Which in turn is attached to "
                Else
                    sMsg &= " Which in turn are attached to "
                End If
                ' Idents follow the same five-item rule as profiles: up to five are listed by
                ' ID_string with the last ", " trimmed, otherwise only a count is given.
                If attachmentrows.Count <= 5 Then
                    If attachmentrows.Count = 1 Then
                        sMsg &= "ident: "
                    Else
                        sMsg &= "idents: "
                    End If
                    For Each row As DataRow In attachmentrows
                        sMsg &= row("ID_string").ToString & ", "
                    Next row
                    sMsg = Strings.Left(sMsg, CType(Len(sMsg), Integer) - 2) & "."
                Else
                    sMsg &= attachmentrows.Count & " idents."
                End If
                ' The closing sentence uses singular or plural for profiles and attachments
                ' separately, depending on how many of each were found.
                If profilerows.Count = 1 Then
                    If attachmentrows.Count = 1 Then
                        sMsg &= vbCrLf & vbCrLf _
                             & "Both profile and attachment will be deleted as well."
                    Else
                        sMsg &= vbCrLf & vbCrLf _
                             & "Both profile and attachments will be deleted as well."
                    End If
                Else
                    If attachmentrows.Count = 1 Then
                        sMsg &= vbCrLf & vbCrLf _
                             & "Both profiles and attachment will be deleted as well."
                    Else
                        sMsg &= vbCrLf & vbCrLf _
                             & "Both profiles and attachments will be deleted as well."
                    End If
                End If
            Else
                ' When the profiles have no soil points attached, the message only warns about the
                ' profiles.
                If profilerows.Count = 1 Then
                    sMsg &= vbCrLf & vbCrLf _
                        & "This profile will be deleted as well."
                Else
                    sMsg &= vbCrLf & vbCrLf _
                    & "These profiles will be deleted as well."
                End If
            End If
        End If
        ' The wait cursor is cleared before the modal confirmation so the user gets a normal
        ' pointer.
        _wizardForm.Cursor = Cursors.Default
        ' On cancel, nothing has been deleted yet. CancelSaveItem restores the tree node text, and
        ' the status bar goes back to Ready.
        If Not Messages.ConfirmMsg(sMsg) Then
            _wizardForm.StatusbarManager.SetStatusMessage(String.Format("Ready"))
            'user canceled but since the treenode text has changed, reset it.
            CancelSaveItem()
            Exit Sub
        End If
        _wizardForm.Cursor = Cursors.WaitCursor
        Dim layer_row_to_delete As DataRow = Nothing
        ' Profiles are deleted first. The data manager removes each profile's child rows before
        ' the profile row itself, and the profile table is written to the database before any
        ' layer row is removed.
        If profilerows.Count > 0 Then
            For Each layer_row_to_delete In profilerows
                _wizardForm.DataManager.DeleteChildRows(layer_row_to_delete)
                If Not IsNothing(layer_row_to_delete) Then
                    layer_row_to_delete.Delete()
                    layer_row_to_delete = Nothing
                End If
            Next
            Dim profile_table_adapt As New x0_ProfileTableAdapter
            profile_table_adapt.Update(CType(_dataManager.GetMeData("x0_Profile"), _
                SoilModelDataSet.x0_ProfileDataTable))
        End If
        ' Each selected layer row gets the same treatment: child rows first, then the row.
        ' SaveTable then writes the layer deletions.
        For Each layer_row_to_delete In rows_to_delete
            _wizardForm.DataManager.DeleteChildRows(layer_row_to_delete)
            If Not IsNothing(layer_row_to_delete) Then
                layer_row_to_delete.Delete()
                layer_row_to_delete = Nothing
            End If
        Next
        SaveTable()
        ' The tree is refreshed in update mode, which removes the nodes of deleted rows without
        ' rebuilding the whole tree. The first item is then selected.
        BuildList(True)
        SetSelected(0)
        _wizardForm.StatusbarManager.SetStatusMessage(String.Format("Ready"))
        _wizardForm.Cursor = Cursors.Default
    End Sub 'DeleteItem

    ''' <summary>
    ''' The base creates _newRow. The name box gets focus only when a row was actually created.
    ''' </summary>
    Protected Overrides Sub NewItem()
        MyBase.NewItem()
        If Not IsNothing(_newRow) Then
            txtSoilName.Focus()
        End If
    End Sub 'NewItem

    ''' <summary>
    ''' Fills the tree from the folder and layer tables. Folder nodes are keyed "f_" plus the folder
    ''' key, and soil nodes use the plain row key, so the two kinds never share a key. With
    ''' OnlyUpdate the tree is refreshed in place instead of being cleared.
    ''' </summary>
    Protected Overrides Sub BuildList(Optional ByVal OnlyUpdate As Boolean = False)
        Dim rwLayer As DataRow
        Dim ndLayer As UltraTreeNode
        Dim ndParent As UltraTreeNode
        With Me.trList
            .BeginUpdate()
            If Not OnlyUpdate Then
                .Nodes.Clear()
                ' Folders are read in layerFolderID order. An empty folder table is an error,
                ' because every soil node needs a folder to sit in.
                Dim layerFolderDataRows() As DataRow = _
                    CType(_dataManager.GetMeData("x0_LayerFolder"), DataTable).Select _
                    (Nothing, "layerFolderID")
                If layerFolderDataRows.Length < 1 Then
                    Throw New DataException("Internal table x0_LayerFolder is empty.")
                End If
                ' All folder nodes are first added at the root. The next pass can then find any
                ' folder by key, whatever order parents and children appear in.
                For Each rwLayer In layerFolderDataRows
                    ndLayer = New UltraTreeNode("f_" & GetKey(rwLayer), GetDescription(rwLayer))
                    .Nodes.Add(ndLayer)
                Next
                .EndUpdate()
                .BeginUpdate()
                ' Each folder is moved under the folder whose key matches its layerFolderAtNode
                ' value. A folder whose parent is not found stays at the root.
                For Each rwLayer In layerFolderDataRows
                    ndLayer = .GetNodeByKey("f_" & rwLayer("layerFolderAtNode").ToString)
                    If Not IsNothing(ndLayer) Then
                        .Nodes("f_" & GetKey(rwLayer).ToString).Reposition(ndLayer.Nodes)
                    End If
                Next
                Dim layerDataRows() As DataRow = _
                    CType(_dataManager.GetMeData(_tableName), DataTable).Select _
                    (_filterString, _sortString)
                ' Each soil type goes under the folder whose key is "f_" plus its leafAtNode
                ' value, or at the root when no such folder exists.
                For Each rwLayer In layerDataRows
                    ndLayer = New SoilTypeNode(rwLayer, GetDescription(rwLayer))
                    ndParent = .GetNodeByKey("f_" & rwLayer("leafAtNode").ToString)
                    If Not IsNothing(ndParent) Then
                        ndParent.Nodes.Add(ndLayer)
                        ' For a checked type, both its folder and that folder's parent are
                        ' expanded. This step assumes the folder is not itself a root node.
                        If CType(ndLayer, SoilTypeNode).IsChecked Then
                            ndParent.Expanded = True
                            ndParent.Parent.Expanded = True
                        End If
                    Else
                        .Nodes.Add(ndLayer)
                    End If
                    ' A type that reports IsUsed but is not flagged useInProject gets the flag
                    ' set, so in-use types are always flagged in the table.
                    If CType(ndLayer, SoilTypeNode).IsUsed _
                        AndAlso rwLayer.Field(Of Boolean)("useInProject") = False Then
                        rwLayer("useInProject") = True
                        'avoid SaveTable(), because the rwLayer table may be incomplete.
                    End If
                Next
                ' A single save after the loop writes every useInProject flag set above.
                SaveTable()
            Else
                ' Update mode marks and sweeps. Every node down to the third level is hidden here,
                ' nodes that still have rows are shown again below, and any node still hidden at
                ' the end is removed.
                For Each nd_folder1 As UltraTreeNode In .Nodes
                    For Each nd_folder2 As UltraTreeNode In nd_folder1.Nodes
                        For Each nd_soil As UltraTreeNode In nd_folder2.Nodes
                            nd_soil.Visible = False
                        Next
                        nd_folder2.Visible = False
                    Next
                    nd_folder1.Visible = False
                Next
                'first the nodes for the folders must be created and
                'unnecessary nodes must be removed
                For Each rwLayerfolder As DataRow In _dataManager.GetMeData("x0_LayerFolder").Select(Nothing, "layerFolderID")
                    ' An existing folder node is kept and gets its text refreshed; a folder row
                    ' without a node gets a new root node.
                    ndLayer = .GetNodeByKey("f_" & GetKey(rwLayerfolder))
                    If Not IsNothing(ndLayer) Then
                        ndLayer.Text = GetDescription(rwLayerfolder)
                        ndLayer.Visible = True
                    Else
                        'Create new node
                        ndLayer = New UltraTreeNode("f_" & GetKey(rwLayerfolder), GetDescription(rwLayerfolder))
                        .Nodes.Add(ndLayer)
                    End If
                Next
                .EndUpdate()
                'reposition and open nodes for folders
                .BeginUpdate()
                For Each rwLayerfolder As DataRow In _dataManager.GetMeData("x0_LayerFolder").Select(Nothing, "layerFolderID")
                    ndParent = .GetNodeByKey("f_" & rwLayerfolder("layerFolderAtNode").ToString)
                    ' Reposition can lose the selection, so the folder's selected state is saved
                    ' before the move and restored after it.
                    Dim boolSelected As Boolean = .GetNodeByKey("f_" & GetKey(rwLayerfolder).ToString).Selected
                    If Not IsNothing(ndParent) Then
                        .GetNodeByKey("f_" & GetKey(rwLayerfolder).ToString).Reposition(ndParent.Nodes)
                    Else
                        .GetNodeByKey("f_" & GetKey(rwLayerfolder).ToString).Reposition(.Nodes)
                    End If
                    .GetNodeByKey("f_" & GetKey(rwLayerfolder).ToString).Selected = boolSelected
                Next
                'first the nodes for the layers must be created and
                'unnecessary nodes must be removed
                For Each rwLayer In _dataManager.GetMeData(_tableName).Select(_filterString, _sortString)
                    ' Soil nodes are looked up by their row key. A row without a node, such as a
                    ' newly saved item, gets a new SoilTypeNode.
                    ndLayer = .GetNodeByKey(GetKey(rwLayer))
                    If Not IsNothing(ndLayer) Then
                        ' Only the selected soil node has its images refreshed.
                        If ndLayer.Selected Then
                            _
                                CType(ndLayer, SoilTypeNode).UpdateImages()
                        End If
                        ndLayer.Text = GetDescription(rwLayer)
                        ndLayer.Visible = True
                    Else
                        'Create new node
                        ndLayer = New SoilTypeNode(rwLayer, GetDescription(rwLayer))
                        .Nodes.Add(ndLayer)
                    End If
                    ' Each soil node is moved under the folder given by the row's leafAtNode, or
                    ' to the root when that folder is missing, with its selection kept across the
                    ' move.
                    ndParent = .GetNodeByKey("f_" & rwLayer("leafAtNode").ToString)
                    Dim boolSelected As Boolean = ndLayer.Selected
                    If Not IsNothing(ndParent) Then
                        ndLayer.Reposition(ndParent.Nodes)
                    Else
                        ndLayer.Reposition(.Nodes)
                    End If
                    ndLayer.Selected = boolSelected
                Next
                'If not visible, then remove
                For Each nd_folder1 As UltraTreeNode In .Nodes
                    For Each nd_folder2 As UltraTreeNode In nd_folder1.Nodes
                        For Each nd_soil As UltraTreeNode In nd_folder2.Nodes
                            If Not nd_soil.Visible Then nd_soil.Remove()
                        Next
                        If Not nd_folder2.Visible Then nd_folder2.Remove()
                    Next
                    If Not nd_folder1.Visible Then nd_folder1.Remove()
                Next
            End If
            .EndUpdate()
            .Refresh()
        End With
    End Sub 'BuildList


    ''' <summary>
    ''' Copies the edit fields into a row. Displayed values are multiplied by the cached unit
    ''' factors so that the row holds them in stored units.
    ''' </summary>
    Protected Overrides Sub ReadFields(ByRef oRow As DataRow)
        oRow.Item("layer_name") = txtSoilName.Text
        'Unit profile
        oRow("layer_type") = cmbSoilType.SelectedIndex + 1
        If CInt(oRow.Item("layer_type")) = 1 Then
            oRow("layer_subtype") = cmbSoilSubtype.SelectedIndex + 1
        Else
            ' A subtype is only kept for layer_type 1. Other types store -1 in this integer
            ' column.
            oRow.Item("layer_subtype") = -1 'an integer requires a value.
        End If
        oRow.Item("layer_color") = clrpLayer.Color.ToArgb()
        ' With _forceFactor 1000 and _lengthFactor 1, the cubed factor is 1000/1 = 1000. A weight
        ' of 18 typed in the box is then stored as 18 × 1000 / 1 = 18000.
        Dim forcePerLengthCubed As Double = _forceFactor _
            / Math.Pow(_lengthFactor, 3)
        Dim forcePerLengthSquared As Double = _forceFactor _
            / Math.Pow(_lengthFactor, 2)
        oRow.Item("gamma") = UnitConvert(txtSoilVolWeight.Value, _
            forcePerLengthCubed, 1.0)
        oRow.Item("gamma_sat") = UnitConvert(txtSoilVolWeightSat.Value, _
            forcePerLengthCubed, 1.0)
        ' The two angle-style values (phi and delta) and the values fm, mu and mu_compr are stored
        ' exactly as entered, without unit conversion.
        oRow.Item("phi") = txtSoilInterFriction.Value
        ' An empty optional box is stored as DBNull rather than passed on as Nothing.
        If IsNothing(txtSoilPipeSoilFriction.Value) Then
            oRow.Item("delta") = DBNull.Value
        Else
            oRow.Item("delta") = txtSoilPipeSoilFriction.Value
        End If
        If IsNothing(txtSoilDrainedCoh.Value) Then
            oRow.Item("c'") = DBNull.Value
        Else
            oRow.Item("c'") = UnitConvert(txtSoilDrainedCoh.Value, _
                forcePerLengthSquared, 1.0)
        End If
        If IsNothing(txtSoilUndrainedCoh.Value) Then
            oRow.Item("cu") = DBNull.Value
        Else
            oRow.Item("cu") = UnitConvert(txtSoilUndrainedCoh.Value, _
                forcePerLengthSquared, 1.0)
        End If
        If IsNothing(txtSoilFm.Value) Then
            oRow.Item("fm") = DBNull.Value
        Else
            oRow.Item("fm") = txtSoilFm.Value
        End If
        oRow.Item("kvmin") = UnitConvert(txtSoilKv.Value, _
                forcePerLengthSquared, 1.0)
        oRow.Item("mu") = txtSoilKlinkPercent.Value
        oRow.Item("G") = UnitConvert(txtSoilShearMod.Value, _
                forcePerLengthSquared, 1.0)
        ' UF is converted by the length factor alone, unlike the other converted values, which use
        ' a force-per-length factor.
        oRow.Item("UF") = UnitConvert(txtSoilUltimateFriction.Value, _
                _lengthFactor, 1.0)
        oRow.Item("E") = UnitConvert(txtSoilElasticityModulus.Value, _
                forcePerLengthSquared, 1.0)
        oRow.Item("layer_description") = rtbSoilDescription.Text
        oRow.Item("mu_compr") = txtSoilKlinkPercentCompressed.Value
        Dim nodeIdx As Integer
        ' The soil type picks the folder that leafAtNode points to, which is how BuildList places
        ' the node under its soil-type folder. A layer_type outside these five cases leaves
        ' nodeIdx at 0.
        Select Case CInt(oRow.Item("layer_type"))
            Case EnumSoilType.Sand
                nodeIdx = 9
            Case EnumSoilType.Clay
                nodeIdx = 11
            Case EnumSoilType.Peat
                nodeIdx = 12
            Case EnumSoilType.Gravel
                nodeIdx = 8
            Case EnumSoilType.Loam
                nodeIdx = 10
        End Select
        oRow.Item("leafAtNode") = nodeIdx
    End Sub 'ReadFields

    ''' <summary>
    ''' Fills the edit fields from a row, converting stored values back into display units by
    ''' dividing by the same factors ReadFields multiplies by.
    ''' </summary>
    Protected Overrides Sub WriteFields(ByRef itemRow As DataRow)
        If IsNothing(itemRow) Then
            Exit Sub
            'Failed to identify row for the selected node.
        End If
        txtSoilName.Text = itemRow("layer_name").ToString
        cmbSoilType.SelectedIndex = CInt(itemRow("layer_type")) - 1
        ' For layer_type 1, the subtype combo is shown and made required, and DBNull gives no
        ' selection. For any other type, the combo and its label are hidden and not required,
        ' matching the -1 that ReadFields stores.
        If CInt(itemRow("layer_type")) = 1 Then
            If IsDBNull(itemRow("layer_subtype")) Then
                cmbSoilSubtype.SelectedIndex = -1
            Else
                cmbSoilSubtype.SelectedIndex = CInt(itemRow("layer_subtype")) - 1
            End If
            RequiredFields.SetIsRequired(cmbSoilSubtype, True)
            cmbSoilSubtype.Visible = True
            UltraLabel2.Visible = True
        Else
            cmbSoilSubtype.SelectedIndex = -1
            RequiredFields.SetIsRequired(cmbSoilSubtype, False)
            cmbSoilSubtype.Visible = False
            UltraLabel2.Visible = False
        End If

        ' The stored ARGB integer is passed through HelperClass.Field2Lng, given -1 as its other
        ' argument, before it becomes the picker colour.
        clrpLayer.Color = Color.FromArgb(CInt(HelperClass.Field2Lng(itemRow("layer_color"), -1)))
        Dim forcePerLengthCubed As Double = _forceFactor _
            / Math.Pow(_lengthFactor, 3)
        Dim forcePerLengthSquared As Double = _forceFactor _
            / Math.Pow(_lengthFactor, 2)
        ' This runs UnitConvert in reverse. With the factor 1000 from the ReadFields example, a
        ' stored 18000 comes back as 18000 × 1 / 1000 = 18.
        txtSoilVolWeight.Value = UnitConvert(itemRow("gamma"), _
            1.0, forcePerLengthCubed)
        txtSoilVolWeightSat.Value = UnitConvert(itemRow("gamma_sat"), _
            1.0, forcePerLengthCubed)
        txtSoilInterFriction.Value = itemRow("phi")
        ' delta and the other unconverted values are shown as stored. A DBNull stays DBNull, and
        ' so does a null passed to UnitConvert, because it is not numeric.
        txtSoilPipeSoilFriction.Value = itemRow("delta")
        txtSoilDrainedCoh.Value = UnitConvert(itemRow("c'"), _
            1.0, forcePerLengthSquared)
        txtSoilUndrainedCoh.Value = UnitConvert(itemRow("cu"), _
            1.0, forcePerLengthSquared)
        txtSoilFm.Value = itemRow("fm")
        txtSoilKv.Value = UnitConvert(itemRow("kvmin"), _
                1.0, forcePerLengthSquared)
        txtSoilKlinkPercent.Value = itemRow("mu")
        txtSoilShearMod.Value = UnitConvert(itemRow("G"), _
                1.0, forcePerLengthSquared)
        txtSoilUltimateFriction.Value = UnitConvert(itemRow("UF"), _
                1.0, _lengthFactor)
        rtbSoilDescription.Text = itemRow("layer_description").ToString
        txtSoilElasticityModulus.Value = UnitConvert(itemRow("E"), _
                1.0, forcePerLengthSquared)
        txtSoilKlinkPercentCompressed.Value = itemRow("mu_compr")
    End Sub 'WriteFields

    ''' <summary>
    ''' Empties every edit field. SelectItem calls this when a folder node is selected.
    ''' </summary>
    Protected Overrides Sub ClearFields()
        txtSoilName.Text = Nothing
        cmbSoilType.SelectedIndex = -1
        cmbSoilSubtype.SelectedIndex = -1
        clrpLayer.Color = Nothing
        txtSoilVolWeight.Value = Nothing
        txtSoilVolWeightSat.Value = Nothing
        txtSoilInterFriction.Value = Nothing
        txtSoilPipeSoilFriction.Value = Nothing
        txtSoilDrainedCoh.Value = Nothing
        txtSoilUndrainedCoh.Value = Nothing
        txtSoilFm.Value = Nothing
        txtSoilKv.Value = Nothing
        txtSoilKlinkPercent.Value = Nothing
        txtSoilShearMod.Value = Nothing
        txtSoilUltimateFriction.Value = Nothing
        rtbSoilDescription.Clear()
        txtSoilElasticityModulus.Value = Nothing
        txtSoilKlinkPercentCompressed.Value = Nothing
    End Sub 'ClearFields

    ''' <summary>
    ''' Enables or disables every control directly in pnlItem according to the lock state. It then
    ''' sets the colours of the symbol and unit labels.
    ''' </summary>
    Protected Overrides Sub DisableFields(ByVal boolLocked As Boolean)
        Dim Ctl As Control
        ' Only the panel's direct children are affected; controls nested deeper follow their
        ' container.
        For Each Ctl In pnlItem.Controls 'set readonly
            Ctl.Enabled = Not boolLocked
        Next Ctl
        Dim requiredFieldColor As System.Drawing.Color = Drawing.Color.Red
        RichTextBox1.ForeColor = requiredFieldColor
        RichTextBox2.ForeColor = requiredFieldColor
        RichTextBox3.ForeColor = requiredFieldColor
        RichTextBox4.ForeColor = requiredFieldColor
        RichTextBox5.ForeColor = requiredFieldColor
        RichTextBox6.ForeColor = requiredFieldColor
        RichTextBox7.ForeColor = requiredFieldColor
        RichTextBox8.ForeColor = requiredFieldColor
        RichTextBox9.ForeColor = requiredFieldColor
        RichTextBox10.ForeColor = requiredFieldColor
        RichTextBox22.ForeColor = requiredFieldColor
        RichTextBox26.ForeColor = requiredFieldColor
        RichTextBox11.ForeColor = requiredFieldColor
        RichTextBox12.ForeColor = requiredFieldColor
        RichTextBox13.ForeColor = requiredFieldColor
        RichTextBox14.ForeColor = requiredFieldColor
        RichTextBox15.ForeColor = requiredFieldColor
        RichTextBox16.ForeColor = requiredFieldColor
        RichTextBox17.ForeColor = requiredFieldColor
        RichTextBox18.ForeColor = requiredFieldColor
        RichTextBox19.ForeColor = requiredFieldColor
        RichTextBox20.ForeColor = requiredFieldColor
        RichTextBox21.ForeColor = requiredFieldColor
        RichTextBox24.ForeColor = requiredFieldColor
        RichTextBox27.ForeColor = requiredFieldColor
        'set unit color according to required fields
        requiredFieldColor = Drawing.Color.Blue
        RichTextBox1.ForeColor = requiredFieldColor
        RichTextBox2.ForeColor = requiredFieldColor
        RichTextBox3.ForeColor = requiredFieldColor
        RichTextBox4.ForeColor = requiredFieldColor
        RichTextBox5.ForeColor = requiredFieldColor
        RichTextBox6.ForeColor = requiredFieldColor
        RichTextBox7.ForeColor = requiredFieldColor
        RichTextBox8.ForeColor = requiredFieldColor
        RichTextBox9.ForeColor = requiredFieldColor
        RichTextBox10.ForeColor = requiredFieldColor
        RichTextBox22.ForeColor = requiredFieldColor
        RichTextBox26.ForeColor = requiredFieldColor
        ' After these assignments, the symbol labels (1–10, 22, 26) end up blue and the unit
        ' labels end up black.
        requiredFieldColor = Drawing.Color.Black
        RichTextBox11.ForeColor = requiredFieldColor
        RichTextBox12.ForeColor = requiredFieldColor
        RichTextBox13.ForeColor = requiredFieldColor
        RichTextBox14.ForeColor = requiredFieldColor
        RichTextBox15.ForeColor = requiredFieldColor
        RichTextBox16.ForeColor = requiredFieldColor
        RichTextBox17.ForeColor = requiredFieldColor
        RichTextBox18.ForeColor = requiredFieldColor
        RichTextBox19.ForeColor = requiredFieldColor
        RichTextBox20.ForeColor = requiredFieldColor
        RichTextBox21.ForeColor = requiredFieldColor
        RichTextBox24.ForeColor = requiredFieldColor
        RichTextBox27.ForeColor = requiredFieldColor
    End Sub 'DisableFields

    ''' <summary>
    ''' Writes all pending inserts, edits and deletes of the x0_Layer DataTable to the database,
    ''' using a new table adapter each call.
    ''' </summary>
    Protected Overrides Sub SaveTable()
        Dim ta As New x0_LayerTableAdapter()
        ta.Update(CType(_dataManager.GetMeData(_tableName), SoilModelDataSet.x0_LayerDataTable))
    End Sub 'SaveTable

    ''' <summary>
    ''' The tree text depends on which table the row comes from: layer_name for soil types,
    ''' layerFolderText for folders, and Nothing for any other table.
    ''' </summary>
    Protected Overrides Function GetDescription(ByRef oRow As DataRow) As String
        Select Case oRow.Table.TableName
            Case "x0_Layer"
                Return oRow("layer_name").ToString
            Case "x0_LayerFolder"
                Return oRow("layerFolderText").ToString
            Case Else
                Return Nothing
        End Select
    End Function 'GetDescription

    ''' <summary>
    ''' Creates a new layer row and adds it to the table. Its id is one more than the highest
    ''' layer_id among unlocked rows, or 1 when there are none. For example, unlocked ids 3 and 7
    ''' give 8.
    ''' </summary>
    Protected Overrides Function GetNewItemDataRow() As DataRow
        Dim newRow As DataRow = _dataManager.GetMeData("x0_Layer").NewRow
        Dim maxID As Integer = 1
        Dim maxIDrows() As DataRow = _dataManager.GetMeData(_tableName). _
            Select("layerIsLocked=" & False.ToString, "layer_id DESC")
        If Not IsNothing(maxIDrows) AndAlso
          maxIDrows.GetUpperBound(0) >= 0 Then
            maxID = CInt(maxIDrows(0).Item("layer_id")) + 1
        End If
        newRow("layer_id") = maxID
        ' The row is added to the table before the flags are set, so it is already part of the
        ' table when the base receives it.
        _dataManager.GetMeData(_tableName).Rows.Add(newRow)
        newRow("layerIsLocked") = False
        newRow("useInProject") = False
        Return newRow
    End Function

    ''' <summary>
    ''' Gives a copied row a unique name, "Copy of " plus the source name, capped at 50 characters.
    ''' It returns Nothing after 98 numbered attempts fail.
    ''' </summary>
    Protected Overrides Function GetUniqueItemDataRow(ByRef itemRow As DataRow) As DataRow
        Dim strName As String = CType(itemRow.Item("layer_name"), String)
        Dim strCopy As Integer = 2
        Dim strLenName As Integer = 46
        strName = "Copy of " & strName
        ' A name over 50 characters is cut to 50. If that cut name is taken, it is cut to 46 so
        ' that a suffix of up to four characters, such as "(99)", still fits within 50.
        If Len(strName) > 50 Then
            strName = Strings.Left(strName, 50)
            If Not IsUniqueSoilTypeName(strName) Then
                strName = Strings.Left(strName, 46)
            End If
        End If
        ' strLenName is the base length that every numbered try keeps. It equals the name length
        ' when that is under 46, otherwise 46.
        If Len(strName) < 46 Then
            strLenName = Len(strName)
        End If
        ' Each try replaces the previous suffix instead of adding to it. For "Copy of Sand" (12
        ' characters), the tries are "Copy of Sand(2)", then "Copy of Sand(3)", and so on.
        While Not IsUniqueSoilTypeName(strName)
            strName = Strings.Left(strName, strLenName) _
                & "(" & strCopy & ")"
            strCopy += 1
            ' The last suffix tried is (99). After that, strCopy is 100 and the loop gives up with
            ' a bug message.
            If strCopy > 99 AndAlso Not IsUniqueSoilTypeName(strName) Then
                Messages.BugMsg("Failed to create a unique soil layer name.", _
                    "No unique soil layer name, i > 99", True)
                Return Nothing
            End If
        End While
        itemRow.Item("layer_name") = strName
        Return itemRow
    End Function

    ''' <summary>
    ''' Shapes the tree's context menu for the node under the mouse. Insert and its separator are
    ''' always hidden, and in read-only mode the menu does not open.
    ''' </summary>
    Protected Overrides Sub ListContextMenu_Opening(ByVal sender As System.Object, _
            ByVal e As System.ComponentModel.CancelEventArgs)
        If IsReadOnly Then
            e.Cancel = True
            Exit Sub
        End If
        Dim nXY As Point = trList.PointToClient(Control.MousePosition)
        Dim node As UltraTreeNode = trList.GetNodeFromPoint(nXY)
        Dim ctx_menu As ContextMenuStrip = ListContextMenu
        ctx_menu.Items("TInsert").Visible = False
        ctx_menu.Items("TSeparator").Visible = False
        ' Right-clicking a soil type makes it the only selected node, so later commands act on it.
        ' Delete and Edit are disabled when the type is locked.
        If Not IsNothing(node) AndAlso TypeOf node Is SoilTypeNode Then
            trList.BeginUpdate()
            trList.SelectedNodes.Clear()
            trList.ActiveNode = node
            node.Selected = True
            trList.EndUpdate()
            ctx_menu.Items("TCopy").Visible = True
            ctx_menu.Items("TDelete").Visible = True
            ctx_menu.Items("TNew").Visible = False
            ctx_menu.Items("TEdit").Visible = True
            ctx_menu.Items("TDelete").Enabled = Not CType(node, SoilTypeNode).IsLocked
            ctx_menu.Items("TEdit").Enabled = Not CType(node, SoilTypeNode).IsLocked
            e.Cancel = False
        ElseIf IsNothing(node) Then
            ctx_menu.Items("TCopy").Visible = False
            ctx_menu.Items("TDelete").Visible = False
            ctx_menu.Items("TEdit").Visible = False
            ctx_menu.Items("TNew").Visible = True
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Stores a node's check state in useInProject and saves at once. The node key is split on "/"
    ''' into the primary key values passed to Rows.Find.
    ''' </summary>
    Private Sub trList_AfterCheck(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.NodeEventArgs) _
            Handles trList.AfterCheck
        If IsNothing(e.TreeNode) Then Exit Sub
        Dim keys_split() As String = Split(e.TreeNode.Key, "/")
        Dim row As DataRow = _dataManager.GetMeData(_tableName).Rows.Find(keys_split)
        row("useInProject") = e.TreeNode.CheckedState
        SaveTable()
    End Sub

    ''' <summary>
    ''' Writes the symbol and unit labels as RTF. RTF \fs sizes count half-points, so 20 and 13 mean
    ''' 10 pt and 6.5 pt before DPI adjustment.
    ''' </summary>
    Protected Sub SetRTFLabels(ByVal forceUnit As String, ByVal lengthUnit As String)
        ' The sizes are DPI-adjusted and rounded to whole numbers, because \fs needs an integer.
        Dim fontSize20 As String = CStr(CInt(DpiHelper.GetDpiAdjustedFontSize(20)))
        Dim fontSize13 As String = CStr(CInt(DpiHelper.GetDpiAdjustedFontSize(13)))

        ' The symbol labels switch between the Symbol font (\f0) and a sans-serif font (\f1), and
        ' \sub, \super and \nosupersub place the sub- and superscripts.
        RichTextBox1.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " g\par}"
        RichTextBox2.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " g\sub\f1 sat\f0\par}"
        RichTextBox3.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " j\par}"
        RichTextBox4.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " d\par}"
        RichTextBox5.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " \f1 c'\par"
        RichTextBox6.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " \f1 c\sub u\par}"
        RichTextBox7.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " \f1 f\sub m\par}"
        RichTextBox8.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " \f1 D\sub 0\nosupersub\u8729?\f1 k\sub vmin\par}"
        RichTextBox9.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " m\par}"
        RichTextBox10.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " \f1 G\par}"
        RichTextBox22.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " \f1 E\sub 100\par}"
        RichTextBox26.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Microsoft Sans Serif;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " m\sub\f1 compr\par}"
        ' The unit labels are built from the wizard's unit strings. Exponents 3 and 2 mirror the
        ' force-per-length-cubed and force-per-length-squared factors used in ReadFields and
        ' WriteFields.
        RichTextBox11.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize13 & " \f1 " _
     & forceUnit & "/" & lengthUnit & "\super 3\par}"
        RichTextBox12.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" & "\viewkind4\uc1\pard\cf1\f0\fs" _
     & fontSize13 & " \f1 " _
     & forceUnit & "/" & lengthUnit & "\super 3\par}"
        RichTextBox13.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " \f1 \'b0\par}"
        RichTextBox14.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize20 & " \f1 \'b0\par}"
        RichTextBox15.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize13 & " \f1 " _
     & forceUnit & "/" & lengthUnit & "\super 2\par}"
        RichTextBox16.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" & _
     "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize13 & " \f1 " _
     & forceUnit & "/" & lengthUnit & "\super 2\par}"
        ' This unit label is left empty.
        RichTextBox17.Clear()
        RichTextBox18.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize13 & " \f1 " _
     & forceUnit & "/" & lengthUnit & "\super 2\par}"
        RichTextBox19.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize13 & " \f1 %\par}"
        RichTextBox20.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize13 & " \f1 " _
     & forceUnit & "/" & lengthUnit & "\super 2\par}"
        RichTextBox24.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize13 & " \f1 " _
     & forceUnit & "/" & lengthUnit & "\super 2\par}"
        ' This label shows only the length unit, matching the one value converted by _lengthFactor
        ' alone.
        RichTextBox21.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize13 & " \f1 " & lengthUnit & "\par}"
        RichTextBox27.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" _
     & "{\f1\fswiss\fprq2\fcharset0 Arial;}}" _
     & "\viewkind4\uc1\pard\cf1\f0\fs" & fontSize13 & " \f1 %\par}"
    End Sub

    ''' <summary>
    ''' Convert the value if factors are different and the value is numeric.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="fromFactor"></param>
    ''' <param name="toFactor"></param>
    ''' <returns>The converted value</returns>
    ''' <remarks></remarks>
    Private Function UnitConvert(ByRef value As Object, _
            ByVal fromFactor As Double, ByVal toFactor As Double) As Object
        ' With both factors at 1, the value is returned unchanged. Otherwise a non-zero numeric
        ' value becomes value × fromFactor / toFactor; for example, 5 with factors 2 and 1 gives
        ' 10. Zero, DBNull, Nothing and non-numeric values are also returned unchanged.
        If fromFactor = 1 AndAlso toFactor = 1 Then
            Return value
        ElseIf IsNumeric(value) AndAlso CDbl(value) <> 0 Then
            Return (CDbl(value) * fromFactor) / toFactor
        End If
        Return value
    End Function 'UnitConvert

    ''' <summary>
    ''' Checks a name against all layer rows, ignoring case, and skips the row being created. While
    ''' an existing row is being edited, only a clash with a row other than the selected one counts.
    ''' </summary>
    Private Function IsUniqueSoilTypeName(ByVal name As String) As Boolean
        For Each soiltypeRow As DataRow In _
            _dataManager.GetMeData(_tableName).Select(_filterString, _sortString)

            'Ignore new row
            If Not soiltypeRow.Equals(_newRow) AndAlso CStr(soiltypeRow.Item("layer_name")).ToLowerInvariant = name.ToLowerInvariant Then
                ' For an existing item, a match with the selected node's own row is allowed. If
                ' any selected key contains "f", as folder keys do, every match counts as a clash.
                If IsNothing(_newRow) Then
                    'Compare with selected node
                    If InStr(Join(GetSelectedNodeKeys), "f") > 0 _
                         OrElse Not soiltypeRow.Equals(GetSelectedNodeRow) Then
                        Return False
                    End If
                Else
                    'New row, so no need to exclude any row from comparison
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Attaches the page's key handler to every control directly inside the first child of pnlItem.
    ''' Controls nested deeper do not get the handler.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'Add key down event handler
        For Each ctrls As Control In pnlItem.Controls(0).Controls
            AddHandler ctrls.KeyDown, AddressOf ItemControl_KeyDown
        Next ctrls
    End Sub
    'New

    Protected Overrides Sub ItemControl_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If Not (TypeOf (sender) Is RichTextBox AndAlso e.KeyData = Keys.Enter) Then
            MyBase.ItemControl_KeyDown(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Updates which fields are required when the soil type changes. This only happens while the
    ''' item can be edited, so loading a locked item does not change the rules.
    ''' </summary>
    Private Sub cmbSoilType_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cmbSoilType.ValueChanged
        If (PageMode = WizardPageMode.EditItem OrElse PageMode = WizardPageMode.ShowEditableItem) Then
            ' Type 1 (combo index 0) shows the subtype combo and makes it required, using the same
            ' rule WriteFields applies when loading a row.
            If cmbSoilType.SelectedIndex + 1 = 1 Then
                RequiredFields.SetIsRequired(cmbSoilSubtype, True)
                cmbSoilSubtype.Visible = True
                UltraLabel2.Visible = True
                RequiredFields.ColorRequiredFields()
            Else
                RequiredFields.SetIsRequired(cmbSoilSubtype, False)
                cmbSoilSubtype.Visible = False
                UltraLabel2.Visible = False
            End If
            ' Types 2 and 5 make the undrained cohesion required. For any other type, the required
            ' colouring is cleared before the field is made optional, then reapplied below.
            If cmbSoilType.SelectedIndex + 1 = 2 Or cmbSoilType.SelectedIndex + 1 = 5 Then
                RequiredFields.SetIsRequired(txtSoilUndrainedCoh, True)
            Else
                RequiredFields.UncolorRequiredFields()
                RequiredFields.SetIsRequired(txtSoilUndrainedCoh, False)
            End If
            RequiredFields.ColorRequiredFields()
        End If
    End Sub
    'cmbSoilType_ValueChanged

#End Region

End Class 'SoilLayersPage
