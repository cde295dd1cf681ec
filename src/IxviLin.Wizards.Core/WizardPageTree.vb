' Provides a wizard page that lists data rows as nodes in a tree and edits one row at a time in an
' item panel. Tree selection, the New/Save, Delete/Cancel, Copy and Edit buttons, the context menu
' and the item key handler all route through overridable item methods, which derived pages can
' override to read, write, clear and save their fields. Each node key comes from GetKey and is
' split on "/" to find the row again in the table named by _tableName. A row created by NewItem or
' CopyItem is held in _newRow until SaveItem stores it or CancelSaveItem drops it.
' DoActionsForPage turns the current mode into button texts, visibility and enabled states for the
' list and fields.
Imports Infragistics.Win
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinTree
Imports IxviLin.Common.UI

''' <summary>
''' Class WizardPageTree.
''' </summary>
Public Class WizardPageTree

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        SplitContainer2.Panel2MinSize = 350
        ' InitializeComponent must run first, because the context menu items wired next are
        ' created by the designer code.
        UserTouched.Initialize(Me)
        InitializeListContextMenu()
    End Sub

#Region "Defining global variables"

    Private _pageItemName As String
    Private _itemsAreEditedInSeparateForm As Boolean = False

    <DefaultValue(""), _
    Description("The PageItemName defines what type of items are handled on this WizardPage."), _
    Category("Wizard")> _
    Public Property PageItemName As String
        Get
            Return _pageItemName
        End Get
        Set(value As String)
            _pageItemName = value
        End Set
    End Property

    <DefaultValue(False), _
    Description("The ItemsAreEditedInSeparateForm defines whether items are handled in a separate form or not."), _
    Category("Wizard")> _
    Public Property ItemsAreEditedInSeparateForm As Boolean
        Get
            Return _itemsAreEditedInSeparateForm
        End Get
        Set(value As Boolean)
            _itemsAreEditedInSeparateForm = value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns False. Setting True switches the page into item editing through
    ''' EditItem, and setting False does nothing.
    ''' </summary>
    Public Property FieldTouched As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)
            If value Then
                EditItem()
            End If
        End Set
    End Property

#End Region
#Region "Functions"

    ''' <summary>
    ''' Sets the controls texts.
    ''' </summary>
    ''' <param name="mode">The mode of the wizardpage.</param>
    ''' <remarks>The functions sets the control text according to the 
    ''' mode of the wizardpage.</remarks>
    Protected Overridable Sub SetControlTexts(ByVal mode As WizardPageMode)

        ' GetUltraToolTip can return Nothing for a button that has no tooltip yet, so an empty
        ' info object is attached before its text is set below.
        If IsNothing(ToolTips.GetUltraToolTip(btnNew)) Then
            ToolTips.SetUltraToolTip(btnNew, New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo)
        End If
        If IsNothing(ToolTips.GetUltraToolTip(btnDelete)) Then
            ToolTips.SetUltraToolTip(btnDelete, New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo)
        End If

        Select Case mode
            ' In both edit modes the New and Delete buttons become Save and Cancel. btnNew_Click
            ' and btnDelete_Click check the same two modes to decide which action runs. For
            ' example, with PageItemName "Customer", browsing shows "Click to add a new Customer".
            Case WizardPageMode.EditItem, WizardPageMode.EditTree
                btnNew.Text = "Save"
                btnDelete.Text = "Cancel"
                ToolTips.GetUltraToolTip(btnNew).ToolTipText = "Click to save changes made to the " & _pageItemName
                ToolTips.GetUltraToolTip(btnDelete).ToolTipText = "Click to discard changes."
            Case Else
                btnNew.Text = "New"
                btnDelete.Text = "Delete"
                ToolTips.GetUltraToolTip(btnNew).ToolTipText = "Click to add a new " & _pageItemName
                ToolTips.GetUltraToolTip(btnDelete).ToolTipText = "Click to delete the selected " & _pageItemName
        End Select

    End Sub

    ''' <summary>
    ''' Does actions for Page.
    ''' </summary>
    ''' <param name="mode">The mode.</param>
    ''' <returns><c>true</c> if page actions done, <c>false</c> otherwise.</returns>
    ''' <remarks>This function is used to make cotrols enabled or disabled
    ''' according to the mode of the wizardpage</remarks>
    Protected Overrides Function DoActionsForPage(mode As WizardPageMode) As Boolean

        ' A read-only page refuses to enter EditItem by returning False. It turns both show modes
        ' into ShowLockedItem, so the rest of the method lays out the locked view instead.
        If IsReadOnly() Then
            Select Case mode
                Case WizardPageMode.EditItem
                    Return False
                Case WizardPageMode.ShowEditableItem, WizardPageMode.ShowItem
                    ' change to readonly
                    mode = WizardPageMode.ShowLockedItem
            End Select
        End If

        SetControlTexts(mode)

        ' Only EditItem locks the tree list, so the selection cannot move away from the item being
        ' edited. The required-field colouring is shown only in that mode too.
        Select Case mode
            Case WizardPageMode.EditItem
                DisableList(True)
                RequiredFields.ColorRequiredFields()
            Case Else
                DisableList(False)
                RequiredFields.UncolorRequiredFields()
        End Select

        Select Case mode
            Case WizardPageMode.EditTree, WizardPageMode.EditItem
                DisableFields(False)
            Case Else
                DisableFields(True)
        End Select

        ' Change watching is switched on only in the two tree modes. Every button and selection
        ' handler switches it off again before acting.
        Select Case mode
            Case WizardPageMode.EditTree, WizardPageMode.ShowEditableTree
                UserTouched.WatchForChanges = True
            Case Else
                UserTouched.WatchForChanges = False
        End Select
        
        ' Button layout per mode. For example, a read-only page asked for ShowItem becomes
        ' ShowLockedItem: Copy and New are visible and Delete is hidden. The block below then
        ' disables all three. btnEdit is not touched here.
        Select Case mode
            Case WizardPageMode.ShowEditableItem
                btnCopy.Visible = True
                btnDelete.Visible = True
                btnNew.Visible = True
            Case WizardPageMode.ShowLockedItem
                btnCopy.Visible = True
                btnDelete.Visible = False
                btnNew.Visible = True
            Case WizardPageMode.ShowNonItem
                btnCopy.Visible = False
                btnDelete.Visible = False
                btnNew.Visible = True
            Case WizardPageMode.EditItem
                btnDelete.Visible = True
                btnNew.Visible = True
                btnCopy.Visible = False
            Case WizardPageMode.ShowItem, WizardPageMode.ShowItems
                btnCopy.Visible = False
                btnDelete.Visible = True
                btnNew.Visible = True
            Case WizardPageMode.ShowEditableTree
                btnDelete.Visible = False
                btnNew.Visible = False
                btnCopy.Visible = False
            Case WizardPageMode.EditTree
                btnCopy.Visible = False
                btnNew.Visible = True
                btnDelete.Visible = True
        End Select

        If IsReadOnly() Then
            btnCopy.Enabled = False
            btnNew.Enabled = False
            btnDelete.Enabled = False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Default hooks that do nothing or return Nothing. GetUniqueItemDataRow passes the row through
    ''' unchanged, so CopyItem saves the copy as is unless a derived page overrides it.
    ''' </summary>
    Protected Overridable Sub SaveTable()
    End Sub
    Protected Overridable Function GetDescription(ByRef oRow As DataRow) As String
        Return Nothing
    End Function
    Protected Overridable Function GetNewItemDataRow() As DataRow
        Return Nothing
    End Function
    Protected Overridable Function GetUniqueItemDataRow(ByRef itemRow As DataRow) As DataRow
        Return itemRow
    End Function
    Protected Overridable Sub DoInsert()
    End Sub
