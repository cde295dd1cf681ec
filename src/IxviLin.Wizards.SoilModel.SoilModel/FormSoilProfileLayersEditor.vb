Imports IxviLin.Wizards.Core
Imports IxviLin.Common.UI
Imports IxviLin.Common.Utils

''' <summary>
''' Form with rectangular shapes denoting soil profile layers.
''' Each layer can be selected to change its height or remove it from the profile.
''' </summary>
''' <remarks></remarks>
Friend Class FormSoilProfileLayersEditor

    ''' <summary>
    ''' Set True in the constructor and cleared at the end of Load. Value changes while the controls
    ''' are being filled therefore neither enter edit mode nor write to the row.
    ''' </summary>
    Private _isLoading As Boolean = False
    Private ReadOnly _dataManager As DataLayer.DataManagerSoilModel
    Private _profileRow As DataRow
    Private ReadOnly _signOfLayerOrderIsPositive As Boolean
    Private _isEdited As Boolean
    Private _lastMouseDownPoint As Point
    Private _sourceObject As Control

    Private _profile As Eyeshot.Profile
    Private _unitsLength As UnitStructure
    Private ReadOnly _wizardForm As WizardForm

    ''' <summary>
    ''' index value used in code to revert to the previous selection when the selection is canceled
    ''' </summary>
    ''' <remarks></remarks>
    Private _lastSelection As Integer = -1

    Private _locStart As Point = New Point(-1, -1)

    ' introduced to store the form size and location between two calls to the form
    ' so that we can restore these parameters when the form opens next time.
    ' Wrong behavior on Windows 7 with Aero theme.
    ' This requires that the form is small enough to not zoom to full screen on the lower right screen.
    Private Shared _hasPrevious As Boolean = False
    ''' <summary>
    ''' These are Shared, so the size and position of the last closed editor apply to the next one
    ''' opened in the same process.
    ''' </summary>
    Private Shared _previousFormLocation As New Point
    Private Shared _previousFormSize As New Size


    Private Sub frmSoilProfileLayersEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'stores the location and the size of the window
        _previousFormSize = Size
        _previousFormLocation = Location
        _hasPrevious = True
    End Sub


    Private Sub FormSoilProfileLayersEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        _isEdited = False
        _lastMouseDownPoint = Point.Empty

        'if a previous form position gets restored, otherwise it will take the users default setting which usually places the child window in the middle of the screen
        If _hasPrevious Then
            Location = _previousFormLocation
            Size = _previousFormSize
        Else
            CenterToParent()
        End If

        ' set GUI parameters
        ModAppearance.SetGuiParametersForControls(Controls, btnHelp)

        'initialize and populate profile picture
        With ctrSoilProfile
            _profile = New Eyeshot.Profile(_profileRow, _unitsLength)
            If .Viewports.Count > 0 Then
                .DrawingBegin(Eyeshot.AllowedActions.NoneAllowed)
                .Draw(_profile.GetProfileAsBox(2))
                .DrawingEnd()
                ' Pans by a quarter of the view width. A 261-pixel view pans by -65 pixels.
                .PanCamera(Point.Empty, New Point(CInt((-0.5F * 0.5F * .Size.Width)), 0))
            End If
        End With

        'initialize profile top
        With cmbProfileTop
            .Items.Clear()
            .BeginUpdate()
            .Items.Add(0, "at ground level")
            ' Index 1 only opens DiaProfileTop. The chosen value is kept as item 2, whose text is
            ' parsed back in cmbProfileTop_ValueChanged.
            .Items.Add(1, "fixed at specific z-value")
            ' fill the combobox to the current user unit
            If IsDBNull(_profileRow("fixedTop")) Then
                .SelectedIndex = 0
            Else
                ' change the displayed string according to the content of the database
                If .Items.Count > 2 Then
                    .Items.RemoveAt(2)
                End If
                ' Item 2 shows the stored fixed top in user units, rounded by CInt. With Factor
                ' 100 a stored 250 shows as "Fixed at 2", since CInt rounds halves to even.
                .Items.Add(2, "Fixed at " & CInt(CInt(_profileRow("fixedTop")) / _unitsLength.Factor))
                .SelectedIndex = 2
            End If
            .EndUpdate()
        End With

        'display profile name
        txtProfileName.Value = _profileRow("profile_name").ToString

        'Initialize available soil types
        With trAvailableSoilTypes
            .Nodes.Clear()
            .BeginUpdate()
            For Each textureRow As DataRow In _dataManager.GetMeData("x0_Layer").Select(Nothing, "layer_name")
                Dim typeNode As New SoilTypeNode(textureRow, CStr(textureRow("layer_name")), False)
                ' Only nodes reporting IsChecked are offered as soil types.
                If typeNode.IsChecked Then .Nodes.Add(typeNode)
            Next
            .EndUpdate()
        End With

        'make sure editing button state is good
        If _profileRow.RowState = DataRowState.Added Then
            ' A new profile starts in edit mode, so OK saves it even if nothing else is changed.
            ChangeToEditMode()
        End If

        'indicate loading completed
        _isLoading = False

        'Function hang closing the form otherwhise
        txtProfileName.Focus()
        txtProfileName.Select()
    End Sub

    ''' <summary>.
    ''' Initializes a new instance of the <see cref="FormSoilProfileLayersEditor"/> class.
    ''' </summary>
    ''' <param name="wizardForm"></param>
    ''' <param name="profileRow"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef wizardForm As WizardForm, ByRef profileRow As DataRow, ByRef unitsLength As UnitStructure)

        'set indication that we're loading the form
        _isLoading = True

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _dataManager = CType(wizardForm.WizardCommunicator.DataLayer, DataLayer.DataManagerSoilModel)

        'initialize datarow and properties
        _profileRow = profileRow
        _signOfLayerOrderIsPositive = False
        For Each LayerRow As DataRow In _profileRow.GetChildRows("x0_Profile_x0_ProfileLayers")
            ' Only the first child row decides the sign, and the others are taken to match. With
            ' no layers the flag stays False and the loop below has nothing to change.
            _signOfLayerOrderIsPositive = CInt(LayerRow("layer_order")) >= 0
            Exit For
        Next

        'change sign of layer parameters until all signs have the same polarity
        If Not _signOfLayerOrderIsPositive Then
            For Each LayerRow As DataRow In _profileRow.GetChildRows("x0_Profile_x0_ProfileLayers")
                ' Maps -1, -2, -3 to 0, 1, 2 so ShiftLayer and RemoveLayer can use the order as an
                ' array index. Applying -x-1 twice gives back x.
                LayerRow("layer_order") = -CInt(LayerRow("layer_order")) - 1
            Next
        End If

        'initialize units
        _unitsLength = unitsLength

        'initialize form
        _wizardForm = wizardForm
    End Sub


    Public Overloads Sub Dispose()
        MyBase.Dispose()
    End Sub
