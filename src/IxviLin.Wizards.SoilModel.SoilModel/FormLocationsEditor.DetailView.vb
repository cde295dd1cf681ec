' Builds the right-click menu for pipeline idents, drives the detail viewport that shows either
' one profile or one ident's surroundings, and turns menu choices into profile changes. Clicks and
' selection changes in ctr_PipeConfig set _currentProfileRows, the current ident and the current
' soil section. ShowDetailIdent and ShowDetailProfile redraw ctr_DetailView from that state, and
' the menu handlers pass new row arrays built from _currentProfileRows to
' AlterProfilesAtLocation(s). _isLoading is raised while controls are set from code, so the
' SelectedIndexChanged and SelectedTabChanged handlers ignore those changes. Menu items come from
' cached arrays in _contextMenuListDictionary and are reused, so their enabled and selected state
' is reset on each preparation.
Imports devDept.Eyeshot.Labels
Imports devDept.Eyeshot
Imports devDept.Geometry

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree

Imports IxviLin.Common.UI
Imports IxviLin.Common.UserSettings
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Eyeshot
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.SoilModel.Core
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.RichTextEditor
Imports IxviLin.Wizards.StatusBarManager

Partial Friend Class FormLocationsEditor
	Inherits System.Windows.Forms.Form

#Region "Fields"
	' ===============================================================================================
	'   ~ FIELDS FOR THE WHOLE CLASS ...
	' ===============================================================================================
	' Private members

#End Region

#Region "Profile Editor Tab"