#End Region
#Region "Events"
    Private Sub trList_AfterSelect(sender As Object, e As SelectEventArgs) Handles trList.AfterSelect

        UserTouched.WatchForChanges = False
        ' Selection events raised while _isLoading is set are ignored. Otherwise one node shows
        ' its row, several nodes show no item, and none clears the fields.
        If Not _isLoading Then
            If trList.SelectedNodes.Count = 1 Then
                SelectItem()
            ElseIf trList.SelectedNodes.Count > 1 Then
                SelectItems()
            Else
                ClearFields()
                PageMode = WizardPageMode.ShowNonItem
            End If
            trList.Focus()
        End If

    End Sub
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click

        UserTouched.WatchForChanges = False
        CopyItem()

    End Sub
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click

        UserTouched.WatchForChanges = False
        EditItem()

    End Sub
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        UserTouched.WatchForChanges = False
        ' The same button means Cancel while editing and Delete while browsing, matching the texts
        ' set in SetControlTexts.
        Select Case PageMode
            Case WizardPageMode.EditItem, WizardPageMode.EditTree
                CancelSaveItem()
            Case Else
                DeleteItem()
        End Select

    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click

        UserTouched.WatchForChanges = False
        ' The same button means Save while editing and New while browsing.
        Select Case PageMode
            Case WizardPageMode.EditItem, WizardPageMode.EditTree
                SaveItem()
            Case Else
                NewItem()
        End Select
    End Sub