#Region "Private Methods"

    Private Sub ChangeToEditMode()
        If Not _isEdited Then
            _isEdited = True
            btnOK.Text = "Save"
            btnOK.Visible = True

            RequiredFields.ColorRequiredFields()
        End If
    End Sub

    ''' <summary>
    ''' Changes the height of the selected layer.
    ''' </summary>
    ''' <param name="selectedLayerRow">THe selected layer.</param>
    ''' <remarks></remarks>
    Private Sub AskForLayerHeight(ByRef selectedLayerRow As DataRow)
        If Not IsNothing(selectedLayerRow) Then
            'Shows layer height dialog
            Dim layerHeightDialog As dia_LayerHeight

            'Show current values
            Dim layerName As String = Nothing

            Dim selectedTypeRows() As DataRow
            selectedTypeRows = _dataManager.GetMeData("x0_Layer").Select("layer_id=" & CStr(selectedLayerRow("layer_id")))
            If selectedTypeRows.GetUpperBound(0) >= 0 Then layerName = selectedTypeRows(0)("layer_name").ToString
            ' Heights are stored in base units and shown divided by Factor. With Factor 100 a
            ' stored 250 shows as 2.5.
            layerHeightDialog = New dia_LayerHeight(layerName, CDbl(selectedLayerRow("layer_height")) / _unitsLength.Factor, _unitsLength)
            layerHeightDialog.Location = Cursor.Position
            layerHeightDialog.StartPosition = FormStartPosition.Manual

            'ask new height if ok
            If layerHeightDialog.ShowDialog() = DialogResult.OK Then
                ' Compares in user units. An unchanged height leaves the row, the edit state and
                ' the drawing untouched.
                If layerHeightDialog.LayerHeight <> CDbl(selectedLayerRow("layer_height")) / _unitsLength.Factor Then
                    'if needed add selected layer to the list of profile layers
                    If selectedLayerRow.RowState = DataRowState.Detached Then _dataManager.GetMeData("x0_ProfileLayers").Rows.Add(selectedLayerRow)
                    'set new height
                    selectedLayerRow("layer_height") = _unitsLength.Factor * layerHeightDialog.LayerHeight
                    'Change to edit mode
                    ChangeToEditMode()
                    'Redraw profile
                    RedrawProfile()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shift (move) up or down the selected layer.
    ''' </summary>
    ''' <param name="selectedLayerRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Sub ShiftLayer(ByRef selectedLayerRow As DataRow, Optional ByVal shiftUp As Boolean = True)
        If Not IsNothing(selectedLayerRow) Then
            'Shift layer in list
            Dim allProfileLayers() As DataRow = _dataManager.GetMeData("x0_ProfileLayers").Select("profile_id=" & CStr(_profileRow("profile_id")), "layer_order")
            'Get number of layers
            Dim layerCount As Integer = allProfileLayers.GetUpperBound(0) + 1
            'Get current layer order
            Dim currentLayerLevel As Integer = CInt(selectedLayerRow("layer_order"))
            'define temporary negative value
            'shift layer
            If shiftUp Then
                If currentLayerLevel > 0 Then
                    ' The row above is first parked on a negative order so no two rows share an
                    ' order during the swap. Moving order 2 up sets row 1 to -3, row 2 to 1, then
                    ' row 1 to 2.
                    allProfileLayers(currentLayerLevel - 1)("layer_order") = -currentLayerLevel - 1
                    allProfileLayers(currentLayerLevel)("layer_order") = currentLayerLevel - 1
                    allProfileLayers(currentLayerLevel - 1)("layer_order") = currentLayerLevel
                Else
                    'can not shift top layer up
                    Exit Sub
                End If
            Else
                If currentLayerLevel < layerCount - 1 Then
                    ' Same parking step as the upward swap. Moving order 1 down sets it to -2, row
                    ' 2 to 1, then it to 2.
                    allProfileLayers(currentLayerLevel)("layer_order") = -currentLayerLevel - 1
                    allProfileLayers(currentLayerLevel + 1)("layer_order") = currentLayerLevel
                    allProfileLayers(currentLayerLevel)("layer_order") = currentLayerLevel + 1
                Else
                    'can not shift layer at the bottom down
                    Exit Sub
                End If
            End If
            'Change to edit mode
            ChangeToEditMode()
            'Redraw profile
            RedrawProfile()
            'Select modified layer
            If shiftUp Then
                _profile.SelectLayer(currentLayerLevel - 1)
            Else
                _profile.SelectLayer(currentLayerLevel + 1)
            End If
            With ctrSoilProfile
                _profile.EmphasizeLayerLabels(.Labels, -1)
                .Invalidate()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Remove selected layer.
    ''' </summary>
    ''' <param name="selectedLayerRow"></param>
    ''' <remarks></remarks>
    Private Sub RemoveLayer(ByRef selectedLayerRow As DataRow)
        If Not IsNothing(selectedLayerRow) Then
            'Get list of all profile layers
            Dim allProfileLayers() As DataRow = _dataManager.GetMeData("x0_ProfileLayers").Select("profile_id=" & CStr(_profileRow("profile_id")), "layer_order")
            'Get number of layers
            Dim layerCount As Integer = allProfileLayers.GetUpperBound(0) + 1
            'Get current layer order
            Dim currentLayerLevel As Integer = CInt(selectedLayerRow("layer_order"))
            'delete layer
            selectedLayerRow.Delete()
            'shift all layers below this one up
            For i As Integer = currentLayerLevel + 1 To layerCount - 1
                allProfileLayers(i)("layer_order") = i - 1
            Next
            'Change to edit mode
            ChangeToEditMode()
            'Redraw profile
            RedrawProfile()
        End If
    End Sub

    ''' <summary>
    ''' Redraws profile.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RedrawProfile()
        'redraw profile
        _profile = New Eyeshot.Profile(_profileRow, _unitsLength)
        With ctrSoilProfile
            .SuspendLayout()
            .ClearViewport()
            .Draw(_profile.GetProfileAsBox(2))
            .DrawingEnd()
            If Not IsNothing(ctrSoilProfile.Entities) AndAlso .Viewports.Count > 0 Then
                .PanCamera(Point.Empty, New Point(CInt((-0.5F * 0.5F * .Size.Width)), 0))
            End If
            .ResumeLayout()
        End With
    End Sub

