' Manages the soil profiles of a project on a wizard page: a list of profiles, a name field, a
' profile-top choice and a 3D view of the selected profile, with layer editing done in a separate
' dialog. ActivatePage loads the profile, profile-layer and soil-type tables and builds the list.
' Selecting a node fills the fields through WriteFields and ShowProfile. Saving runs SaveItem's
' name checks, then ReadFields, then SaveTable, which writes both the profile and profile-layer
' tables. The fields _profileRow, _newRow and _forceEdit are shared by selection, new, copy and
' EditItem so that the layers editor opens on the right row.
Option Strict On
Imports IxviLin.Common.UI
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports IxviLin.Wizards.SoilModel.Eyeshot

Public Class SoilProfilesPage

#Region "Privates"
    ''' <summary>
    ''' The last row picked by SelectItem, or _newRow when none is picked; EditItem hands it to the
    ''' layers editor, and GetNewItemDataRow clears it so that an older selection does not take the
    ''' place of a new row.
    ''' </summary>
    Private _profileRow As DataRow
    ''' <summary>
    ''' Set only when ActivatePage offers to create the first profile; EditItem then opens the
    ''' layers editor whichever control has focus, and resets the flag afterwards.
    ''' </summary>
    Private _forceEdit As Boolean = False

#End Region ' Privates

#Region "New Protected"


#Region "Overridables Page"

    Protected Overrides Sub ActivatePage(ByRef wizardForm As WizardForm, ByRef dataManager As IxviLin.Wizards.DataLayer.DataLayer)
        MyBase.ActivatePage(wizardForm, dataManager)

        ' The table, sort and filter set here are also used by IsUniqueSoilProfileName, which
        ' reads the profile table with this same filter and sort.
        _tableName = "x0_Profile"
        _sortString = "profile_name"
        _filterString = ""
        _dataManager.LoadMeData(_tableName)
        ' Profile layers are needed by CopyItem, which reads child rows, and soil types by
        ' HasSoilTypesForUseInProject, which queries x0_Layer.
        _dataManager.LoadMeData("x0_ProfileLayers")
        _dataManager.LoadMeData("x0_Layer")

        'Build control contents of the page
        BuildList(False)

        'Add context menu items
        If Not ListContextMenu.Items.ContainsKey("TEdit") Then
            ' The menu's TEdit is its Edit entry (wired to EditItem), so no second, unwired "Edit"
            ' entry is added.
            Dim btnContextItem As New ToolStripMenuItem
            btnContextItem.Name = "Edit"
            btnContextItem.Size = New System.Drawing.Size(185, 22)
            btnContextItem.Text = "Edit"
            ListContextMenu.Items.Add(btnContextItem)
        End If

        'Initialize field objects
        ModAppearance.SetGuiParametersForControls(Me.Controls, Nothing)

        'Select item
        SetSelected(0)


        ' In read-only mode the page only shows the overview text and never offers to create a
        ' profile.
        If IsReadOnly Then
            'Read only
            PageInformation = "An overview of soil profiles for the project."

        Else
            ' The offer is made only when the list is empty and at least one soil type has
            ' useInProject set; otherwise NewItem would just send the user back to the soil types
            ' step.
            If trList.Nodes.Count = 0 Then
                If HasSoilTypesForUseInProject() Then
                    If ConfirmMsg("There is no Soil Profile defined yet.", "No soil profiles found in SoilProfilesPage.ActivatePage()", "Would you like to create one now?", False) Then
                        ' Set before NewItem so that when EditItem runs for the new row it opens
                        ' the layers editor, even though no edit, new or list control may have
                        ' focus.
                        _forceEdit = True
                        NewItem()
                    End If
                End If
            End If
        End If
    End Sub

    Protected Overrides Function DoActionsForPage(ByVal mode As WizardPageMode) As Boolean
        If Not MyBase.DoActionsForPage(mode) Then Return False

        ' A read-only page downgrades ShowEditableItem to ShowItem, so the Case Else branch hides
        ' and disables the Edit button.
        If IsReadOnly And mode = WizardPageMode.ShowEditableItem Then mode = WizardPageMode.ShowItem

        Select Case mode
            Case WizardPageMode.ShowEditableItem
                btnEdit.Enabled = True
                btnEdit.Visible = True
            Case Else
                btnEdit.Enabled = False
                btnEdit.Visible = False
        End Select

        Return True
    End Function

    Protected Overrides Sub SelectItem()
        Dim profileRow As DataRow = GetSelectedNodeRow()

        ' When no row is selected, the fields and _profileRow keep their previous values.
        If Not IsNothing(profileRow) Then
            ' set global in order to activate the Edit btn
            _profileRow = profileRow

            WriteFields(profileRow)
            PageMode = WizardPageMode.ShowEditableItem

        End If

    End Sub

    Protected Overrides Sub SelectItems()

        ' With several nodes selected no single profile can be shown, so the fields and the 3D
        ' view are emptied.
        ClearFields()
        PageMode = WizardPageMode.ShowItems

    End Sub

    Protected Overrides Sub CopyItem()

        ' GetNewItemDataRow already adds the row to the profile table, and ReadFields copies the
        ' current name and top setting into it.
        _newRow = GetNewItemDataRow()
        ReadFields(_newRow)
        ' The copied name is replaced by a unique "Copy of ..." name; a Nothing result means no
        ' unique name was found within 99 suffixes.
        _newRow = GetUniqueItemDataRow(_newRow)

        If IsNothing(_newRow) Then
            CancelSaveItem()
            Exit Sub
        End If

        ' The unique name is written back to the text box because SaveItem checks the name in
        ' txtProfileName, not the one in the row.
        WriteFields(_newRow)

        ' Copy layers
        Dim selectedRow As DataRow = GetSelectedNodeRow()

        If Not IsNothing(selectedRow) Then
            ' Each layer is copied with its soil type, order and height, and linked to
            ' the new profile. The source rows are not changed.
            For Each oRow As DataRow In selectedRow.GetChildRows("x0_Profile_x0_ProfileLayers")
                Dim oNewlayerRow As DataRow
                oNewlayerRow = _dataManager.GetMeData("x0_ProfileLayers").NewRow
                ' Linking through the named relation makes the layer a child of the new profile,
                ' so a later GetChildRows on that profile returns the copies.
                oNewlayerRow.SetParentRow(_newRow, CType(_dataManager, DataManagerSoilModel).DataSet.x0_ProfileLayers.ParentRelations("x0_Profile_x0_ProfileLayers"))
                oNewlayerRow.Item("layer_id") = oRow.Item("layer_id")
                ' The lock flag is the soil type's (x0_Layer.layerIsLocked), shared through layer_id.
                oNewlayerRow.Item("layer_order") = oRow.Item("layer_order")
                oNewlayerRow.Item("layer_height") = oRow.Item("layer_height")

                _dataManager.GetMeData("x0_ProfileLayers").Rows.Add(oNewlayerRow)
            Next

            'Save item
            SaveItem()

            'Set focus
            txtProfileName.Focus()
            ' Selecting the whole generated name lets the user type over it directly.
            txtProfileName.SelectAll()

        End If

    End Sub

    ''' <summary>
    ''' Both name checks return early without calling the base save, leaving the row unsaved and
    ''' focus on the name box.
    ''' </summary>
    Protected Overrides Sub SaveItem()
        'Check name
        If txtProfileName.Text = "--[Empty Profile]--" Then
            InfoMsg("--[Empty Profile]-- is the reserved 'Empty Profile' name. Please enter a unique soil profile name.")
            txtProfileName.Focus()
            Exit Sub
        End If

        'Check name is unique
        If Not IsUniqueSoilProfileName(txtProfileName.Text) Then
            InfoMsg("Please enter a unique soil profile name.")
            txtProfileName.Focus()
            Exit Sub
        End If
        ' Index 0 means top at ground level; any other index is a fixed z-value, which triggers
        ' the note about extending the top layer.
        If cmb_ProfileTop.SelectedIndex <> 0 Then
            InfoMsg("Please note when this soil profile is attached to a location where ground level lies above the specified fixed z-value," & vbNewLine &
                    "the height of the uppermost soil layer is extended to reach, at least, the ground level.")
        End If

        'Save item
        MyBase.SaveItem()
    End Sub

    Protected Overrides Sub DeleteItem()
        If Me.IsReadOnly Then Exit Sub

        Dim selectedRows() As DataRow = GetSelectedNodeRows()
        ' The upper bound plus one gives the count; for an empty array that is -1 + 1 = 0, so the
        ' method returns with nothing to confirm.
        Dim numberOfItemsToBeDeleted As Integer = selectedRows.GetUpperBound(0) + 1
        If numberOfItemsToBeDeleted = 0 Then Exit Sub

        Dim sItem As String
        If numberOfItemsToBeDeleted = 1 Then
            ' With one profile its name is taken from the first selected tree node.
            sItem = " soil profile '" & trList.SelectedNodes(0).Text & "'"
        Else
            sItem = " the " & CStr(numberOfItemsToBeDeleted) & " selected items"
        End If

        If IsNothing(selectedRows(0)) Then Exit Sub
        _wizardForm.StatusbarManager.SetStatusMessage("Busy...")
        ' A wait cursor is shown while the soil points and input rows that refer to the profiles
        ' are gathered.
        _wizardForm.Cursor = Cursors.WaitCursor

        Dim sMeldingWeg As String = "Are you sure you want to delete" & sItem & "?"
        'initialise list of input rows that use the profiles
        Dim listPleInputRowsByProfilePoints As New List(Of DataRow)
        'initialise list of pleInput which are using the selected profiles
        Dim listPleInputsGonnaBeDeleted As New List(Of DataRow)


        Dim profileForStratStartRow As DataRow
        Dim intputRowLinkedToProfile As DataRow
        Dim soilProfileInputRow As DataRow
        '--------------- Get the ProfilePoints for the selected soilProfiles
        For Each profileForStratStartRow In selectedRows
            ' Load lazily the x0_SoilPoints data
            _dataManager.LoadMeData("x0_SoilPoints")


            ' Fetch the x0_SoilPoints from the childs of the selected profiles
            For Each profilePoints As DataRow In profileForStratStartRow.GetChildRows("x0_Profile_x0_SoilPoints1")
                If Not IsNothing(profilePoints) AndAlso Not listPleInputRowsByProfilePoints.Contains(profilePoints) Then
                    listPleInputRowsByProfilePoints.Add(profilePoints)
                End If
            Next

            ' Fetch the x0_SoilPoints from the childs of the selected profiles
            For Each profilePoints As DataRow In profileForStratStartRow.GetChildRows("x0_Profile_x0_SoilPoints2")
                If Not IsNothing(profilePoints) AndAlso Not listPleInputRowsByProfilePoints.Contains(profilePoints) Then
                    listPleInputRowsByProfilePoints.Add(profilePoints)
                End If
            Next
        Next

        'If there are SoilPoints using the SoilProfile, the idents that use them are listed in the message
        If listPleInputRowsByProfilePoints.Count > 0 Then
            _dataManager.LoadMeData("x0_PleInput")
            ' Each soil point is mapped to its parent x0_PleInput row, and each input row is kept
            ' once, even when several of its points use the deleted profiles.
            For Each profilePoints As DataRow In listPleInputRowsByProfilePoints
                intputRowLinkedToProfile = profilePoints.GetParentRow("x0_PleInput_x0_SoilPoints")
                If Not IsNothing(intputRowLinkedToProfile) AndAlso Not listPleInputsGonnaBeDeleted.Contains(intputRowLinkedToProfile) Then
                    listPleInputsGonnaBeDeleted.Add(intputRowLinkedToProfile)
                End If
            Next

            If numberOfItemsToBeDeleted = 1 Then
                sMeldingWeg = sMeldingWeg + " It is used in "
            Else
                sMeldingWeg = sMeldingWeg + " They are used in "
            End If

            ' Up to five input rows are named one by one; for example, two rows with IDs A and B
            ' give "It is used in idents: A, B.", while six rows give "They are used in 6
            ' idents.".
            If listPleInputsGonnaBeDeleted.Count <= 5 Then
                If listPleInputsGonnaBeDeleted.Count = 1 Then
                    sMeldingWeg = sMeldingWeg + "ident: "
                Else
                    sMeldingWeg = sMeldingWeg + "idents: "
                End If
                For Each soilProfileInputRow In listPleInputsGonnaBeDeleted
                    sMeldingWeg = sMeldingWeg + soilProfileInputRow.Item("ID_string").ToString() + ", "
                Next
                ' Cuts the trailing ", " that the loop leaves after the last ID and ends the
                ' sentence.
                sMeldingWeg = Strings.Left(sMeldingWeg, Len(sMeldingWeg) - 2) + "."

            Else
                sMeldingWeg = sMeldingWeg + CStr(listPleInputsGonnaBeDeleted.Count) + " idents."
            End If


            If listPleInputsGonnaBeDeleted.Count = 1 Then
                sMeldingWeg = sMeldingWeg + " This attachment will be deleted as well."
            Else

                sMeldingWeg = sMeldingWeg + " These attachments will be deleted as well."
            End If

        End If


        ' The normal cursor is restored before the confirmation so the user is not shown a busy
        ' cursor while deciding.
        _wizardForm.Cursor = Cursors.Default
        If ConfirmMsg(sMeldingWeg) Then
            _wizardForm.Cursor = Cursors.WaitCursor
            For Each oRow As DataRow In selectedRows
                ' Child rows are removed through the data layer before the profile row itself is
                ' marked deleted.
                _wizardForm.WizardCommunicator.DataLayer.DeleteChildRows(oRow)

                ' Delete item
                If Not IsNothing(oRow) Then
                    oRow.Delete()
                    oRow = Nothing
                End If
            Next

            ' Save table
            SaveTable()

            ' Build node list
            BuildList(True)
            ' After the rebuild the first node is selected, because the deleted node no longer
            ' exists.
            SetSelected(0)

            _wizardForm.StatusbarManager.SetStatusMessage("Ready")
            _wizardForm.Cursor = Cursors.Default

        Else

            CancelSaveItem()
            _wizardForm.StatusbarManager.SetStatusMessage("Ready")

        End If


    End Sub

    Private Function HasSoilTypesForUseInProject() As Boolean
        ' Select with the filter "useInProject=True" returns only soil types checked for the
        ' project, sorted by name.
        Dim selectedRowsGroup() As DataRow = _dataManager.GetMeData("x0_Layer").Select("useInProject=True", "layer_name")

        ' An upper bound of 0 or more means at least one such soil type exists.
        Return selectedRowsGroup.GetUpperBound(0) >= 0


    End Function

    Protected Overrides Sub NewItem()

        ' This guard applies only while the list is empty; once a profile exists, NewItem goes
        ' ahead even without checked soil types.
        If trList.Nodes.Count = 0 AndAlso Not HasSoilTypesForUseInProject() Then
            If ConfirmMsg("At least one Soil Type needs to be checked in step ""1. Soil Types"" to compose a Soil Profile.",
                          "No soil profiles found in SoilProfilesPage.NewItem()",
                          "Would you like to return to step ""1. Soil Types"" now?", False) Then
                ' Page 0 is the first wizard step, which the message names as "1. Soil Types".
                _wizardForm.SelectPage(0)
            End If
            Exit Sub
        End If


        MyBase.NewItem()

        'Set focus
        txtProfileName.Focus()
    End Sub

    Private Sub trList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles trList.DoubleClick
        If Not IsReadOnly Then
            Dim tn As UltraTreeNode
            ' The node is found from the mouse position converted to tree coordinates, so a double
            ' click on empty space does nothing.
            tn = trList.GetNodeFromPoint(trList.PointToClient(MousePosition))
            If Not IsNothing(tn) Then
                ' BeginUpdate and EndUpdate hold back repainting while the selection is reset to
                ' this one node and the edit starts.
                trList.BeginUpdate()

                ' Selecteer node
                trList.SelectedNodes.Clear()
                trList.ActiveNode = tn
                tn.Selected = True

                EditItem()

                trList.EndUpdate()

            End If
        End If
    End Sub

    Protected Overrides Sub EditItem()

        ' The check is made before the base call, so it reflects the control that started the
        ' edit: the Edit button, the New button or the list.
        Dim fromEditButton As Boolean = btnEdit.Focused OrElse btnNew.Focused OrElse trList.Focused

        MyBase.EditItem()

        ' After GetNewItemDataRow clears _profileRow, the new row becomes the one to edit.
        If IsNothing(_profileRow) Then
            _profileRow = _newRow
        End If

        If Not IsNothing(_profileRow) Then
            ' In other cases only the base edit runs, and the layers editor stays closed.
            If fromEditButton OrElse _forceEdit Then
                SoilProfileLayersEditor(_profileRow)
                _forceEdit = False

                ' set _newRow to nothing for tne next edit
                _newRow = Nothing
            End If

        End If


    End Sub

    Protected Overrides Sub ReadFields(ByRef itemRow As DataRow)
        itemRow.Item("profile_name") = txtProfileName.Text

        ' set the fixedTop property from field
        If cmb_ProfileTop.SelectedIndex = 0 Then
            ' soil profile top is at ground level
            itemRow.Item("fixedTop") = DBNull.Value
        Else
            ' profile top has a fixed z-value 
            Dim strFixedTope As String = cmb_ProfileTop.SelectedItem.DisplayText
            ' "Fixed at " is 9 characters long, so Substring(9) leaves the number; if the rest is
            ' not numeric, fixedTop keeps its previous value.
            If strFixedTope.StartsWith("Fixed at ") Then
                ' retrieve digit form
                strFixedTope = strFixedTope.Substring(9)
                If IsNumeric(strFixedTope) Then
                    ' The number shown is in display units and is stored multiplied by the unit
                    ' factor; for example, with a factor of 1000, "Fixed at 12" stores 12000.
                    itemRow.Item("fixedTop") = CType(_wizardForm.WizardCommunicator, SoilModelWizard).UnitsLength.Factor * CInt(strFixedTope)
                End If
            End If
        End If
    End Sub

    Protected Overrides Sub WriteFields(ByRef itemRow As DataRow)

        If Not IsNothing(itemRow) Then
            txtProfileName.Text = itemRow.Item("profile_name").ToString()


            ' get the fixedTop from row
            cmb_ProfileTop.BeginUpdate()

            ' DBNull means the profile top is at ground level, which is index 0.
            If IsDBNull(itemRow.Item("fixedTop")) Then
                cmb_ProfileTop.SelectedIndex = 0
            Else
                'check add current value to list
                If cmb_ProfileTop.Items.Count > 2 Then
                    cmb_ProfileTop.Items.RemoveAt(2)
                End If

                ' replace in list
                cmb_ProfileTop.Items.Add(CInt(2), "Fixed at " & CInt(CInt(itemRow.Item("fixedTop")) / CType(_wizardForm.WizardCommunicator, SoilModelWizard).UnitsLength.Factor).ToString)
                cmb_ProfileTop.SelectedIndex = 2
            End If

            ' Because these changes happen inside BeginUpdate and EndUpdate,
            ' cmb_ProfileTop_ValueChanged sees IsUpdating and does not open the top dialog.
            cmb_ProfileTop.EndUpdate()

            ShowProfile(itemRow)

        End If
    End Sub

    Protected Overrides Sub ClearFields()
        txtProfileName.Text = Nothing
        cmb_ProfileTop.SelectedIndex = 0
        ViewPortSoilProfile1.ClearViewport()
    End Sub

    Protected Overrides Sub DisableFields(ByVal boolLocked As Boolean)
        MyBase.DisableFields(boolLocked)
        ' The Edit button is locked and hidden together with the base fields.
        btnEdit.Enabled = Not boolLocked
        btnEdit.Visible = Not boolLocked
    End Sub

    Protected Overrides Sub SaveTable()
        ' Profiles and profile layers are both saved, because copying and the layers editor change
        ' both tables; the profile table is written first.
        Dim adapterProfile As New SoilModelDataSetTableAdapters.x0_ProfileTableAdapter
        adapterProfile.Update(CType(_dataManager.GetMeData(_tableName), SoilModelDataSet.x0_ProfileDataTable))

        Dim adapterProfileLayers As New SoilModelDataSetTableAdapters.x0_ProfileLayersTableAdapter
        adapterProfileLayers.Update(CType(_dataManager.GetMeData("x0_ProfileLayers"), SoilModelDataSet.x0_ProfileLayersDataTable))
    End Sub

    Protected Overrides Function GetDescription(ByRef oRow As DataRow) As String
        Return oRow.Item("profile_name").ToString
    End Function

    Protected Overrides Function GetNewItemDataRow() As DataRow
        Dim oRow As DataRow = _dataManager.GetMeData("x0_Profile").NewRow
        ' Add row to gegevensset
        _dataManager.GetMeData(_tableName).Rows.Add(oRow)

        ' set the profileRow to null to avoid
        ' edit will not display the al ready edited row but an old reletated profileRow
        _profileRow = Nothing

        Return oRow
    End Function

    Protected Overrides Function GetUniqueItemDataRow(ByRef itemRow As DataRow) As DataRow

        ' For example, "Sand" becomes "Copy of Sand"; if that name is taken, "(2)", "(3)" and so
        ' on are appended to the first 12 characters.
        Dim columnName As String = CType(itemRow.Item("profile_name"), String)
        Dim suffix As Integer = 2
        Dim columnNameLength As Integer = 46

        columnName = "Copy of " & columnName

        ' Names are capped at 50 characters; if the cut name is taken, it is cut to 46 so a suffix
        ' of up to four characters, such as "(99)", still fits within 50.
        If Len(columnName) > 50 Then
            columnName = Strings.Left(columnName, 50)
            If Not IsUniqueSoilProfileName(columnName) Then
                columnName = Strings.Left(columnName, 46)
            End If
        End If

        ' The suffix is added after min(length, 46) characters, so repeated tries replace the
        ' previous suffix instead of stacking them.
        If Len(columnName) < 46 Then columnNameLength = Len(columnName)

        Do While Not IsUniqueSoilProfileName(columnName)

            ' Add suffix
            columnName = Strings.Left(columnName, columnNameLength) & "(" & suffix & ")"
            suffix += 1
            ' The last name tried carries "(99)"; suffix is then 100, and if that name is still
            ' taken the copy fails with Nothing.
            If suffix > 99 AndAlso Not IsUniqueSoilProfileName(columnName) Then
                BugMsg("Failed to create a unique soil profile name.", "No unique soil profile name, i > 99", True)
                Return Nothing
            End If
        Loop

        itemRow.Item("profile_name") = columnName

        Return itemRow

    End Function

    Protected Sub ShowProfile(ByRef itemRow As DataRow)
        If Not IsNothing(itemRow) Then

            ' The Profile object is built from the row and the length units, and its box at index
            ' 2 is drawn in the viewport.
            Dim profile As New Profile(itemRow, CType(_wizardForm.WizardCommunicator, SoilModelWizard).UnitsLength)
            ViewPortSoilProfile1.Invalidate()
            ViewPortSoilProfile1.ActionMode = devDept.Eyeshot.actionType.None
            ViewPortSoilProfile1.DrawingBegin(AllowedActions.NoneAllowed, Nothing)

            ' Speed up the soil profile rotation, the profile has 3 concentric boxes
            ViewPortSoilProfile1.DrawRotating(profile.GetProfileAsBox(2))

            ViewPortSoilProfile1.DrawingEnd()

            ' The camera is panned sideways by a quarter of the viewport width, for example 100 px
            ' for a 400 px wide view; the same step runs again on resize.
            If Not IsNothing(ViewPortSoilProfile1.Entities) AndAlso ViewPortSoilProfile1.Viewports.Count > 0 Then
                ' panel camera
                ViewPortSoilProfile1.PanCamera(Point.Empty, New Point(CInt(-ViewPortSoilProfile1.Size.Width / 4), 0))
            End If
        End If

    End Sub

    Private Function IsUniqueSoilProfileName(ByVal pName As String) As Boolean
        Dim oRows() As DataRow = _dataManager.GetMeData(_tableName).Select(_filterString, _sortString)
        For Each oRow As DataRow In oRows
            ' The row being created is skipped, so a new profile never clashes with its own name.
            If Not oRow.Equals(_newRow) Then
                If CType(oRow.Item("profile_name"), String).ToLowerInvariant = pName.ToLowerInvariant Then
                    ' When only editing (no _newRow), the selected profile may keep its own name,
                    ' so saving it again does not count as a duplicate.
                    If IsNothing(_newRow) AndAlso oRow.Equals(GetSelectedNodeRow()) Then
                        ' If just selected the current profile can have the same name
                        Continue For
                    Else
                        Return False
                    End If

                End If
            End If
        Next

        Return True
    End Function

    Protected Function SoilProfileLayersEditor(ByRef profileRow As DataRow) As Boolean
        Dim success As Boolean = False

        Dim oSoilProfileLayerEditorForm As New FormSoilProfileLayersEditor(_wizardForm, profileRow, CType(_wizardForm.WizardCommunicator, SoilModelWizard).UnitsLength)
        ' The dialog is modal; on OK both tables are saved, the list is rebuilt, and the edited
        ' profile is selected again.
        If oSoilProfileLayerEditorForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            trList.SelectedNodes.Clear()
            SaveTable()
            BuildList(True)
            SetSelected(profileRow)
            success = True
        Else
            ' Cancel rejects every pending change in the whole data set, including a new or copied
            ' profile that was not yet saved.
            CType(_dataManager, DataManagerSoilModel).DataSet.RejectChanges()
            ' If no profiles remain after the rejection, the page drops to showing no item;
            ' otherwise the current selection is shown again.
            If trList.Nodes.Count = 0 Then
                ClearFields()
                PageMode = WizardPageMode.ShowNonItem
            Else
                SelectItem()
            End If

        End If

        ' The dialog was shown modally, so it is closed and disposed here to free it.
        oSoilProfileLayerEditorForm.Close()
        oSoilProfileLayerEditorForm.Dispose()

        Return success

    End Function

#End Region ' Overridables Page

#End Region ' New Protected

#Region "Constructors"

    ' Reinitialises the WizardPage
    Public Sub New()

        ' De aanroep is vereist door de Windows Form-Designer.
        InitializeComponent()
        ' Only controls inside the first child of pnlItem get the KeyDown handler; controls nested
        ' deeper are not wired.
        For Each ctl As Control In pnlItem.Controls(0).Controls
            AddHandler ctl.KeyDown, AddressOf ItemControl_KeyDown
        Next

        ' This makes item editing go through a separate form, which EditItem opens through the
        ' layers editor.
        ItemsAreEditedInSeparateForm = True

        ' Rotation stops when the viewport loses focus, so the profile does not keep spinning in
        ' the background.
        AddHandler ViewPortSoilProfile1.LostFocus, Sub(s, e) ViewPortSoilProfile1.StopRotation()

    End Sub

#End Region ' Constructors

#Region "Event handlers"

    Private Sub ViewPortSoilProfile1_MouseClick(sender As Object, e As MouseEventArgs) Handles ViewPortSoilProfile1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A left click starts or stops rotation of the profile.
            ViewPortSoilProfile1.ToggleRotation()
        End If
    End Sub

    Private Sub cmb_ProfileTop_ValueChanged(sender As Object, e As EventArgs) Handles cmb_ProfileTop.ValueChanged
        ' IsUpdating is true during WriteFields and during this handler's own BeginUpdate block,
        ' so changes made by code do not reopen the dialog.
        If Not cmb_ProfileTop.IsUpdating Then
            With cmb_ProfileTop
                .BeginUpdate()
                ' Index 1 is the entry that asks for a fixed value; the dialog is seeded with the
                ' number currently held in entry 2, or 0 if there is none.
                If .SelectedIndex = 1 Then
                    ' retrieve and show the use to present the current value for fixed Top
                    Dim fixedTop As Integer = 0
                    If .Items.Count > 2 Then
                        Dim strFixedTope As String = .Items(2).DisplayText
                        If strFixedTope.StartsWith("Fixed at ") Then
                            ' retrieve digit form
                            strFixedTope = strFixedTope.Substring(9)
                            If IsNumeric(strFixedTope) Then
                                fixedTop = CInt(strFixedTope)
                            End If
                        End If
                    End If

                    Dim formProfileTop As New DiaProfileTop(fixedTop, CType(_wizardForm.WizardCommunicator, SoilModelWizard).UnitsLength)
                    ' The dialog opens at the cursor; the Manual start position makes the form use
                    ' this Location.
                    formProfileTop.Location = Cursor.Position
                    formProfileTop.StartPosition = FormStartPosition.Manual
                    If formProfileTop.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' check add current value to list
                        fixedTop = CInt(formProfileTop.ProfileTop)
                        If .Items.Count > 2 Then
                            .Items.RemoveAt(2)
                        End If

                        ' replace in list
                        .Items.Add(CInt(2), "Fixed at " & fixedTop.ToString)
                        .SelectedIndex = 2

                    Else
                        'reselect 'at groundlevel
                        .SelectedIndex = 0
                    End If
                    formProfileTop.Dispose()
                End If
                .EndUpdate()
            End With
        End If
    End Sub

    Private Sub ViewPortSoilProfile1_SizeChanged(sender As Object, e As EventArgs) Handles ViewPortSoilProfile1.SizeChanged
        ' Panning again after a resize keeps the same quarter-width offset for the new size.
        If Not IsNothing(ViewPortSoilProfile1.Entities) AndAlso ViewPortSoilProfile1.Viewports.Count > 0 Then
            ' panel camera
            ViewPortSoilProfile1.PanCamera(Point.Empty, New Point(CInt(-ViewPortSoilProfile1.Size.Width / 4), 0))
        End If

    End Sub
#End Region ' Event Handlers
End Class