#Region "Methods"

	''' <summary>
	''' Picks a cached item group by the ident's profile count (0, 1 or 2) and fills its combos from
	''' the profile rows. With one profile, Items(0) and Items(1) each hold a combo directly. With
	''' two, Items(0) holds two submenus, each holding a combo. In read-only mode only the
	''' properties group is added.
	''' </summary>
	Private Sub PrepareContextMenuIdent(identName As String)
		' Setting SelectedIndex or SelectedItem below raises the combos' change events, and this
		' flag keeps AssignFirstProfile_SelectedIndexChanged from treating that as a user choice.
		_isLoading = True

		_currentProfileRows = GetProfileRowsFromIdent(identName)

		Dim assignFirstProfile As ToolStripComboBox
		Dim assignSecondProfile As ToolStripComboBox

		Dim emptyProfileWasSelected As Boolean = False
		With _locationContextMenuStrip
			.Items.Clear()

			If IsNothing(_currentProfileRows) = False Then

				If _isReadOnly = False Then
					' GetUpperBound(0) + 1 is the row count, so an empty array gives -1 + 1 = 0.
					Select Case _currentProfileRows.GetUpperBound(0) + 1
						Case 0
							.Items.AddRange(_contextMenuListDictionary.Item(ContextMenuSection.EmptyIdent))

							assignFirstProfile = CType(CType(.Items(0), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox)
							' An index of -1 clears the selection left in the reused combo by an
							' earlier ident.
							assignFirstProfile.SelectedIndex = -1
						Case 1
							.Items.AddRange(_contextMenuListDictionary.Item(ContextMenuSection.IdentWithOneProfile))

							assignFirstProfile = CType(CType(.Items(0), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox)
							Dim profileKey As String = Wizards.DataLayer.DataLayer.GetKey(_currentProfileRows(0))
							' When the profile has no node in trv_AvailableProfiles, the combo is
							' cleared rather than indexing a missing key.
							If trv_AvailableProfiles.Nodes.Exists(profileKey) Then
								assignFirstProfile.SelectedItem = trv_AvailableProfiles.Nodes(profileKey)
							Else
								assignFirstProfile.SelectedItem = Nothing
							End If

							assignSecondProfile = CType(CType(.Items(1), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox)
							assignSecondProfile.SelectedIndex = -1
							' The cached items stay disabled from an earlier designer empty profile.
							assignFirstProfile.Enabled = True
							.Items(1).Enabled = True
							.Items(2).Enabled = True
							' A designer empty profile locks the first combo and Items(1) and
							' Items(2), and the flag later turns off Cut and Paste for this ident.
							If _currentProfileRows(0)("profile_id").ToString = ProfileId.EMPTY_PROFILE_DESIGNER.ToString Then
								emptyProfileWasSelected = True
								assignFirstProfile.Enabled = False
								.Items(1).Enabled = False
								.Items(2).Enabled = False
							End If
						Case 2
							.Items.AddRange(_contextMenuListDictionary.Item(ContextMenuSection.IdentWithTwoProfiles))
							.Items(1).Enabled = True
							.Items(2).Enabled = True
							CType(CType(CType(.Items(0), ToolStripMenuItem).DropDownItems(0), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox).Enabled = True
							CType(CType(CType(.Items(0), ToolStripMenuItem).DropDownItems(1), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox).Enabled = True

							assignFirstProfile = CType(CType(CType(.Items(0), ToolStripMenuItem).DropDownItems(0), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox)
							If _currentProfileRows(0)("profile_id").ToString = ProfileId.EMPTY_PROFILE_DESIGNER.ToString Then
								emptyProfileWasSelected = True
								' The designer empty profile is displayed through the
								' EMPTY_PROFILE node of the tree.
								assignFirstProfile.SelectedItem = trv_AvailableProfiles.Nodes(ProfileId.EMPTY_PROFILE.ToString)
								CType(CType(.Items(0), ToolStripMenuItem).DropDownItems(0), ToolStripMenuItem).DropDownItems(0).Enabled = False
								.Items(1).Enabled = False
								.Items(2).Enabled = False
							ElseIf _currentProfileRows(0)("profile_id").ToString = ProfileId.PROFILE_PLACEHOLDER.ToString Then
								' A placeholder row shows as a blank combo instead of a profile
								' name.
								assignFirstProfile.SelectedIndex = -1
							Else
								assignFirstProfile.SelectedItem = trv_AvailableProfiles.Nodes(Wizards.DataLayer.DataLayer.GetKey(_currentProfileRows(0)))
							End If

							assignSecondProfile = CType(CType(CType(.Items(0), ToolStripMenuItem).DropDownItems(1), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox)
							If _currentProfileRows(1)("profile_id").ToString = ProfileId.EMPTY_PROFILE_DESIGNER.ToString Then
								emptyProfileWasSelected = True
								assignSecondProfile.SelectedItem = trv_AvailableProfiles.Nodes(ProfileId.EMPTY_PROFILE.ToString)
								CType(CType(CType(.Items(0), ToolStripMenuItem).DropDownItems(1), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox).Enabled = False
								.Items(1).Enabled = False
								.Items(2).Enabled = False
							ElseIf _currentProfileRows(1)("profile_id").ToString = ProfileId.PROFILE_PLACEHOLDER.ToString Then
								assignSecondProfile.SelectedIndex = -1
							Else
								assignSecondProfile.SelectedItem = trv_AvailableProfiles.Nodes(Wizards.DataLayer.DataLayer.GetKey(_currentProfileRows(1)))
							End If
					End Select


					.Items.Add(New ToolStripSeparator())

					.Items.AddRange(_contextMenuListDictionary.Item(ContextMenuSection.CutCopyPaste))

					' For example, an ident holding [designer empty, X] gets Cut off, Copy on (one
					' or more rows), and Paste off even when the clipboard holds rows.
					.Items.Item("Cut").Enabled = (_currentProfileRows.GetUpperBound(0) + 1) > 0 And Not emptyProfileWasSelected
					.Items.Item("Copy").Enabled = (_currentProfileRows.GetUpperBound(0) + 1) > 0
					.Items.Item("Paste").Enabled = Not IsNothing(_clipboardProfileRows) And Not emptyProfileWasSelected

					.Items.Add(New ToolStripSeparator())
				End If

				' The properties group is added whether or not the form is read-only, but only
				' when profile rows were found.
				.Items.AddRange(_contextMenuListDictionary.Item(ContextMenuSection.IdentProperties))
				.Items.Item("PropertiesIdent").Enabled = True
				_isLoading = False
			End If
		End With
	End Sub

	''' <summary>
	''' A single name is handed to PrepareContextMenuIdent. For an empty array nothing is rebuilt,
	''' and the menu keeps its previous items.
	''' </summary>
	Private Sub PrepareContextMenuMultipleIdents(identNames As String())
		_isLoading = True

		If identNames.GetUpperBound(0) = 0 Then
			PrepareContextMenuIdent(identNames(0))
		ElseIf identNames.GetUpperBound(0) >= 0 Then

			' Only when every selected ident holds the same single row does that row become
			' current. Otherwise an empty array leaves the combo blank and turns off Cut and Copy.
			If AllHaveTheSameFirstProfile(identNames) Then
				_currentProfileRows = GetProfileRowsFromIdent(identNames(0))
			Else
				_currentProfileRows = New DataRow() {}
			End If

			Dim assignFirstProfile As ToolStripComboBox

			With _locationContextMenuStrip
				.Items.Clear()

				If IsNothing(_currentProfileRows) = False Then
					If _isReadOnly = False Then
						.Items.AddRange(_contextMenuListDictionary.Item(ContextMenuSection.MultipleIdents))

						assignFirstProfile = CType(CType(.Items(0), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox)
						Select Case _currentProfileRows.GetUpperBound(0) + 1
							Case 0
								assignFirstProfile.SelectedIndex = -1
							Case 1
								assignFirstProfile.SelectedItem = trv_AvailableProfiles.Nodes(Wizards.DataLayer.DataLayer.GetKey(_currentProfileRows(0)))
							Case 2
								' Do nothing
						End Select

						.Items.Add(New ToolStripSeparator())

						.Items.AddRange(_contextMenuListDictionary.Item(ContextMenuSection.CutCopyPaste))

						' Cut and Copy need exactly one shared profile. Paste needs a clipboard of
						' exactly one row, because that row is applied to every selected ident.
						.Items.Item("Cut").Enabled = ((_currentProfileRows.GetUpperBound(0) + 1) = 1)
						.Items.Item("Copy").Enabled = ((_currentProfileRows.GetUpperBound(0) + 1) = 1)
						.Items.Item("Paste").Enabled = Not IsNothing(_clipboardProfileRows) AndAlso (_clipboardProfileRows.GetUpperBound(0) + 1) = 1

						.Items.Add(New ToolStripSeparator())

						.Items.AddRange(_contextMenuListDictionary.Item(ContextMenuSection.IdentProperties))
						' Properties refers to one ident, so it is disabled when several are
						' selected.
						.Items.Item("PropertiesIdent").Enabled = False
						_isLoading = False
					End If
				End If
			End With
		End If
		' Clears the flag on paths that skip the inner reset, including the one that delegates to
		' PrepareContextMenuIdent.
		_isLoading = False
	End Sub

	''' <summary>
	''' Returns True only if each ident has exactly one profile row and all those rows are the same
	''' DataRow instance. DataRow.Equals is reference equality. Example: A=[P1], B=[P1] gives True.
	''' A=[P1,P2], B=[P1] gives False, although both start with P1. Nothing or an empty array gives
	''' False.
	''' </summary>
	Private Function AllHaveTheSameFirstProfile(identNames As String()) As Boolean
		Dim haveSameFirstProfile As Boolean

		If IsNothing(identNames) OrElse identNames.GetUpperBound(0) < 0 Then
			haveSameFirstProfile = False
		Else
			Dim firstProfileRows As DataRow() = GetProfileRowsFromIdent(identNames(0))
			' An upper bound other than 0 means a row count other than one.
			If firstProfileRows.GetUpperBound(0) <> 0 Then
				haveSameFirstProfile = False
			Else
				Dim firstProfileRow As DataRow = firstProfileRows(0)
				' The loop also checks identNames(0) again, which compares the row with itself.
				For Each identName As String In identNames
					firstProfileRows = GetProfileRowsFromIdent(identName)

					If firstProfileRows.GetUpperBound(0) <> 0 Then
						Return False
					End If

					If Not firstProfileRows(0).Equals(firstProfileRow) Then
						Return False
					End If
				Next

				haveSameFirstProfile = True
			End If

		End If

		Return haveSameFirstProfile
	End Function

#End Region

#Region "Events"

	' Selection of a ident with the mouse
	Private Sub ctr_PipeConfig_MouseClick(sender As Object, e As MouseEventArgs) Handles ctr_PipeConfig.MouseClick
		' MousePosition is in screen coordinates, and the hit tests expect client coordinates of
		' ctr_PipeConfig.
		Dim cursorPosition As Point = ctr_PipeConfig.PointToClient(MousePosition)

		' Only left clicks go on, and not while a polyline vertex or edge is being picked.
		If e.Button <> MouseButtons.Left OrElse
		   ctr_PipeConfig.ActionMode = actionType.SelectVertexPolyline OrElse
		   ctr_PipeConfig.ActionMode = actionType.SelectEdgePolyline Then Return
		If e.Button = MouseButtons.Middle Then Return
		With ctr_PipeConfig
			' An ident under the cursor takes precedence over a pipe element at the same spot.
			If _pipelineProfileDriver.IsIdentUnderMousePosition(cursorPosition) Then
				Dim identName As String = _pipelineProfileDriver.GetIdentUnderMousePosition(cursorPosition)
				' In Visual Basic, comparing a string to Nothing is also True for an empty string.
				If identName = Nothing Then Return

				_currentProfileRows = GetProfileRowsFromIdent(identName)

				ShowDetailIdent(identName)
				' Index 0 of UltraComboEditor1 means no soil section. Section entries are shifted
				' by one, so the section at list position 2 is index 3.
				UltraComboEditor1.SelectedIndex = 0
			ElseIf _pipelineProfileDriver.IsElementUnderMousePosition(cursorPosition) Then
				Dim identNames As String() = _pipelineProfileDriver.GetSelectedIdents()
				' With several idents selected, an element click does nothing, so the
				' multi-selection is kept.
				If IsNothing(identNames) = False AndAlso identNames.GetUpperBound(0) > 0 Then Return

				Dim clickedSection As SoilSection = GetSoilSectionByElementNr(_pipelineProfileDriver.GetElementUnderMousePosition(cursorPosition))

				' A click on the section already shown only brings the SoilSection tab forward.
				If clickedSection.Equals(_currentSection) Then
					tab_DetailViewStrip.ActiveTab = tab_DetailViewStrip.Tabs.Item("SoilSection")
					Return
				End If

				' The section combo follows a picked element only in SelectVisibleByPick mode.
				If ctr_PipeConfig.ActionMode = actionType.SelectVisibleByPick Then
					UltraComboEditor1.SelectedIndex = _soilSections.IndexOf(clickedSection) + 1
				End If
			End If
		End With
	End Sub

	''' <summary>
	''' Without selected idents, the section combo follows the first selected element, and a value
	''' of 0 or less resets it and clears _currentSection. With idents selected, pipe elements are
	''' unselected so idents and elements are not selected together.
	''' </summary>
	Private Sub ctr_PipeConfig_SelectionChanged(sender As Object, e As EventArgs) Handles ctr_PipeConfig.SelectionChanged
		Dim selectedIdents As String() = _pipelineProfileDriver.GetSelectedIdents()

		If IsNothing(selectedIdents) OrElse selectedIdents.GetUpperBound(0) < 0 Then
			Dim firstSelectedElement As Integer = _pipelineProfileDriver.GetFirstSelectedElement()
			If firstSelectedElement > 0 Then
				UltraComboEditor1.SelectedIndex = _soilSections.IndexOf(GetSoilSectionByElementNr(firstSelectedElement)) + 1
			Else
				UltraComboEditor1.SelectedIndex = 0
				_currentSection = Nothing
			End If
		Else
			_pipeline.SetAllElementsUnselected()
		End If
	End Sub

	''' <summary>
	''' Needs exactly one selected node in trv_AvailableProfiles, and otherwise clears the viewport
	''' and disables the Profile tab. It selects the idents that use the profile, updates the
	''' current rows, and draws the profile as a box rotated 60 degrees about Z.
	''' </summary>
	Private Sub ShowDetailProfile()
		Dim profilesCombo As UltraTree = trv_AvailableProfiles
		Dim profileRow As DataRow
		With profilesCombo
			If .SelectedNodes.Count <> 1 Then
				ctr_DetailView.ClearViewport()
				tab_DetailViewStrip.Tabs("Profile").Enabled = False
				Return
			End If

			' Selecting the tab from code would otherwise let SelectedTabChanged call this method
			' again.
			_isLoading = True

			With tab_DetailViewStrip
				.Tabs("Profile").Enabled = True
				.Tabs("Profile").Selected = True
			End With

			_isLoading = False

			' The EMPTY_PROFILE key has no row in x0_Profile, so a detached row is built. Other
			' keys are looked up by primary key with Rows.Find.
			If .SelectedNodes(0).Key = ProfileId.EMPTY_PROFILE.ToString Then
				profileRow = GetEmptyProfileRow()
			Else
				profileRow = _dataManager.GetMeData("x0_Profile").Rows.Find(.SelectedNodes(0).Key)
			End If
			_pipelineProfileDriver.SelectIdentsContainingProfile(profileRow)

			Dim selectedIdents As String() = _pipelineProfileDriver.GetSelectedIdents()

			' Idents sharing one profile make that the current row set. A single matching ident
			' also becomes the current ident, which enables the Ident tab.
			If AllHaveTheSameFirstProfile(selectedIdents) Then
				_currentProfileRows = GetProfileRowsFromIdent(selectedIdents(0))
				If selectedIdents.Length = 1 Then
					_currentIdentName = selectedIdents(0)
					_isLoading = True
					tab_DetailViewStrip.Tabs.Item("Ident").Enabled = True
					_isLoading = False
				End If
			Else
				_currentProfileRows = New DataRow() {}
			End If
		End With

		With ctr_DetailView
			.DrawingBegin(0)

			Dim profileEntities As ViewportEntities = New Profile(profileRow, _unitOfLength).GetProfileAsBox(2)

			Dim transformMatrix As New Transformation()
			transformMatrix.Rotation(Utility.DegToRad(60), Vector3D.AxisZ)
			For Each viewEntity As Entities.Entity In profileEntities.RotatingEntityList
				viewEntity.TransformBy(transformMatrix)
			Next

			.DrawRotating(profileEntities)

			' Alpha 191 of 255 draws the name in black at about 75 percent opacity.
			.AddDrawText(0.5, 0, 1, -40, profileRow("profile_name").ToString, New Font("Tahoma", 14), Drawing.Color.FromArgb(191, 0, 0, 0), ContentAlignment.BottomCenter)

			.DisplayMode = displayType.Rendered
			.SetView(viewType.Top)
			.ZoomFit()

			.RotateViewportAlongLocalAxis(Vector3D.AxisZ, 2)
			' Pans by a seventh of the viewport width, so a 700-pixel-wide view shifts by 100
			' pixels.
			.PanCamera(Point.Empty, New Point(-.Size.Width / 7, 0))
			' Divides the zoom factor by 1.4, so for example 2.8 becomes 2.0.
			.Camera.ZoomFactor /= 1.4
			.Invalidate()
		End With
	End Sub

	''' <summary>
	''' The early return applies only when a current ident exists, matches identName, the Ident tab
	''' is selected and redraw is False.
	''' </summary>
	Private Sub ShowDetailIdent(identName As String, Optional redraw As Boolean = False)
		If Not (IsNothing(_currentIdentName) AndAlso _currentIdentName = Nothing) AndAlso
			 _currentIdentName = identName AndAlso
			 tab_DetailViewStrip.Tabs.Item("Ident").Selected = True AndAlso
			 redraw = False Then Return

		' An empty or Nothing name keeps the previous ident, which lets a tab switch redraw the
		' last ident shown.
		If identName <> Nothing Then
			_currentIdentName = identName
		End If

		If IsNothing(_currentIdentName) OrElse _currentIdentName = Nothing Then Return

		Me.Cursor = Cursors.WaitCursor

		_isLoading = True
		With tab_DetailViewStrip
			.Tabs("Ident").Enabled = True
			.Tabs("Ident").Selected = True
		End With

		With cmb_IdentList
			' The search starts at item 1, so item 0 of cmb_IdentList is never selected here.
			For i = 1 To .Items.Count - 1
				If .Items(i).DataValue.ToString = identName Then
					.SelectedIndex = i
					Exit For
				End If
			Next
		End With
		_isLoading = False

		Dim locationEntities As New ViewportEntities()

		With ctr_DetailView
			' A second driver bound to ctr_DetailView draws this ident's node page, passing its
			' profile from _profileCollection when one is stored under the ident name.
			Dim detailProfileDriver As New PipelineProfileDriver(_pipeline, ctr_DetailView, _profileCollection, _unitOfLength)

			Dim identOnLocation As NodeInfo

			.DrawingBegin(2)

			If _profileCollection.Contains(identName) Then
				detailProfileDriver.SetNodePage(identName, _profileCollection(identName), True)
			Else
				detailProfileDriver.SetNodePage(identName, Nothing, False)
			End If

			locationEntities = _pipelineProfileDriver.GetPipelineIdent(identName, _unitOfLength, locationEntities)

			' Layer entities are merged into the rotating list and the layer map is cleared, so
			' each entity is passed to DrawRotating once.
			For Each entityLayer In locationEntities.LayerEntities.Keys
				locationEntities.RotatingEntityList.AddRange(locationEntities.LayerEntities(entityLayer))
			Next
			locationEntities.LayerEntities.Clear()

			' Entities already in the detail viewport are moved into the rotating list and the
			' viewport is emptied, so they are transformed and drawn together with the rest.
			locationEntities.RotatingEntityList.AddRange(ctr_DetailView.Entities)
			ctr_DetailView.Entities.Clear()

			Dim transformMatrix As New Transformation()
			identOnLocation = _pipeline.GetIdentInfo(identName)

			' Moves the ident point to the origin. With the ident at (120, 45), an entity at (121,
			' 45) ends at (1, 0).
			transformMatrix.Translation(-identOnLocation.Point.X, -identOnLocation.Point.Y, 0)
			For Each viewEntity As Entities.Entity In locationEntities.RotatingEntityList
				viewEntity.TransformBy(transformMatrix)
			Next

			' Labels are not in RotatingEntityList, so their anchors are shifted by the same
			' offset here, keeping Z.
			For Each identLabel As Label In locationEntities.LabelList
				identLabel.AnchorPoint = New Point3D(identLabel.AnchorPoint.X - identOnLocation.Point.X, identLabel.AnchorPoint.Y - identOnLocation.Point.Y, identLabel.AnchorPoint.Z)
			Next

			.RotateViewportAlongLocalAxis(Vector3D.AxisZ, 2)

			.DrawRotating(locationEntities)

			.AddDrawText(0, 10, 1, -40, identName, New Font("Tahoma", 14), Drawing.Color.FromArgb(191, 0, 0, 0), ContentAlignment.BottomLeft)

			.DrawingEnd()
		End With

		Me.Cursor = Cursors.Default
	End Sub

	Private Sub ctr_DetailView_MouseClick(sender As Object, e As MouseEventArgs) Handles ctr_DetailView.MouseClick
		With ctr_DetailView
			If e.Button = MouseButtons.Left Then
				' A left click starts or stops the rotation drawn by DrawRotating.
				.ToggleRotation()
			End If
		End With
	End Sub

	Private Sub tab_DetailViewStrip_SelectedTabChanged(sender As Object, e As UltraWinTabControl.SelectedTabChangedEventArgs) Handles tab_DetailViewStrip.SelectedTabChanged
		' Tab changes made from code while loading are ignored. The Ident tab redraws the current
		' ident with redraw forced.
		If _isLoading Then Return
		Select Case e.Tab.Key
			Case "Ident"
				ShowDetailIdent(_currentIdentName, True)
			Case "Profile"
				ShowDetailProfile()
		End Select
	End Sub

#Region "Context Menu Profile Editor"

	''' <summary>
	''' Closes the menu and resolves the chosen tree node to a profile row. With 0 or 1 current
	''' profiles, each of several selected idents gets [row], or the current ident alone does. With
	''' two profiles, the second one is kept.
	''' </summary>
	Private Sub AssignFirstProfile_SelectedIndexChanged(sender As Object, e As EventArgs)
		If _isLoading Then Return
		If TypeOf sender Is ToolStripComboBox Then

			_locationContextMenuStrip.Close(ToolStripDropDownCloseReason.ItemClicked)

			Dim profileRow As DataRow
			With CType(CType(sender, ToolStripComboBox).SelectedItem, UltraTreeNode)
				If .Key = ProfileId.EMPTY_PROFILE.ToString Then
					profileRow = GetEmptyProfileRow
				Else
					profileRow = _dataManager.GetMeData("x0_Profile").Rows.Find(.Key)
				End If
			End With

			Select Case _currentProfileRows.GetUpperBound(0) + 1
				Case 0, 1
					Dim selectedIdents As String() = _pipelineProfileDriver.GetSelectedIdents()

					If IsNothing(selectedIdents) = False AndAlso selectedIdents.GetUpperBound(0) > 0 Then
						Dim identNamesCollection As New List(Of String)
						Dim profileRowsArrayCollection As New List(Of Object())

						For Each identName As String In selectedIdents
							identNamesCollection.Add(identName)
							profileRowsArrayCollection.Add(New DataRow() {profileRow})
						Next
						AlterProfilesAtLocations(identNamesCollection, profileRowsArrayCollection)
					Else
						AlterProfilesAtLocation(_currentIdentName, New DataRow() {profileRow})
					End If
				Case 2
					AlterProfilesAtLocation(_currentIdentName, New DataRow() {profileRow, _currentProfileRows(1)})
			End Select
		End If
	End Sub

	''' <summary>
	''' NewRow creates a row with the table's schema that is not added to x0_Profile. The default is
	''' EMPTY_PROFILE, and False gives the designer variant.
	''' </summary>
	Private Function GetEmptyProfileRow(Optional userDefined As Boolean = True) As DataRow
		Dim emptyProfileRow As DataRow = _dataManager.GetMeData("x0_Profile").NewRow
		If userDefined Then
			emptyProfileRow("profile_id") = ProfileId.EMPTY_PROFILE
		Else
			emptyProfileRow("profile_id") = ProfileId.EMPTY_PROFILE_DESIGNER
		End If
		emptyProfileRow("profile_name") = "--[Empty Profile]--"

		Return emptyProfileRow
	End Function

	''' <summary>
	''' Builds a detached row carrying only the placeholder id, and leaves the name unset.
	''' </summary>
	Private Function GetProfilePlaceholderRow() As DataRow
		Dim placeholderRow As DataRow = _dataManager.GetMeData("x0_Profile").NewRow
		placeholderRow("profile_id") = ProfileId.PROFILE_PLACEHOLDER

		Return placeholderRow
	End Function

	''' <summary>
	''' Replaces the second profile and keeps the first. It needs at least one current profile row
	''' to pair with.
	''' </summary>
	Private Sub AssignSecondProfile_SelectedIndexChanged(sender As Object, e As EventArgs)
		If _isLoading Then Return
		If _currentProfileRows.GetUpperBound(0) + 1 < 1 Then Return
		_locationContextMenuStrip.Close(ToolStripDropDownCloseReason.ItemClicked)

		Dim profileRow As DataRow
		Dim selectedNode As UltraTreeNode = CType(CType(sender, ToolStripComboBox).SelectedItem, UltraTreeNode)
		If IsNothing(selectedNode) = False AndAlso selectedNode.Key = ProfileId.EMPTY_PROFILE.ToString Then
			profileRow = GetEmptyProfileRow
		Else
			profileRow = _dataManager.GetMeData("x0_Profile").Rows.Find(selectedNode.Key)
		End If

		AlterProfilesAtLocation(_currentIdentName, New DataRow() {_currentProfileRows(0), profileRow})
	End Sub

	''' <summary>
	''' With one profile, Nothing removes it from the location. With two, the second becomes the
	''' only one.
	''' </summary>
	Private Sub RemoveFirstProfile_Click(sender As Object, e As EventArgs)
		Select Case _currentProfileRows.GetUpperBound(0) + 1
			Case 0
				' Do nothing
			Case 1
				AlterProfilesAtLocation(_currentIdentName, Nothing)
			Case 2
				AlterProfilesAtLocation(_currentIdentName, New DataRow() {_currentProfileRows(1)})
		End Select
	End Sub

	Private Sub RemoveSecondProfile_Click(sender As Object, e As EventArgs)
		' Acts only when two profiles exist, and keeps the first.
		If (_currentProfileRows.GetUpperBound(0) + 1) = 2 Then
			AlterProfilesAtLocation(_currentIdentName, New DataRow() {_currentProfileRows(0)})
		End If
	End Sub


	''' <summary>
	''' Clears profiles for each selected ident when several are selected, and otherwise for the
	''' current ident only. Each ident gets Nothing as its row array.
	''' </summary>
	Private Sub RemoveBothProfiles_Click(sender As Object, e As EventArgs)

		Dim selectedIdents As String() = _pipelineProfileDriver.GetSelectedIdents()

		If IsNothing(selectedIdents) = False AndAlso selectedIdents.GetUpperBound(0) > 0 Then

			Dim identNamesCollection As New List(Of String)
			Dim profileRowsArrayCollection As New List(Of Object())

			For Each identName As String In selectedIdents
				identNamesCollection.Add(identName)
				profileRowsArrayCollection.Add(Nothing)
			Next
			AlterProfilesAtLocations(identNamesCollection, profileRowsArrayCollection)

		Else
			AlterProfilesAtLocation(_currentIdentName, Nothing)
		End If
	End Sub

	Private Sub SwapProfiles_Click(sender As Object, e As EventArgs)
		' Reverses the order of the two profiles. With any other count it returns without a
		' change.
		If (_currentProfileRows.GetUpperBound(0) + 1) <> 2 Then Return

		AlterProfilesAtLocation(_currentIdentName, New DataRow() {_currentProfileRows(1), _currentProfileRows(0)})
	End Sub

#End Region

#End Region

#End Region ' Profile Editor tab

End Class