#End Region

#Region "Soil Profile Control"

    Private Sub ctrSoilProfile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctrSoilProfile.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                ShiftLayer(_profile.GetSelectedLayerRow, False)
            Case Keys.Up
                ShiftLayer(_profile.GetSelectedLayerRow, True)
            Case Keys.Delete
                RemoveLayer(_profile.GetSelectedLayerRow)
        End Select
    End Sub

    ''' <summary>
    ''' Change the height of the selected layer
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ctrSoilProfile_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctrSoilProfile.MouseDoubleClick
        ChangeLayerHeight(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Change the height of the selected layer, if done with the right mouse button.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ctrSoilProfile_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctrSoilProfile.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then ChangeLayerHeight(e.X, e.Y)
    End Sub

    Private Sub ChangeLayerHeight(ByVal mouseX As Integer, ByVal mouseY As Integer)
        Dim MouseLocation As New Point(mouseX, mouseY)
        Dim Entity As Integer = ctrSoilProfile.GetEntityUnderMouseCursor(MouseLocation, True)
        If Entity >= 0 Then
            Dim layerEntity As devDept.Eyeshot.Entities.Entity = ctrSoilProfile.Entities(Entity)
            Dim SoilLayerRow As DataRow = _profile.GetLayerRowFromEntity(layerEntity)
            AskForLayerHeight(SoilLayerRow)
        End If
    End Sub

    Public Function GetLayerRowFromEntity(ByRef ent As devDept.Eyeshot.Entities.Entity) As DataRow
        If Not IsNothing(ent) Then
        End If
        Return Nothing


    End Function


    Private Sub ctrSoilProfile_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrSoilProfile.SelectionChanged
        With ctrSoilProfile
            _profile.EmphasizeLayerLabels(.Labels, -1)
            .Invalidate()
        End With
    End Sub

    Private Sub ctrSoilProfile_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctrSoilProfile.MouseDown
        _locStart = New Point(e.X, e.Y)
    End Sub

    Private Sub ctrSoilProfile_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctrSoilProfile.MouseUp
        If _locStart.X <> -1 OrElse _locStart.Y <> -1 Then
            Dim locEnd As New Point(e.X, e.Y)

            ' make sure the change is Big enough in the correct direction
            Dim deltaX As Integer = Math.Abs(locEnd.X - _locStart.X)
            Dim deltaY As Integer = Math.Abs(locEnd.Y - _locStart.Y)
            ' A swipe counts only if it moves more than 20 pixels vertically and more vertically
            ' than horizontally. From (10,100) to (15,130) moves the selected layer down.
            If deltaY > 20 AndAlso deltaY > deltaX Then
                If locEnd.Y > _locStart.Y Then
                    ctrSoilProfile_KeyDown(sender, New KeyEventArgs(Keys.Down))
                Else
                    ctrSoilProfile_KeyDown(sender, New KeyEventArgs(Keys.Up))
                End If
            End If
            ' (-1,-1) marks that no press is in progress, so a MouseUp without a MouseDown in the
            ' view is ignored.
            _locStart = New Point(-1, -1)
        End If

    End Sub
    Private Sub ctrSoilProfile_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctrSoilProfile.MouseMove
        Dim mouseLocation As New Point(e.X, e.Y)
        ' Runs only while the left button is up, so the labels follow a hovering cursor and not a
        ' drag.
        If e.Button <> MouseButtons.Left Then
            'Labels are ordered bottomup, so from last to first
            Dim labelLowestNr As Integer = ctrSoilProfile.GetEntityUnderMouseCursor(mouseLocation, True)
            ' Entity indices are offset by Labels.Count*3\2, with the multiply done before the
            ' integer division. With 4 labels, entity 7 maps to label 1.
            If labelLowestNr < 0 Then
                'Entity is out of range
                With ctrSoilProfile
                    _profile.EmphasizeLayerLabels(.Labels, -1)
                    .Invalidate()
                End With
            Else 'labelLowestNr>=0
                'Entity is not out of range
                labelLowestNr = labelLowestNr - ctrSoilProfile.Labels.Count * 3 \ 2
                With ctrSoilProfile
                    _profile.EmphasizeLayerLabels(.Labels, labelLowestNr)
                    .Invalidate()
                End With
            End If
        End If
    End Sub

#End Region

#Region " GUI Button Functionality "

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' An unedited dialog closes as Cancel even when OK was pressed.
        If Not _isEdited Then
            'nothing was edited, so simply return
            DialogResult = DialogResult.Cancel
            Close()
            Exit Sub
        End If

        'check for the unique naming
        Dim LayerName As String = txtProfileName.Text 'This is critical, It checks if the Text in the field in Unique


        Dim GoodName As Boolean = True
        ' The reserved name is matched with exact case, unlike the uniqueness check below.
        If LayerName = "--[Empty Profile]--" Then
            Messages.InfoMsg("--[Empty Profile]-- is the reserved 'Empty Profile' name. " & _
                "Please enter a unique soil profile name.", _
                "Reserved names check failed.")
            txtProfileName.Focus()
            Exit Sub

        Else

            For Each Drow As DataRow In _dataManager.GetMeData("x0_Profile").Select()
                If Not Drow.RowState = DataRowState.Added Then
                    ' Case-insensitive match. Rows in Added state are skipped, which includes this
                    ' profile when it is new. A new profile then clashes with any existing name,
                    ' and an existing one only with a row other than itself.
                    If CStr(Drow("profile_name")).ToLowerInvariant = LayerName.ToLowerInvariant Then
                        If _profileRow.RowState = DataRowState.Added Then
                            GoodName = False
                        ElseIf Not Drow.Equals(_profileRow) Then
                            ' _profileRaw Is de rij van deze laag dus als deze niet gelijk is is deze profielnaam anderst dan deze
                            GoodName = False
                        End If
                    End If
                End If
                If Not GoodName Then
                    Messages.InfoMsg("Profile layer name not unique." & System.Environment.NewLine & "Please enter a distinctive profile layer name.", _
                    "Unique name check failed in FormSoilProfileLayersEditor.OkButton()")
                    txtProfileName.Focus()
                    Exit Sub

                End If
            Next
        End If


        'check for at least one soil layer
        If ctrSoilProfile.Entities.Count < 1 Then
            ' This counts drawn entities, not layer rows.
            Messages.InfoMsg("Please enter at least one soil layer.", "Field required")
            Exit Sub
        End If

        'check required fields
        If RequiredFields.RequiredFieldsFilled() Then
            If Me.cmbProfileTop.SelectedIndex = 2 Then
                ' info for case that profile top is
                Messages.InfoMsg("Please note when this soil profile is attached to a location where ground level lies above 0," & vbCrLf &
                                 "the height of the uppermost soil layer is extended to reach, at least, the ground level.",
                                 "Profile fixed at 0 (zero)")
            End If
            If Not Me._signOfLayerOrderIsPositive Then
                For Each LayerRow As DataRow In _profileRow.GetChildRows("x0_Profile_x0_ProfileLayers")
                    ' Same -x-1 mapping as in the constructor, so orders 0, 1, 2 are written back
                    ' as -1, -2, -3. It runs only after every check above has passed.
                    LayerRow("layer_order") = -CInt(LayerRow("layer_order")) - 1
                Next
            End If

            DialogResult = DialogResult.OK
            Close()
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
#End Region

#Region "trAvailableSoilTypes Tree"

    Private Sub trAvailableSoilTypes_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trAvailableSoilTypes.MouseDown

        If Not IsNothing(DirectCast(sender, Infragistics.Win.UltraWinTree.UltraTree).GetNodeFromPoint(e.Location)) Then
            ' Point.Empty doubles as "no node pressed", so a press on a node at exactly (0,0)
            ' won't start a drag.
            _lastMouseDownPoint = e.Location
        Else
            'sets the last mouse down point to point.empty so that later the movements will not trigger a draganddrop
            _lastMouseDownPoint = Point.Empty
        End If
        _sourceObject = CType(sender, Windows.Forms.Control)
    End Sub

    Private Sub trAvailableSoilTypes_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trAvailableSoilTypes.MouseMove
        Dim TR As Infragistics.Win.UltraWinTree.UltraTree = CType(sender, Infragistics.Win.UltraWinTree.UltraTree)
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso _lastMouseDownPoint <> Point.Empty Then
            TR.DoDragDrop(TR.SelectedNodes.All, DragDropEffects.All)
        End If
    End Sub

#End Region

#Region "Drag and Drop"

    Private Sub ctrSoilProfile_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ctrSoilProfile.DragOver

        If TypeOf _sourceObject Is Eyeshot.ViewPortSoilProfile Then 'This is to ignore dragging in from the empty viewport
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        e.Effect = DragDropEffects.Copy
        ctrSoilProfile.Refresh()

    End Sub


    Private Sub ctrSoilProfile_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ctrSoilProfile.DragDrop
        Dim Nodes() As Object
        Dim TR As Infragistics.Win.UltraWinTree.UltraTree

        ' Only the tree starts drags, so _sourceObject is expected to be the UltraTree set on its
        ' MouseDown.
        TR = TryCast(_sourceObject, Infragistics.Win.UltraWinTree.UltraTree)
        If TR Is Nothing Then Exit Sub
        ' The data is fetched by the runtime type of SelectedNodes.All, the same object passed to
        ' DoDragDrop.
        Nodes = CType(e.Data.GetData(TR.SelectedNodes.All.GetType), Object())

        With ctrSoilProfile
            If Not Nodes Is Nothing AndAlso Nodes.GetUpperBound(0) >= 0 Then
                For Each soilObject As SoilTypeNode In Nodes
                    'Add new boundary condition to profile
                    Dim newLayerRow As DataRow = _dataManager.GetMeData("x0_ProfileLayers").NewRow
                    ' Each part of the node key becomes one primary key value for Find, so the key
                    ' needs one part per key column.
                    Dim soilType() As String = Split(soilObject.Key, "/")
                    Dim layerRow As DataRow = _dataManager.GetMeData("x0_Layer").Rows.Find(soilType)

                    newLayerRow.SetParentRow(_profileRow, _dataManager.DataSet.x0_ProfileLayers.ParentRelations("x0_Profile_x0_ProfileLayers"))
                    newLayerRow.SetParentRow(layerRow, _dataManager.DataSet.x0_ProfileLayers.ParentRelations("x0_Layer_x0_ProfileLayers"))

                    ' A detached new row is not among the child rows, so this equals the current
                    ' layer count and the new layer lands at the bottom.
                    newLayerRow("layer_order") = _profileRow.GetChildRows("x0_Profile_x0_ProfileLayers").GetUpperBound(0) + 1
                    newLayerRow("layer_height") = 0
                    ' The row is only added to x0_ProfileLayers when the user confirms a height
                    ' other than the initial 0. On Cancel, or if 0 is entered, it stays detached
                    ' and is dropped.
                    AskForLayerHeight(newLayerRow)

                Next

            End If
        End With
    End Sub

#End Region

#Region "TextBox"

    Private Sub txtProfileName_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProfileName.ValueChanged
        If Not _isLoading AndAlso Not IsNothing(_profileRow) Then
            ChangeToEditMode()
            _profileRow("profile_name") = txtProfileName.Value
        End If
    End Sub

    Private Sub cmbProfileTop_BeforeDropDown(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmbProfileTop.BeforeDropDown
        _lastSelection = cmbProfileTop.SelectedIndex
    End Sub

    Private Sub cmbProfileTop_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProfileTop.ValueChanged
        If Not _isLoading AndAlso Not cmbProfileTop.IsUpdating AndAlso Not IsNothing(_profileRow) Then
            ChangeToEditMode()
            Dim LastFixedTop As Integer = 0
            With cmbProfileTop
                ' While updating, IsUpdating is true, so the SelectedIndex changes below don't
                ' rerun this handler's logic.
                .BeginUpdate()
                If .Items.Count > 2 Then
                    Dim D As String = .Items(2).DisplayText
                    If D.StartsWith("Fixed at ") Then
                        ' Skips the 9-character "Fixed at " prefix, so "Fixed at 12" yields 12.
                        ' Changing the text used where item 2 is added breaks this parse and
                        ' LastFixedTop stays 0.
                        D = Mid(D, 10)
                        If IsNumeric(D) Then
                            LastFixedTop = CInt(D)
                        End If
                    End If
                End If

                If .SelectedIndex = 1 Then
                    'change top value
                    Dim unitsLength As UnitStructure = CType(_wizardForm.WizardCommunicator, SoilModelWizard).UnitsLength
                    Dim f As New DiaProfileTop(LastFixedTop, unitsLength)
                    f.Location = Cursor.Position
                    f.StartPosition = FormStartPosition.Manual
                    .EndUpdate()
                    Dim result As DialogResult = f.ShowDialog()
                    .BeginUpdate()
                    If result = Windows.Forms.DialogResult.OK Then
                        LastFixedTop = CInt(f.ProfileTop)
                        If .Items.Count > 2 Then .Items.RemoveAt(2)
                        .Items.Add(2, "Fixed at " & LastFixedTop.ToString)
                        .SelectedIndex = 2
                    Else
                        ' _lastSelection is only refreshed in BeforeDropDown, so it holds the
                        ' index from the last time the list was opened.
                        .SelectedIndex = _lastSelection
                    End If
                    f.Dispose()
                End If
                .EndUpdate()
            End With
            ' Index 0 clears fixedTop. Index 2 stores the value in base units, so "Fixed at 3"
            ' with Factor 100 stores 300. Any other index leaves fixedTop as it was.
            If cmbProfileTop.SelectedIndex = 0 Then
                'moving on building project or template, ready for attachment with fixedtop property fixed at 0
                _profileRow("fixedTop") = System.DBNull.Value

            ElseIf cmbProfileTop.SelectedIndex = 2 Then
                'moving on is fixed at a given height
                _profileRow("fixedTop") = LastFixedTop * _unitsLength.Factor
            End If

        End If
    End Sub


    Private Sub frmSoilProfileLayersEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If Not IsNothing(_wizardForm) Then
            ' In VB a string compared with = Nothing is also equal when it is empty, so an empty
            ' HelpFile lets the key pass unhandled too.
            If _wizardForm.HelpFile = Nothing Then
                e.Handled = False
                Exit Sub
            End If
            ' Ctrl or Alt with a key from Space upward, or any of F1 to F24, is looked up in the
            ' wizard's key mappings. Only the help meanings open help.
            If (e.Control Or e.Alt) And e.KeyCode >= Keys.Space OrElse (e.KeyCode >= System.Windows.Forms.Keys.F1 And e.KeyCode <= System.Windows.Forms.Keys.F24) Then
                Select Case Settings.GetShortcutMeaning(_wizardForm.WizardCommunicator.KeyMappings, CType(e.KeyData, Shortcut))
                    Case Settings.ShortcutMeaning.HelpItem, Settings.ShortcutMeaning.HelpItem, Settings.ShortcutMeaning.HelpFind
                        Dim _helpTopic As String = "SoilProfileEditor"
                        _helpTopic = _helpTopic & ".htm"

                        ' The help file is resolved relative to the application folder.
                        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & _wizardForm.HelpFile, HelpNavigator.Topic, _helpTopic)
                End Select
            Else
                e.Handled = False
            End If
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' As with the shortcut keys, an empty HelpFile also counts as Nothing here.
        If Not IsNothing(_wizardForm) AndAlso _wizardForm.HelpFile <> Nothing Then
            Dim _helpTopic As String = "SoilProfileEditor"
            _helpTopic = _helpTopic & ".htm"

            Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & _wizardForm.HelpFile, HelpNavigator.Topic, _helpTopic)
        End If
    End Sub

    Private Sub ctrSoilProfile_SizeChanged(sender As Object, e As System.EventArgs) Handles ctrSoilProfile.SizeChanged
        'Make sure the profile is full in view
        With ctrSoilProfile
            If Not IsNothing(.Entities) AndAlso .Viewports.Count > 0 Then
                ' Same quarter-width pan as on load, repeated after each resize.
                .PanCamera(Point.Empty, New Point(CInt((-0.5F * 0.5F * .Size.Width)), 0))
            End If
        End With
    End Sub

#End Region
End Class