#End Region
#Region "Methods"
    
    Protected Overridable Sub SelectItem()
        Dim selectedRow As DataRow = GetSelectedNodeRow()
        WriteFields(selectedRow)
        PageMode = WizardPageMode.ShowEditableItem
    End Sub
    Protected Overridable Sub SelectItems()
        ClearFields()
        PageMode = WizardPageMode.ShowNonItem
    End Sub
    ''' <summary>
    ''' The new row is filled from the fields currently shown, which copies the selected item into
    ''' it. If GetUniqueItemDataRow returns Nothing, the copy is abandoned through CancelSaveItem.
    ''' Otherwise the adjusted row is written back to the fields and saved at once.
    ''' </summary>
    Protected Overridable Sub CopyItem()
        _newRow = GetNewItemDataRow()
        ReadFields(_newRow)
        _newRow = GetUniqueItemDataRow(_newRow)
        If IsNothing(_newRow) Then
            CancelSaveItem()
        Else
            WriteFields(_newRow)
            SaveItem()
        End If
    End Sub

    Protected Overridable Sub SaveItem()
        ' If required fields are missing, nothing happens and the page stays in its current mode.
        ' The target is the pending new row when there is one, otherwise the row of the selected
        ' node.
        If RequiredFields.RequiredFieldsFilled Then
            Dim selectedRow As DataRow
            If Not IsNothing(_newRow) Then
                selectedRow = _newRow
            Else
                selectedRow = GetSelectedNodeRow()
            End If
            ReadFields(selectedRow)
            _newRow = Nothing
            SaveTable()
            ' The list is rebuilt in update mode so that existing nodes keep their state. The
            ' saved row is reselected only when it is not already the selected node's row.
            BuildList(True)
            ' selection changes of treelist is disallowed in EditItem Mode,
            ' so nothing changes in tree if you don't select row
            If IsNothing(selectedRow) OrElse Not selectedRow.Equals(GetSelectedNodeRow()) Then
                SetSelected(selectedRow)
            End If
        End If
    End Sub
    Protected Overridable Sub DeleteItem()
        If IsReadOnly() Then
            Return
        End If
        Dim selectedRows As DataRow() = GetSelectedNodeRows()
        Dim itemName As String
        ' The count is derived from the array bound: three selected nodes give an upper bound of
        ' 2, so the prompt reads " the 3 selected items". A single node is named by its text in
        ' quotes.
        Dim noOfItems As Integer = selectedRows.GetUpperBound(0) + 1
        Select Case noOfItems
            Case 0
                Exit Sub
            Case 1
                itemName = "'" & trList.SelectedNodes(0).Text & "'"
            Case Else
                itemName = " the " & noOfItems & " selected items"
        End Select
        ' Declining the prompt goes through CancelSaveItem, which rejects pending changes and
        ' shows the selected item again.
        If Not Messages.ConfirmMsg("Are you sure you want to delete " & itemName & "?", "Deleting item") Then
            CancelSaveItem()
            Exit Sub
        End If
        For Each currentRow As DataRow In selectedRows
            ' Child rows are removed through the data manager before each selected row itself is
            ' deleted.
            _dataManager.DeleteChildRows(currentRow)
            If Not IsNothing(currentRow) Then
                currentRow.Delete()
                currentRow = Nothing
            End If
        Next
        SaveTable()
        ' After a delete the list is rebuilt from scratch and the first node is selected. With no
        ' nodes left, SetSelected falls back to ShowNonItem.
        BuildList()
        SetSelected(0)
    End Sub

    ''' <summary>
    ''' The new row is kept in _newRow, so the SaveItem that follows writes to it instead of to the
    ''' selected node's row.
    ''' </summary>
    Protected Overridable Sub NewItem()
        _newRow = GetNewItemDataRow()
        ClearFields()
        EditItem()
    End Sub

    Protected Overridable Sub EditItem()
        PageMode = WizardPageMode.EditItem
    End Sub

    Protected Overridable Sub CancelSaveItem()
        ' RejectChanges undoes every pending change in the whole DataSet, not only those to this
        ' page's table. It also removes rows added but never accepted.
        _dataManager.DataSet.RejectChanges()
        _newRow = Nothing
        SelectItem()
    End Sub

    Protected Overridable Sub BuildList(Optional ByVal onlyUpdate As Boolean = False)
        If Not IsNothing(_dataManager) Then
            Dim dt As DataTable = _dataManager.GetMeData(_tableName)
            ' Trim of Nothing gives an empty string, and VB treats Nothing and "" as equal here,
            ' so each test checks for a blank filter or sort. For example, filter "Active = 1"
            ' with a blank sort takes the third branch, dt.Select(filter).
            If Trim(_filterString) <> Nothing And Trim(_sortString) <> Nothing Then
                Dim arr() As DataRow = dt.Select(_filterString, _sortString)
                BuildList(arr, onlyUpdate)
            ElseIf Trim(_filterString) = Nothing And Trim(_sortString) = Nothing Then
                ' With neither filter nor sort, every row of the table is passed in its stored
                ' order.
                Dim templist As List(Of System.Data.DataRow) = New List(Of System.Data.DataRow)
                For Each dr As DataRow In dt.Rows
                    templist.Add(dr)
                Next
                Dim arr() As DataRow = templist.ToArray
                BuildList(arr, onlyUpdate)
            ElseIf Trim(_filterString) <> Nothing Then
                Dim arr() As DataRow = dt.Select(_filterString)
                BuildList(arr, onlyUpdate)
            ElseIf Trim(_sortString) <> Nothing Then
                Dim arr() As DataRow = dt.Select(Nothing, _sortString)
                BuildList(arr, onlyUpdate)
            End If
        End If
    End Sub

    Protected Overridable Sub DisableList(ByVal boolLocked As Boolean)

        trList.Enabled = Not boolLocked

    End Sub

    ''' <summary>
    ''' Hooks for derived pages: ReadFields copies field values into a row, WriteFields shows a row
    ''' in the fields, and ClearFields empties them.
    ''' </summary>
    Protected Overridable Sub ReadFields(ByRef oRow As DataRow)
    End Sub

    Protected Overridable Sub WriteFields(ByRef itemRow As DataRow)
    End Sub

    Protected Overridable Sub ClearFields()
    End Sub

    ''' <summary>
    ''' On leaving the page, the list and fields are locked and all four buttons are hidden,
    ''' including btnEdit, which DoActionsForPage never changes.
    ''' </summary>
    Friend Overrides Function DeactivatePage() As Boolean
      
        DisableFields(True)
        DisableList(True)

        btnCopy.Visible = False
        btnDelete.Visible = False
        btnEdit.Visible = False
        btnNew.Visible = False

        Return True

    End Function

    Protected Overridable Sub DisableFields(ByVal boolLocked As Boolean)
       
        Dim ControlEnum As IEnumerator
        ' Only the direct children of pnlItem are enabled or disabled. Controls nested inside one
        ' of them follow that parent's enabled state.
        ControlEnum = pnlItem.Controls.GetEnumerator
        Do While ControlEnum.MoveNext
            Dim oControl As Control = CType(ControlEnum.Current, Control)
            oControl.Enabled = Not boolLocked
        Loop

    End Sub

#End Region
#Region "Accessing DataLayer"

    Protected Function GetKey(ByRef oRow As DataRow) As String
        Return IxviLin.Wizards.DataLayer.DataLayer.GetKey(oRow)
    End Function

#End Region
#Region "Selected Nodes"
    Protected Function GetSelectedNodeKeys() As String()
        Dim keys() As String = Nothing
        If trList.SelectedNodes.Count = 1 Then
            ' A node key holds the row's key values joined by "/". For example, "12/A" splits into
            ' {"12", "A"}, which is then used as the key values for Rows.Find. With no single
            ' selection the result is Nothing.
            keys = Split(trList.SelectedNodes(0).Key, "/")
        End If
        Return keys
    End Function

    Protected Function GetSelectedNodeKeys(ByVal intPosition As Integer) As String()
        Dim keys() As String = Nothing
        If trList.SelectedNodes.Count > intPosition Then
            keys = Split(trList.SelectedNodes(intPosition).Key,
                          "/")
        End If
        Return keys
    End Function

    Protected Function GetSelectedNodeRow() As DataRow
        Dim oRow As DataRow = Nothing
        ' Any exception from the lookup, such as a key with the wrong number of parts for the
        ' table, yields Nothing instead of propagating.
        If Not IsNothing(GetSelectedNodeKeys) Then
            Try
                oRow = _dataManager.GetMeData(_tableName).Rows.Find(GetSelectedNodeKeys)
            Catch ex As Exception
                oRow = Nothing
            End Try
        End If
        Return oRow
    End Function

    Protected Function GetSelectedNodeRows() As DataRow()
        ' The array has one slot per selected node. A node whose key finds no row leaves Nothing
        ' in its slot, and here lookup exceptions are not caught.
        Dim selectedRows(trList.SelectedNodes.Count - 1) As DataRow
        For i As Integer = 0 To selectedRows.GetUpperBound(0)
            selectedRows(i) = _dataManager.GetMeData(_tableName).Rows.Find(GetSelectedNodeKeys(i))
        Next
        Return selectedRows
    End Function

    Protected Sub SetSelected(nodeIndex As Integer)
        With trList
            ' An index past the last node clears the fields and shows no item instead of throwing.
            If .Nodes.Count > nodeIndex Then
                .Nodes(nodeIndex).Selected = True
            Else
                ClearFields()
                PageMode = WizardPageMode.ShowNonItem
            End If
        End With
    End Sub

    Protected Sub SetSelected(ByRef oRow As DataRow)
        Dim strKey As String = Nothing
        ' A Nothing or detached row, such as a new row never added to its table, has no usable
        ' key. The first node is then selected.
        If Not IsNothing(oRow) AndAlso (oRow.RowState <> DataRowState.Detached) Then
            strKey = GetKey(oRow)
        End If
        With trList
            ' The tree is re-enabled first, because it may be locked by EditItem when this runs
            ' from SaveItem.
            .Enabled = True
            .SelectedNodes.Clear()
            If .Nodes.Count > 0 Then
                If strKey = Nothing Then
                    .Nodes(0).Selected = True
                Else
                    Dim tmpNode As UltraTreeNode = .GetNodeByKey(strKey)
                    If Not IsNothing(tmpNode) Then
                        tmpNode.Selected = True
                        .ActiveNode = tmpNode
                        tmpNode.BringIntoView()
                    Else
                        ' A key that matches no node falls back to the first node.
                        .Nodes(0).Selected = True
                    End If
                    .Update()
                End If
            Else
                ClearFields()
                PageMode = WizardPageMode.ShowNonItem
            End If
            .Select()
        End With
    End Sub

    ''' <summary>
    ''' Methode om de treelist te vullen aan de hand van meerdere items or parents or 
    ''' een array van DataRows. <br/>
    ''' Door de optie OnlyUpdate is het mogelijk om de bestaande treelist aan te passen. 
    ''' Bestaande nodes worden aangepast op tekst en positie; wanneer een node niet meer 
    ''' op zijn plaats staat, wordt deze verplaatst. Nieuwe nodes worden aangemaakt;
    ''' foute nopes (bestaan niet meer) worden verwijdered 
    ''' </summary>
    ''' <param name="aRows">Referentie naar de te tonen DataRows</param>
    ''' <param name="onlyUpdate">Optional Boolean - geeft de methode de toelating om de 
    ''' treelist niet opnieuw op te bouwen, doch aan te passen</param>
    ''' <remarks>De functie GetKey en GetDescription moeten gedefinieerd worden in de child element van 
    ''' deze template class.<br/>
    ''' Met UpdateNode is het niet nodig de onderliggende treelist volledig te hertekenen. 
    ''' Dit is ook belangrijk bij de methode SetSelected, die indien nieuw opbouwen telkens alle nodes 
    ''' collapsed</remarks>
    Protected Sub BuildList(ByRef aRows() As DataRow, Optional ByVal onlyUpdate As Boolean = False)
        With trList
            'Laat EVENTs toe
            .BeginUpdate()

            ' A full build clears the tree and adds one node per row in array order. Nodes are
            ' collapsed as a side effect, which update mode avoids.
            If Not onlyUpdate Then
                'Opnieuw opbouwen met gevraagde lijst

                .Nodes.Clear()
                For Each oRow As DataRow In aRows
                    .Nodes.Add(GetKey(oRow), GetDescription(oRow))
                Next
            Else
                'Alleen updaten

                .SelectedNodes.Clear()
                'Zet alle nodes inzichtsvrij
                For Each uNode As UltraTreeNode In .Nodes
                    ' Update mode works as a mark-and-sweep. For example, with nodes A, B and C
                    ' and rows B, D and A: all three nodes are hidden, B and A are shown again
                    ' with fresh text, D is added, C stays hidden and is removed, and the nodes
                    ' are then moved into the order B, D, A.
                    uNode.Visible = False
                Next
                'Verplicht toevoegen/updaten
                For intRowIndex As Integer = 0 To aRows.GetUpperBound(0)
                    Dim oRow As DataRow = aRows(intRowIndex)
                    Dim thisNode As UltraTreeNode = .GetNodeByKey(GetKey(oRow))
                    If Not IsNothing(thisNode) Then
                        thisNode.Text = GetDescription(oRow)
                        thisNode.Visible = True
                    Else
                        .Nodes.Add(GetKey(oRow), GetDescription(oRow))
                    End If
                Next
                'Verwijdering
                Dim nodesToBeDeleted As List(Of UltraTreeNode) = New List(Of UltraTreeNode)
                For Each uNode As UltraTreeNode In .Nodes
                    If uNode.Visible = False Then
                        nodesToBeDeleted.Add(uNode)
                    End If
                Next
                ' Updating is ended and restarted before nodes are removed and moved. The method's
                ' own comments say events would otherwise be handled only afterwards.
                .EndUpdate()
                .BeginUpdate()

                For Each uNode As UltraTreeNode In nodesToBeDeleted
                    uNode.Selected = False
                    uNode.Remove()
                Next
                nodesToBeDeleted.Clear()
                nodesToBeDeleted = Nothing
                'Assureert de juiste positie van de nodes
                For intRowIndex As Integer = 0 To aRows.GetUpperBound(0)
                    Dim oRow As DataRow = aRows(intRowIndex)
                    Dim thisNode As UltraTreeNode = .GetNodeByKey(GetKey(oRow))
                    If Not IsNothing(thisNode) Then
                        'Moet regelmatig herpositioneren, zo niet handelen de events enkel achteraf
                        'Dus huidige selected tijdelijk opslaan
                        Dim blnWasSelected As Boolean = thisNode.Selected
                        ' Reposition can disturb a node's selection, so the earlier state is saved
                        ' and set again after the move.
                        thisNode.Reposition(.Nodes, intRowIndex)
                        thisNode.Selected = False
                        thisNode.Selected = blnWasSelected
                    End If
                Next
            End If

            'Nooit vergeten weer af te zetten
            .EndUpdate()
            .Refresh()
        End With
    End Sub

#End Region
#Region "TreeView"

    Private Sub trList_BeforeCheck(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTree.BeforeCheckEventArgs) Handles trList.BeforeCheck
        ' On a read-only page, checking or unchecking a node is cancelled.
        If IsReadOnly() Then
            e.Cancel = True
        End If
    End Sub

    Private Sub trList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles trList.GotFocus
    End Sub

    Private Sub trList_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles trList.LostFocus
    End Sub

    Protected Overridable Sub InitializeListContextMenu()

        ' Each named item must exist in ListContextMenu, or the lookup yields Nothing and
        ' attaching its handler fails. Copy, Delete, New and Edit reuse the button handlers, so
        ' they follow the same mode rules.
        AddHandler ListContextMenu.Items("TInsert").Click, Sub()
                                                               DoInsert()
                                                           End Sub
        AddHandler ListContextMenu.Items("TCopy").Click, AddressOf btnCopy_Click
        AddHandler ListContextMenu.Items("TDelete").Click, AddressOf btnDelete_Click
        AddHandler ListContextMenu.Items("TNew").Click, AddressOf btnNew_Click
        AddHandler ListContextMenu.Items("TEdit").Click, AddressOf btnEdit_Click

    End Sub

    Protected Overridable Sub ListContextMenu_Opening(sender As Object, e As CancelEventArgs) Handles ListContextMenu.Opening
        ' On a read-only page the menu does not open at all.
        If IsReadOnly() Then
            e.Cancel = True
            Return
        End If
        ' The node under the cursor is selected first, so Copy and Delete act on the clicked node
        ' rather than on the earlier selection.
        Dim oNode As Infragistics.Win.UltraWinTree.UltraTreeNode = trList.GetNodeFromPoint(trList.PointToClient(MousePosition))
        If Not IsNothing(oNode) Then
            'Voer selectie af
            With trList
                .BeginUpdate()
                .SelectedNodes.Clear()
                .ActiveNode = oNode
                oNode.Selected = True
                .EndUpdate()
            End With

            ' On a node, Copy and Delete are shown only when enabled, New is hidden, and Edit is
            ' shown only when items are edited in a separate form. On empty space, only New can be
            ' shown.
            ListContextMenu.Items("TCopy").Visible = ListContextMenu.Items("TCopy").Enabled
            ListContextMenu.Items("TDelete").Visible = ListContextMenu.Items("TDelete").Enabled
            ListContextMenu.Items("TNew").Visible = False
            ListContextMenu.Items("TEdit").Visible = _itemsAreEditedInSeparateForm
            e.Cancel = False
        Else
            ListContextMenu.Items("TCopy").Visible = False
            ListContextMenu.Items("TDelete").Visible = False
            ListContextMenu.Items("TNew").Visible = ListContextMenu.Items("TNew").Enabled
            ListContextMenu.Items("TEdit").Visible = False
            e.Cancel = False
        End If

    End Sub

#End Region
#Region "Item control"

    Protected Overridable Sub ItemControl_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)

        If PageMode = WizardPageMode.EditItem Then
            ' KeyData includes modifier keys, so only a plain Enter saves and only a plain Escape
            ' cancels. For example, Shift+Enter matches neither case.
            Select Case e.KeyData
                Case Keys.Return
                    SaveItem()
                Case Keys.Escape
                    CancelSaveItem()
                Case Else
            End Select
        End If

    End Sub

#End Region

End Class
