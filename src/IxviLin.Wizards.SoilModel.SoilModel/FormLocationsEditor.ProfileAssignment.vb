' Assigns soil profiles to pipeline ident locations in the locations editor, and handles the
' keyboard, drag-and-drop, button and context-menu input that triggers those assignments. The
' name-based methods resolve each ident name to its x0_PleInput row and first x0_SoilPoints child,
' turn tree nodes into x0_Profile rows, and pass aligned lists to the row-based batch method. That
' method applies each location, then refreshes the section percentage and the viewport once. The
' per-location method writes up to two profiles through the two x0_Profile relations, creates,
' updates or deletes the location row, keeps slots that hold NotDefined, and updates defined
' sections, the profile driver's node page and the detail view. _sourceObject, set on mouse down
' in the profile tree, tells the drop handlers where a drag came from.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinTree
Imports IxviLin.Common.UI
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.SoilModel.Core
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.Eyeshot

Partial Friend Class FormLocationsEditor
	Inherits Form

#Region "Declarations"

#Region "Data Objects"
#End Region

#End Region

#Region "Methods"

	''' <summary>
	''' Alters profiles at ident locations with given ident names; 
	''' Identical ordering of profiles must be given in the profile list argument
	''' </summary>
	''' <param name="identNames">ident names of location identifiers</param>
	''' <param name="listOfProfiles">list of profiles to be assigned to given ident names; 
	'''	first array element can either be a DataRow or an Infragistics.Win.UltraWinTree.UltraTreeNode</param>
	Private Sub AlterProfilesAtLocations(ByVal identNames As List(Of String), ByRef listOfProfiles As List(Of Object()))

		' Both lists must be set; entries pair up by index, so identNames(i) receives
		' listOfProfiles(i).
		If Not IsNothing(CObj(identNames)) AndAlso Not IsNothing(CObj(listOfProfiles)) Then
			Dim cnt As Integer
			Dim idx As Integer
			Dim identRows As New List(Of DataRow)
			Dim locationRows As New List(Of DataRow)
			Dim listOfProfileRows As New List(Of List(Of DataRow))
			cnt = identNames.Count

			' Zero or mismatched counts abandon the whole batch before anything is applied.
			If cnt > 0 AndAlso cnt = listOfProfiles.Count Then

				Dim individualIdentName As String
				Dim individualProfiles As Object()
				Dim identRow As DataRow
				Dim locationRow As DataRow
				Dim childRows As DataRow()
				Dim profileRows As List(Of DataRow)

				For idx = 0 To identNames.Count - 1

					individualIdentName = identNames(idx)
					' Comparing with Nothing in VB also matches an empty string, so blank names
					' are skipped; a skipped name adds nothing to the three lists, which keeps
					' them aligned with each other but no longer with the input indices.
					If Not individualIdentName = Nothing Then
						profileRows = New List(Of DataRow)
						locationRow = Nothing
						individualProfiles = listOfProfiles(idx)

						identRow = GetIdentRow(individualIdentName)
						childRows = identRow.GetChildRows("x0_PleInput_x0_SoilPoints")
						' Only the first x0_SoilPoints child is used; with none, locationRow stays
						' Nothing and the row-based method creates a row if profiles are given.
						If childRows.GetUpperBound(0) >= 0 Then locationRow = childRows(0)

						' A Nothing or empty array leaves profileRows empty, which the row-based
						' method treats as removing the location's profiles;
						' RemoveProfilesAtLocation relies on this.
						If Not IsNothing(CObj(individualProfiles)) _
						   AndAlso individualProfiles.GetUpperBound(0) >= 0 Then
							' The type of the first element decides how the whole array is read;
							' the other elements are not checked one by one.
							If TypeOf individualProfiles(0) Is UltraTreeNode Then
								For Each node As UltraTreeNode In individualProfiles
									' A node keyed with the Empty name maps to the synthetic empty
									' profile row; any other key is looked up as a primary key in
									' x0_Profile.
									If node.Key = EmptyProfileAboveOrBelow.Empty.ToString() Then
										profileRows.Add(GetEmptyProfileRow(True))
									Else
										profileRows.Add(_dataManager.GetMeData("x0_Profile").Rows.Find(node.Key))
									End If
								Next
							ElseIf TypeOf individualProfiles(0) Is DataRow Then
								profileRows.AddRange(individualProfiles)
							Else
								' An element of any other type ends the call before the row-based
								' method runs, so no ident in the batch changes, including those
								' already collected.
								Exit Sub
							End If
						End If
						identRows.Add(identRow)
						locationRows.Add(locationRow)
						listOfProfileRows.Add(profileRows)
					End If

				Next
				AlterProfilesAtLocations(identRows, locationRows, listOfProfileRows)
			End If
		End If
	End Sub

	''' <summary>
	''' Alters profiles at ident location with given identName;
	''' </summary>
	''' <param name="identName">ident name of location identifier</param>
	''' <param name="profiles">profiles to be assigned to given ident name; 
	''' first array element can either be a DataRow or an Infragistics.Win.UltraWinTree.UltraTreeNode</param>
	Private Sub AlterProfilesAtLocation(ByVal identName As String, ByRef profiles As Object())
		' Blank or Nothing names are ignored; wrapping the single pair in one-element lists sends
		' it through the batch path and its single refresh.
		If Not identName = Nothing Then
			Dim identNames As New List(Of String)
			Dim listOfProfiles As New List(Of Object())

			identNames.Add(identName)
			listOfProfiles.Add(profiles)
			AlterProfilesAtLocations(identNames, listOfProfiles)
		End If
	End Sub

	''' <summary>
	''' Alters profile at ident location with given identName;
	''' </summary>
	''' <param name="identRows">dataRows of identifier rows to be altered</param>
	''' <param name="locationRows">dataRows of identifier's parent location rows; can have value "Nothing" for undefined locations</param>
	''' <param name="listOfProfileRows">dataRows of profile to be assigned for each location row</param>
	Private Sub AlterProfilesAtLocations(ByRef identRows As List(Of DataRow),
	 ByRef locationRows As List(Of DataRow),
	 ByRef listOfProfileRows As List(Of List(Of DataRow)))
		Dim cnt As Integer
		Dim idx As Integer

		' All three lists must be set, equally long and non-empty; otherwise no location is
		' touched and no refresh happens.
		If Not IsNothing(CObj(identRows)) AndAlso Not IsNothing(CObj(locationRows)) AndAlso Not IsNothing(CObj(listOfProfileRows)) Then
			cnt = identRows.Count

			If cnt = locationRows.Count AndAlso
			 cnt = listOfProfileRows.Count AndAlso cnt <> 0 Then
				For idx = 0 To identRows.Count - 1
					AlterProfilesAtLocation(identRows(idx), locationRows(idx), listOfProfileRows(idx))
				Next

				' The section percentage and the viewport are refreshed once after the whole
				' batch, not once per location.
				ShowPercentageOfDefinedSectionElements()

				ctr_PipeConfig.Entities.Regen(Nothing)
				ctr_PipeConfig.Invalidate()
			End If
		End If

	End Sub
	''' <summary>
	''' Alters profile at ident location with given identName; 
	''' sets Soil Model to dirty state
	''' </summary>
	''' <param name="identRow">dataRow of identifier row to be altered</param>
	''' <param name="locationRow">dataRow of identifier's parent location row; can have value "Nothing" for undefined locations</param>
	''' <param name="profileRows">dataRows of profiles to be assigned to location</param>
	Private Sub AlterProfilesAtLocation(ByRef identRow As DataRow,
	 ByRef locationRow As DataRow,
	 ByRef profileRows As List(Of DataRow))

		' In read-only mode the call changes nothing, not even the caller's profile list.
		If Not _isReadOnly Then
			Dim oldProfileRows As DataRow()
			Dim needToInformAboutProfileCollision As Boolean = False

			' With no location row, removal has nothing to do; an assignment builds a new detached
			' x0_SoilPoints row under the ident, which joins the table only after its profiles are
			' set.
			If IsNothing(CObj(locationRow)) Then
				If IsNothing(CObj(profileRows)) OrElse profileRows.Count = 0 Then
					Exit Sub
				Else
					locationRow = _dataManager.GetMeData("x0_SoilPoints").NewRow
					locationRow.SetParentRow(identRow)
				End If
			End If

			'unchanged element profiles case - return
			oldProfileRows = GetProfileRowsFromIdentRow(identRow)
			' Returns early when stored and requested profiles match, e.g. stored {A} with
			' requested {A}, or stored {A, B} with requested {A, B}; stored {A, B} with requested
			' {A} goes on so the second slot can be cleared. An unchanged assignment therefore
			' never reaches ChangeToEditMode.
			If oldProfileRows.GetUpperBound(0) >= 0 AndAlso
			  profileRows.Count > 0 AndAlso
			 oldProfileRows(0).Equals(profileRows(0)) AndAlso
			 (((oldProfileRows.GetUpperBound(0) < 1) And profileRows.Count = 1) OrElse
		 ((oldProfileRows.GetUpperBound(0) = 1) AndAlso profileRows.Count = 2 AndAlso oldProfileRows(1).Equals(profileRows(1)))) Then
				Exit Sub
			End If

			ChangeToEditMode()

			'set profile primary keys in ident tree row, add row if not existing
			If profileRows.Count > 0 Then
				' A profile_id1 holding NotDefined is not given a real profile: the collision
				' notice is raised and the first profile is attached through the
				' x0_Profile_x0_SoilPoints2 relation instead.
				If locationRow.Item("profile_id1").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString() And
					Not (profileRows(0).Item("profile_id").ToString() = EmptyProfileAboveOrBelow.Empty.ToString() Or
						   profileRows(0).Item("profile_id").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString()) Then

					needToInformAboutProfileCollision = True
					locationRow.SetParentRow(profileRows(0), locationRow.Table.ParentRelations("x0_Profile_x0_SoilPoints2"))

				ElseIf Not (locationRow.Item("profile_id1").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString() And
										profileRows(0).Item("profile_id").ToString() = EmptyProfileAboveOrBelow.Empty.ToString()) Then
					' Otherwise the first profile goes through the first relation, except when
					' profile_id1 holds NotDefined and Empty is requested, which matches neither
					' branch and leaves the row as it is.
					locationRow.SetParentRow(profileRows(0), locationRow.Table.ParentRelations("x0_Profile_x0_SoilPoints1"))
				End If

				If profileRows.Count > 1 Then
					' The second slot follows the same rule, except that a real profile aimed at a
					' NotDefined profile_id2 only raises the notice and is not stored anywhere.
					If locationRow.Item("profile_id2").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString() And
						Not (profileRows(1).Item("profile_id").ToString() = EmptyProfileAboveOrBelow.Empty.ToString() Or
							 profileRows(1).Item("profile_id").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString()) Then
						needToInformAboutProfileCollision = True
					ElseIf Not (locationRow.Item("profile_id2").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString() And
						profileRows(1).Item("profile_id").ToString() = EmptyProfileAboveOrBelow.Empty.ToString()) Then

						locationRow.SetParentRow(profileRows(1), locationRow.Table.ParentRelations("x0_Profile_x0_SoilPoints2"))
					End If
				Else
					' A single profile clears profile_id2 to DBNull, so a former pair becomes one
					' profile; when either slot holds NotDefined the second slot is kept.
					If Not (locationRow.Item("profile_id1").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString() Or
					locationRow.Item("profile_id2").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString()) Then
						locationRow.Item("profile_id2") = DBNull.Value
					End If
				End If

				' A row created above is still Detached and joins x0_SoilPoints only here, after
				' its parent links are set.
				If locationRow.RowState = DataRowState.Detached Then
					_dataManager.GetMeData("x0_SoilPoints").Rows.Add(locationRow)
				End If

			Else
				'no profiles selected; delete locationRow and set value "nothing" at parentPosition
				'this is used to delete a location from a SIS section (locationRow for outer element will not be possible to also be deleted)
				If Not locationRow.RowState = DataRowState.Detached Then
					' With neither slot holding NotDefined the whole location row is deleted;
					' otherwise each NotDefined slot is kept and the opposite slot is unlinked and
					' set to -1, so both lines run when both slots hold NotDefined.
					If Not (locationRow.Item("profile_id1").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString() Or
						  locationRow.Item("profile_id2").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString()) Then
						locationRow.Delete()
						locationRow = Nothing
					Else
						If locationRow.Item("profile_id1").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString() Then
							locationRow.SetParentRow(Nothing, locationRow.Table.ParentRelations("x0_Profile_x0_SoilPoints2"))
							locationRow.Item("profile_id2") = -1 'we need "Not Nothing" (works as -1), but cannot use it here since we are pointing to another pipecrosssection
						End If
						'profile2 is not changeable, so change profile 1 as well
						If locationRow.Item("profile_id2").ToString() = EmptyProfileAboveOrBelow.NotDefined.ToString() Then
							locationRow.SetParentRow(Nothing, locationRow.Table.ParentRelations("x0_Profile_x0_SoilPoints1"))
							locationRow.Item("profile_id1") = -1 'we need "Not Nothing" (works as -1), but cannot use it here since we are pointing to another pipecrosssection
						End If
					End If
				End If
			End If

			'overwrite profiles to display them in datalist
			If Not IsNothing(locationRow) Then
				' profileRows is the caller's list, so this replaces the requested profiles with
				' those actually stored (after a collision, for instance), and the code below and
				' the caller see the stored ones. After a deletion locationRow is Nothing and the
				' list stays empty.
				profileRows.Clear()
				profileRows.AddRange(GetProfileRowsFromIdentRow(identRow))
			End If

			If needToInformAboutProfileCollision Then
				Messages.InfoMsg("The inner pipe section of a SIS section always has to have the Empty Soil Profile assigned (the pipeline is not supported by soil).", "Cannot overwrite Empty Profile for inner SIS section")
			End If


			'update sections
			Dim isOuterSectionToBeDefined As Boolean = (Not IsNothing(CObj(profileRows)) AndAlso profileRows.Count > 0 AndAlso Not profileRows(0).Item("Profile_id").ToString() = EmptyProfileAboveOrBelow.OuterSectionPlaceholder.ToString())
			' Outer is defined when a first profile other than OuterSectionPlaceholder exists;
			' inner when a second non-placeholder profile exists or exactly one profile is given.
			' Examples: {A} gives both True, {placeholder, B} gives outer False and inner True,
			' and an empty list gives both False.
			Dim isInnerSectionToBeDefined As Boolean = ((Not IsNothing(CObj(profileRows)) AndAlso profileRows.Count > 1 AndAlso Not profileRows(1).Item("Profile_id").ToString() = EmptyProfileAboveOrBelow.OuterSectionPlaceholder.ToString()) OrElse (Not IsNothing(CObj(profileRows)) AndAlso profileRows.Count = 1))

			' The trimmed ID_string also keys the driver page and the current-ident comparison
			' below.
			UpdateDefinedSections(Trim(CType(identRow("ID_string"), String)), isOuterSectionToBeDefined, isInnerSectionToBeDefined)


			'update the node page in pipeline profile driver
			_pipelineProfileDriver.SetNodePage(Trim(CType(identRow("ID_string"), String)), profileRows, False)

			' The detail view is refreshed only when the changed ident is the one currently shown
			' there.
			If _currentIdentName = Trim(CType(identRow("ID_string"), String)) Then
				_currentIdentName = Nothing
				' Cut, Copy and Swap work on the ident's profiles as they now stand.
				_currentProfileRows = GetProfileRowsFromIdentRow(identRow)
				'(re)show detail information for ident 
				ShowDetailIdent(Trim(CType(identRow("ID_string"), String)), False)
			End If
		End If
	End Sub

	''' <summary>
	''' Removes profiles at ident location with given identName
	''' </summary>
	''' <param name="identName">ident name of location identifier</param>
	Private Sub RemoveProfilesAtLocation(ByVal identName As String)
		' Passing Nothing produces an empty profile list, which the per-location method treats as
		' removal.
		AlterProfilesAtLocation(identName, Nothing)
	End Sub


	''' <summary>
	''' gets profileRows at given ident name
	''' </summary>
	''' <param name="identName">ident name of location identifier</param>
	Private Function GetProfileRowsFromIdent(ByVal identName As String) As DataRow()

		' An unknown name gives Nothing from GetIdentRow, which yields an empty array.
		Return GetProfileRowsFromIdentRow(GetIdentRow(identName))
	End Function
	''' <summary>
	''' gets profileRows from given ident dataRow
	''' </summary>
	''' <param name="identRow">dataRow of identifier row to returnn profile from</param>
	Private Function GetProfileRowsFromIdentRow(ByRef identRow As DataRow) As DataRow()

		Dim profileRows As DataRow()
		Dim locationRow As DataRow = Nothing
		Dim profile1Row As DataRow
		Dim profile2Row As DataRow

		' Returns zero, one or two rows in slot order; a Nothing ident row, or one without a
		' location row, gives an empty array.
		If identRow Is Nothing Then
			profileRows = New DataRow() {}
		Else
			profileRows = identRow.GetChildRows("x0_PleInput_x0_SoilPoints")
			If profileRows.GetUpperBound(0) < 0 Then
				profileRows = New DataRow() {}
			Else
				locationRow = profileRows(0)

				'get profiles
				If Not IsDBNull(locationRow("profile_id1")) Then
					Select Case CType(locationRow("profile_id1"), Int32)

						Case EmptyProfileAboveOrBelow.Empty
							profile1Row = GetEmptyProfileRow(True)

						Case EmptyProfileAboveOrBelow.NotDefined
							profile1Row = GetEmptyProfileRow(False)

						Case EmptyProfileAboveOrBelow.OuterSectionPlaceholder

							profile1Row = GetProfilePlaceholderRow()

						Case Else
							profile1Row = locationRow.GetParentRow(locationRow.Table.ParentRelations("x0_Profile_x0_SoilPoints1"))
					End Select
				Else
					profile1Row = Nothing
				End If
				If Not IsDBNull(locationRow("profile_id2")) Then
					Select Case CType(locationRow("profile_id2"), Int32)

						Case EmptyProfileAboveOrBelow.Empty
							profile2Row = GetEmptyProfileRow(True)
						Case EmptyProfileAboveOrBelow.NotDefined
							profile2Row = GetEmptyProfileRow(False)
						Case EmptyProfileAboveOrBelow.OuterSectionPlaceholder
							profile2Row = GetProfilePlaceholderRow()
						Case Else
							profile2Row = locationRow.GetParentRow(locationRow.Table.ParentRelations("x0_Profile_x0_SoilPoints2"))
					End Select
				Else
					profile2Row = Nothing
				End If

				' A second profile is returned only together with a first one, so a DBNull
				' profile_id1 gives an empty array even if profile_id2 is set. Example:
				' profile_id1 = Empty with profile_id2 DBNull gives {empty profile row}.
				If Not IsNothing(CObj(profile1Row)) Then
					If Not IsNothing(CObj(profile2Row)) Then
						profileRows = New DataRow() {profile1Row, profile2Row}
					Else
						profileRows = New DataRow() {profile1Row}
					End If
				Else
					profileRows = New DataRow() {}
				End If
			End If
		End If

		Return profileRows

	End Function

	Private Sub ctr_PipeConfig_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles ctr_PipeConfig.PreviewKeyDown

		Select Case e.KeyData

		End Select

	End Sub

	Private Sub ctrPipeConfig_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ctr_PipeConfig.KeyDown
		Dim identNames As String()
		' The Ctrl shortcuts reuse the menu click handlers, so the keyboard and the menu act
		' alike.
		Select Case e.KeyCode
			Case Keys.Delete
				' Delete removes profiles from every selected ident one at a time, each followed
				' by its own section and viewport refresh.
				e.SuppressKeyPress = True
				'remove profile at selection ident
				identNames = _pipelineProfileDriver.GetSelectedIdents()
				For Each identName As String In identNames
					RemoveProfilesAtLocation(identName)
				Next
			Case Keys.X
				If e.Control Then
					e.Handled = True

					CutProfile_Click(sender, e)
				End If
			Case Keys.V
				If e.Control Then
					e.Handled = True

					PasteProfile_Click(sender, e)
				End If
			Case Keys.C
				If e.Control Then
					e.Handled = True
					CopyProfile_Click(sender, e)
				End If
			Case Keys.A
				If e.Control Then
					e.Handled = True
					_pipelineProfileDriver.SelectAll()
				End If
			Case Keys.U
				If e.Control Then
					e.Handled = True
					_pipelineProfileDriver.SelectNone()
				End If
			Case Keys.I
				If e.Control Then
					e.Handled = True
					_pipelineProfileDriver.SelectInvert()
				End If
			Case Keys.W
		End Select
	End Sub

	Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
		' Without edits, OK also reports Cancel, so the caller gets OK only when something
		' changed.
		If Not _isEdited Then
			'cancel
			Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
			Me.Close()
		Else
			'ok
			Me.DialogResult = System.Windows.Forms.DialogResult.OK
			Me.Close()
		End If
	End Sub
	Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub trv_AvailableProfiles_AfterSelect(sender As Object, e As SelectEventArgs) Handles trv_AvailableProfiles.AfterSelect

		'mimic radiobutton selection
		_isLoading = True
		' At most two nodes stay selected, matching the two profile slots of a location row; the
		' first entry in SelectedNodes is dropped first, and _isLoading is True only while nodes
		' are deselected.
		While trv_AvailableProfiles.SelectedNodes.Count > 2
			trv_AvailableProfiles.SelectedNodes(0).Selected = False
		End While
		_isLoading = False

		ShowDetailProfile()
	End Sub

	Private Sub trv_AvailableProfiles_MouseDown(sender As Object, e As MouseEventArgs) Handles trv_AvailableProfiles.MouseDown
		' A press that is not on a node records Point.Empty, which the move handler reads as no
		' drag.
		If Not IsNothing(CObj(DirectCast(sender, UltraTree).GetNodeFromPoint(e.Location))) Then
			_lastMouseDownPoint = e.Location
		Else
			_lastMouseDownPoint = Point.Empty
		End If

		' The drop handlers read _sourceObject to learn which control a drag came from.
		_sourceObject = CType(sender, Control)
	End Sub

	Private Sub trv_AvailableProfiles_MouseMove(sender As Object, e As MouseEventArgs) Handles trv_AvailableProfiles.MouseMove

		If Not _isReadOnly Then
			Dim objectView As UltraTree = CType(sender, UltraTree)

			If (e.Button = Windows.Forms.MouseButtons.Left) AndAlso
			 (Not (_lastMouseDownPoint = Point.Empty)) Then

				Dim currentPoint As New Point(e.X, e.Y)
				Dim sizeOfDrag As Size = SystemInformation.DragSize
				Dim dragRect As New Rectangle(_lastMouseDownPoint, sizeOfDrag)

				' The drag-size rectangle is centred on the press point: for a 4 by 4 size and a
				' press at (100, 50) it covers x 98 up to 102 and y 48 up to 52.
				dragRect.X = dragRect.X - (System.Windows.Forms.SystemInformation.DragSize.Width / 2)
				dragRect.Y = dragRect.Y - (System.Windows.Forms.SystemInformation.DragSize.Height / 2)

				' The drag starts once the mouse leaves the rectangle, as on the other trees' pages.
				If Not dragRect.Contains(currentPoint) Then
					' The payload is the array of selected nodes, which the drop handlers read
					' back by that array's type.
					objectView.DoDragDrop(objectView.SelectedNodes.All, DragDropEffects.All)
				End If
			End If
		End If
	End Sub

	Private Sub ctr_PipeConfig_DragOver(sender As Object, e As DragEventArgs) Handles ctr_PipeConfig.DragOver

		If Not _isReadOnly Then
			' Drags from a ViewPortSoilProfile are refused; only a position over an ident shows
			' Copy.
			If TypeOf _sourceObject Is ViewPortSoilProfile Then
				e.Effect = DragDropEffects.None
				Exit Sub
			End If

			Dim locationPoint As Point = ctr_PipeConfig.PointToClient(New Point(e.X, e.Y))

			If Not _pipelineProfileDriver.IsIdentUnderMousePosition(locationPoint) Then
				e.Effect = DragDropEffects.None
				Exit Sub
			Else
				e.Effect = DragDropEffects.Copy
			End If
			ctr_PipeConfig.Refresh()
		End If

	End Sub

	Private Sub ctr_PipeConfig_DragDrop(sender As Object, e As DragEventArgs) Handles ctr_PipeConfig.DragDrop

		If Not _isReadOnly Then
			' Only drags from an UltraTree are accepted, since the node array is retrieved using
			' the type of that tree's selected-node array.
			Dim objectView As UltraTree = TryCast(_sourceObject, UltraTree)
			If objectView Is Nothing Then Exit Sub

			Dim locationPoint As Point = ctr_PipeConfig.PointToClient(New Point(e.X, e.Y))
			Dim profileNodes() As Object = CType(e.Data.GetData(CType(objectView.SelectedNodes.All, Object()).GetType()), Object())

			If profileNodes Is Nothing OrElse
			 profileNodes.GetUpperBound(0) < 0 Then

				Exit Sub
			Else
				Dim identUnderMouse As String = _pipelineProfileDriver.GetIdentUnderMousePosition(locationPoint)

				' A drop on an ident that is part of the selection gives the same nodes to every
				' selected ident in one batch; otherwise only the ident under the mouse changes,
				' and with no ident there the Nothing name is ignored.
				If _pipelineProfileDriver.IsSelectedIdent(identUnderMouse) Then

					Dim selectedIdents As String()
					Dim list As List(Of String)
					Dim listOfProfiles As New List(Of Object())

					selectedIdents = _pipelineProfileDriver.GetSelectedIdents()
					list = selectedIdents.ToList
					For i As Integer = 1 To selectedIdents.Count()
						listOfProfiles.Add(profileNodes)
					Next

					AlterProfilesAtLocations(list, listOfProfiles)
				Else
					AlterProfilesAtLocation(identUnderMouse, profileNodes)
				End If
			End If
		End If
	End Sub

	Private Sub ctr_DetailView_DragDrop(sender As Object, e As DragEventArgs) Handles ctr_DetailView.DragDrop

		If Not _isReadOnly Then
			Dim objectView As UltraTree = TryCast(_sourceObject, UltraTree)
			If objectView Is Nothing Then Exit Sub

			Dim profileNodes() As Object = CType(e.Data.GetData(CType(objectView.SelectedNodes.All, Object()).GetType()), Object())

			If profileNodes Is Nothing OrElse
			 profileNodes.GetUpperBound(0) < 0 Then
				Exit Sub
			Else
				' The drop goes to the ident shown in detail; with none shown the name is Nothing
				' and nothing changes.
				AlterProfilesAtLocation(_currentIdentName, profileNodes)
			End If
		End If

	End Sub

	Private Sub ctr_DetailView_DragOver(sender As Object, e As DragEventArgs) Handles ctr_DetailView.DragOver

		If Not _isReadOnly Then
			If TypeOf _sourceObject Is ViewPortSoilProfile Then
				e.Effect = DragDropEffects.None
				Exit Sub
			End If

			' The detail view accepts a drop only while its Ident tab is selected.
			If Not (tab_DetailViewStrip.Tabs("Ident").Selected) Then
				e.Effect = DragDropEffects.None
				Exit Sub
			Else
				e.Effect = DragDropEffects.Copy
			End If
			ctr_DetailView.Refresh()
		End If
	End Sub

	''' <summary>
	''' Gets profile of ident node
	''' </summary>
	''' <param name="identName">ident name of location identifier</param>
	Private Function GetIdentRow(ByVal identName As String) As DataRow
		Dim identRow As DataRow
		Dim identRows() As DataRow


		' Single quotes are doubled to escape them in the DataTable filter, so A'1 becomes 'A''1';
		' the first match is returned, or Nothing when there is none.
		identRows = _dataManager.GetMeData("x0_PleInput").Select("ID_string='" & Replace(identName, "'", "''") & "'")
		If identRows.GetUpperBound(0) >= 0 Then
			identRow = identRows(0)
		Else
			identRow = Nothing
		End If

		Return identRow
	End Function
	'''<summary>
	''' Prepare context menu opening
	'''</summary>
	'''<param name="sender"></param>
	'''<param name="e"></param>
	Private Sub _locationContextMenuStrip_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles _locationContextMenuStrip.Opening

		Dim identName As String
		Dim locationPoint As Point
		Dim profileNodes As String()


		e.Cancel = False

		If IsNothing(sender) Then
			e.Cancel = True
			Exit Sub
		End If

		locationPoint = ctr_PipeConfig.PointToClient(MousePosition)

		' From the detail view the menu acts on the ident shown there and is cancelled off the
		' Ident tab or when no ident is shown; from the pipeline view it acts on the ident under
		' the mouse.
		If CType(sender, ContextMenuStrip).SourceControl.Equals(ctr_DetailView) Then
			If Not (tab_DetailViewStrip.Tabs("Ident").Selected) Then
				e.Cancel = True
			Else
				identName = _currentIdentName
				If identName = Nothing Then
					e.Cancel = True
				End If
			End If
		Else
			locationPoint = ctr_PipeConfig.PointToClient(MousePosition)
			identName = _pipelineProfileDriver.GetIdentUnderMousePosition(locationPoint)
		End If

		If Not e.Cancel Then
			profileNodes = Nothing

			If Not identName = Nothing Then
				ShowDetailIdent(identName, False)

				' Right-clicking an ident outside the selection makes it the only selected ident;
				' right-clicking one inside keeps the whole selection, so the menu acts on all of
				' them.
				If Not _pipelineProfileDriver.IsSelectedIdent(identName) Then
					_pipelineProfileDriver.SelectNone()
					_pipelineProfileDriver.SelectIdentPage(identName)
				End If
				profileNodes = _pipelineProfileDriver.GetSelectedIdents()
			End If

			If Not IsNothing(CObj(profileNodes)) AndAlso
			 profileNodes.GetUpperBound(0) >= 0 Then

				If profileNodes.GetUpperBound(0) > 0 Then
					PrepareContextMenuMultipleIdents(profileNodes)
				ElseIf profileNodes.GetUpperBound(0) = 0 Then
					PrepareContextMenuIdent(identName)
				End If

				e.Cancel = False
				Exit Sub
			ElseIf IsNothing(CObj(profileNodes)) Then

				Dim soilSection As SoilSection
				' Reached only from the pipeline view with no ident under the mouse; the element
				' there picks its soil section, and a point over no section cancels the menu.
				Dim elementNr As Int32 = _pipelineProfileDriver.GetElementUnderMousePosition(locationPoint)

				soilSection = GetSoilSectionByElementNr(elementNr)

				If Not IsNothing(CObj(soilSection)) Then
					If soilSection.Equals(_currentSection) Then
						Me.SectionSelected(soilSection) = True
					Else
						' The combo index is the section's list position plus one, so position 0
						' maps to index 1.
						UltraComboEditor1.SelectedIndex = _soilSections.IndexOf(soilSection) + 1
					End If

					PrepareContextMenuSection(soilSection)
					e.Cancel = False
					Exit Sub
				Else
					e.Cancel = True
					Exit Sub
				End If
			Else
				' An empty selection cancels the menu.
				e.Cancel = True
			End If
		End If
	End Sub

	Private Sub PrepareContextMenuSection(ByRef section As SoilSection)

		' The menu is rebuilt from the stored section-property items each time it opens;
		' _isLoading is True while the items are replaced.
		_isLoading = True

		With _locationContextMenuStrip
			.Items.Clear()
			.Items.AddRange(_contextMenuListDictionary(ContextMenuSection.SectionProperties))
		End With

		_isLoading = False

	End Sub

#End Region

End Class
