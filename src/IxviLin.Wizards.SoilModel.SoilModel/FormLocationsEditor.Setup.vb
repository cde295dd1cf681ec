' Sets up the soil profile locations editor form and wires its controls together. The constructor
' stores the wizard form, input tables, profile collection and length units, adds two disabled
' detail tabs, and changes texts for read-only mode. The Load handler then builds the pipeline
' model and its profile driver, draws the pipeline in the 3D view, adds the layer toolbar, fills
' the profile tree, builds the context menu groups, computes the soil sections and fills the
' section and ident combos. Order matters: the profile driver must exist before the toolbar sets
' ident page visibility, and the tree must be filled before the context menus copy its nodes.
Imports Infragistics.Win
Imports devDept.Eyeshot
Imports devDept.Geometry
Imports System.ComponentModel
Imports IxviLin.Common.Core.General
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.Eyeshot

Partial Friend Class FormLocationsEditor
    Inherits System.Windows.Forms.Form

#Region "Controls"
#End Region

#Region "Constructor and Destructor"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="wizardForm">Form containing all controls user controls</param>
    ''' <param name="inputTables">Table with all input data</param>
    ''' <param name="profileCollection">Collection previously generated for the available profiles</param>
    ''' <remarks></remarks>
    Friend Sub New(ByRef wizardForm As WizardForm, ByRef inputTables As Dictionary(Of String, DataTable), _
                    ByRef profileCollection As Collection, ByRef unitsLength As UnitStructure, ByVal isReadOnly As Boolean)
        _isLoading = False
        _isLoading = True
        _isReadOnly = isReadOnly
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        'set reference to data manager
        _dataManager = wizardForm.WizardCommunicator.DataLayer
        'Store table with input data in private variable
        _inputTables = inputTables
        'Store collection of available profiles
        _profileCollection = profileCollection
        'Copy reference form to wizardform
        _wizardForm = wizardForm
        ' Keeps the second panel of the splitter at least 500 pixels wide whenever the user drags
        ' the divider.
        SplitContainer3.Panel2MinSize = 500

        ' Adds the Profile and Ident tabs to the detail strip. Both start disabled, so neither can
        ' be picked until some other code enables it.
        Dim tabStrip As Infragistics.Win.UltraWinTabControl.UltraTabStripControl = tab_DetailViewStrip
        With tabStrip
            .Tabs.Add("Profile", "Profile")
            .Tabs.Add("Ident", "Ident")
            .Tabs("Ident").Enabled = False
            .Tabs("Profile").Enabled = False
        End With

        _unitOfLength = unitsLength

        ' In read-only mode only texts change here: the header label, the tooltips on the 3D view
        ' and the OK button, and the window title, which gets " (Read Only)" appended.
        If _isReadOnly Then
            lbl_ControlInformation.Text = "An overview of soil profiles assigned to Idents."
            ToolTips.GetUltraToolTip(ctr_PipeConfig).ToolTipTextFormatted = "Right click an Ident on the pipeline to get profile assignment information."
            ToolTips.GetUltraToolTip(OK_Button).ToolTipTextFormatted = "Click this button to exit the soil configuration form."
            Me.Text = Me.Text & " (Read Only)"
        End If
        'Get the Gui settings applied
        ModAppearance.SetGuiParametersForControls(Me.Controls, btnHelp)

    End Sub

#End Region

#Region "Initializations"
    ''' <summary>
    ''' Initialize both the picture control and the available profiles and others
    ''' </summary>Adds All profiles to the available profiles tree
    ''' <remarks></remarks>
    Private Sub FormLocationsEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Resets the per-session state, so a form that is shown again starts unedited and with no
        ' remembered mouse-down point.
        _isEdited = False
        _lastMouseDownPoint = Point.Empty
        'Initialize the pipeline model for the combobox and the 3D control
        _pipeline = New PlePipeline(_inputTables, _profileCollection)
        ' The driver is built on the same pipeline, 3D control, profile collection and units. It
        ' must exist before AddLayerToolbar runs, because that method sets its IdentPagesVisible.
        _pipelineProfileDriver = New PipelineProfileDriver(_pipeline, ctr_PipeConfig, _profileCollection, _
                                                           _unitOfLength)
        'Draw the pipeline in the 3D control
        Dim pipelineEntities As ViewportEntities = _pipeline.GetEntirePipeline(False)
        With ctr_PipeConfig
            ' Drawing, node page definition and the action mode change all happen between
            ' DrawingBegin and DrawingEnd, so they are applied to the view as one drawing session.
            .DrawingBegin(AllowedActions.MoveAround Or AllowedActions.Click, Nothing)
            .Draw(pipelineEntities)
            _pipelineProfileDriver.DefineAllNodePages()
            .ActionMode = actionType.RubberBandZoom
            .DrawingEnd()
        End With
        ctr_PipeConfig.ToolBar.Visible = False
        'Add the toolbar to the form for controlling the layers
        ctr_PipeConfig.SetToolBarManager(tlb_PipeConfig)
        'Add the layer toolbar and buttons
        AddLayerToolbar()
        'Fill the available profiles treeview
        With trv_AvailableProfiles
            ' The placeholder "Empty Profile" node is added first, so it is node 0. That is the
            ' node selected at the end of Load, and it heads every profile dropdown built later.
            .Nodes.Clear()
            .BeginUpdate()
            .Nodes.Add((-13).ToString, "--[Empty Profile]--")

            Dim currentRow As DataRow
            ' Select with no filter returns every profile row, sorted by profile_name. Each row's
            ' key from DataLayer.GetKey becomes the node key and its name becomes the node text.
            For Each currentRow In _dataManager.GetMeData("x0_Profile").Select(Nothing, "profile_name")
                .Nodes.Add(IxviLin.Wizards.DataLayer.DataLayer.GetKey(currentRow), currentRow.Item("profile_name"))
            Next
            .EndUpdate()
        End With
        ' Called only after the tree is filled, because each profile dropdown in the menus copies
        ' the tree nodes as they are at that moment. Calling it earlier would give dropdowns with
        ' no profiles.
        InitializeIdentContextMenuStrip()
        'Add Nodes with the distances from begin node to End node and the layers the numbers give
        _soilSections = GetSoilSections(_pipeline.BendNodes)
        ApplyGroundLevelJustification(_soilSections)
        ApplyGroundWaterLevelJustification(_soilSections)
        InitializeDefinedSections(_soilSections, _profileCollection)
        'Add the sections above or below water to the available list 
        UltraComboEditor1.Items.Add(Nothing, "[None]")
        ' Item 0 is "[None]" and holds no value. Items 1 onward hold the sections, numbered from
        ' 1. For example, three sections give the items "[None]", "1", "2", "3", where item "2"
        ' holds _soilSections(1).
        For i As Integer = 1 To _soilSections.Count
            UltraComboEditor1.Items.Add(_soilSections(i - 1), i.ToString)
        Next
        UltraComboEditor1.SelectedIndex = 0
        UltraButton1.Enabled = False
        'If there are no nodes below or above water level then disable assign all profiles under both scenario's. 
        If _soilSections.Count = 0 Then
            UltraButton2.Enabled = False
        End If
        'Calculate and show the percentage of already defined elements
        ShowPercentageOfDefinedSectionElements()
        cmb_IdentList.Items.Add(Nothing, "[None]")
        ' Each entry groups the idents at one node. The first ident is the item value and all of
        ' them, joined by ", ", are the text. For example, the idents A and B give value "A" and
        ' text "A, B".
        For Each items As List(Of String) In _pipeline.NodeIdents
            cmb_IdentList.Items.Add(items(0), Join(items.ToArray, ", "))
        Next
        cmb_IdentList.SelectedIndex = 0
        'If there only is one node, then disable the ability to assign another profile to all of them
        UltraButton3.Enabled = False
        ' A count of 1 means only the "[None]" item was added, so no node idents exist and the
        ' button is disabled.
        If cmb_IdentList.Items.Count - 1 = 0 Then
            UltraButton4.Enabled = False
        End If
        ' Loading ends here, before the first profile node is selected and before focus moves to
        ' the 3D view.
        _isLoading = False
        'Select the first profile on the treeview
        If trv_AvailableProfiles.Nodes.Count > 0 Then
            trv_AvailableProfiles.Nodes(0).Selected = True
        End If
        'activate the pipeline control
        ctr_PipeConfig.Select()

        'Activate the action mode of the detail view
        ctr_DetailView.ActionMode = actionType.RubberBandZoom
        ' The LostFocus handler is attached in code instead of with a Handles clause. It is
        ' attached once per Load.
        AddHandler ctr_DetailView.LostFocus, AddressOf ctr_DetailView_LostFocus
    End Sub

    Friend Sub Paste3DData()
        ctr_PipeConfig.BoundingBox.OverrideSceneExtents = False 'can cause an exception unexplainable
        ' Pastes the entities held on the clipboard into the pipeline view. It then fits the zoom
        ' to all entities and invalidates the control so the view repaints.
        ctr_PipeConfig.Entities.Paste()
        ctr_PipeConfig.ZoomFit()
        ctr_PipeConfig.Invalidate()
    End Sub

    ''' <summary>
    ''' Builds the "Layers" toolbar with four state buttons. Each button's key is "Layer_" followed
    ''' by the layer, which is how OnToolLayerClicked later finds the layer to show or hide.
    ''' </summary>
    Private Sub AddLayerToolbar()
        'Add toolbar for layer management
        Dim layerToolbar As New Infragistics.Win.UltraWinToolbars.UltraToolbar("toolbarLayers")
        Dim toolLayerButtonWaterl As Infragistics.Win.UltraWinToolbars.StateButtonTool
        With layerToolbar
            .DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
            .Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.True
            .Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.True
            .Text = "Layers"


            ' Add Controls Global
            Dim toolLayerButtonGroundl As New Infragistics.Win.UltraWinToolbars.StateButtonTool("Layer_" & PlePipeline.Layer.GroundLevel)
            With toolLayerButtonGroundl

                .SharedProps.Caption = "Show/hide Ground level"
                .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.Glevel2
                .SharedProps.Shortcut = Shortcut.CtrlG
                .Checked = True
                ' The pipeline's layer visibility is set together with the Checked state, so the
                ' button and the drawing start out in agreement.
                _pipeline.LayerEntitiesVisible(PlePipeline.Layer.GroundLevel) = True
                AddHandler toolLayerButtonGroundl.ToolClick, AddressOf Me.OnToolLayerClicked
            End With

            ' Add Controls Global
            toolLayerButtonWaterl = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Layer_" & PlePipeline.Layer.WaterLevel)
            With toolLayerButtonWaterl

                .SharedProps.Caption = "Show/hide (Ground)water level"
                .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.Wlevel2
                .SharedProps.Shortcut = Shortcut.CtrlW
                ' The water level layer is shown and checked only when the pipeline has a water
                ' level. Otherwise the button stays unchecked and is disabled at the end of this
                ' method.
                If _pipeline.HasWaterLevel Then
                    _pipeline.LayerEntitiesVisible(PlePipeline.Layer.WaterLevel) = True
                    .Checked = True
                End If
                AddHandler toolLayerButtonWaterl.ToolClick, AddressOf Me.OnToolLayerClicked
            End With
            Dim toolLayerButtonIdentPages As New Infragistics.Win.UltraWinToolbars.StateButtonTool("Layer_IdentPages")
            With toolLayerButtonIdentPages
                .SharedProps.Caption = "Show/hide Ident pages"
                .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.IdentPage
                .SharedProps.Shortcut = Shortcut.CtrlI
                .Checked = True
                ' Ident pages have no pipeline layer. Their visibility lives on the profile
                ' driver, so this button uses its own click handler.
                _pipelineProfileDriver.IdentPagesVisible = True
                AddHandler toolLayerButtonIdentPages.ToolClick, AddressOf Me.OnToolLayerIdentPagesClicked
            End With
            Dim toolLayerButtonVerticals As New Infragistics.Win.UltraWinToolbars.StateButtonTool("Layer_" & PlePipeline.Layer.VerticalElements)
            With toolLayerButtonVerticals
                .SharedProps.Caption = "Color/uncolor vertical elements"
                .SharedProps.AppearancesSmall.Appearance.Image = My.Resources.verticalPipelinePH
                .SharedProps.Shortcut = Shortcut.CtrlV
                .Checked = True
                AddHandler toolLayerButtonVerticals.ToolClick, AddressOf Me.OnToolLayerClicked
            End With

            ' Users cannot customize the toolbars manager at runtime, although the toolbar itself
            ' allows hiding and customizing.
            tlb_PipeConfig.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None
            With tlb_PipeConfig.Tools
                'Add all tools to toolbars manager
                .Add(toolLayerButtonGroundl)
                .Add(toolLayerButtonWaterl)
                .Add(toolLayerButtonIdentPages)
                .Add(toolLayerButtonVerticals)

            End With
            With .Tools
                'Add the buttons to the toolbar
                .Add(toolLayerButtonGroundl)
                .Add(toolLayerButtonWaterl)
                .Add(toolLayerButtonIdentPages)
                .Add(toolLayerButtonVerticals)

            End With
            ' The vertical elements button is unchecked after it has been placed, so it ends up
            ' unchecked even though it was checked above.
            toolLayerButtonVerticals.Checked = False
            .Settings.PaddingBottom = 2
            .Settings.ToolSpacing = 2

        End With
        ' The toolbar is docked in row 0, column 3 only after it has been added to the manager.
        tlb_PipeConfig.Toolbars.Add(layerToolbar)
        layerToolbar.DockedRow = 0
        layerToolbar.DockedColumn = 3

        If Not _pipeline.HasWaterLevel Then
            toolLayerButtonWaterl.SharedProps.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shared by the ground level, water level and vertical elements buttons. The part of the tool
    ''' key after the underscore is passed as the layer, and that layer is shown or hidden to match
    ''' the button's Checked state. The view is then repainted.
    ''' </summary>
    Private Sub OnToolLayerClicked(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        If Not IsNothing(e.Tool) AndAlso TypeOf e.Tool Is Infragistics.Win.UltraWinToolbars.StateButtonTool Then
            _pipeline.LayerEntitiesVisible(Split(e.Tool.Key, "_")(1)) = DirectCast(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
            ctr_PipeConfig.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Ident pages are shown or hidden on the profile driver to match the button, and the 3D view
    ''' is invalidated so the change appears.
    ''' </summary>
    Private Sub OnToolLayerIdentPagesClicked(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        If Not IsNothing(e.Tool) AndAlso TypeOf e.Tool Is Infragistics.Win.UltraWinToolbars.StateButtonTool Then
            _pipelineProfileDriver.IdentPagesVisible = DirectCast(e.Tool, Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
            ctr_PipeConfig.Invalidate()
        End If
    End Sub
    Private Sub InitializeIdentContextMenuStrip()
        'Disposing the contextmenu strip causes an exception. So it is disposed within the total class contextmenu strip item. 
        _locationContextMenuStrip = New ContextMenuStrip

        ' Each menu group is kept in its own item collection, keyed by section, so the group that
        ' fits what was clicked can be picked later. The shared strip itself gets no items here.
        _contextMenuListDictionary = New Dictionary(Of FormLocationsEditor.ContextMenuSection, ToolStripItemCollection)

        'Context menu strip for an empty ident with no profiles assigned. Items only available then. 
        Dim newToolStrip As New ToolStripMenuItem("Assign profile", Nothing, AddressOf AssignFirstProfile_SelectedIndexChanged)
        ' Every menu gets a new dropdown from GetContextMenuProfileDropDownList, because a tool
        ' strip item can belong to only one parent.
        newToolStrip.DropDownItems.Add(GetContextMenuProfileDropDownList(AddressOf AssignFirstProfile_SelectedIndexChanged))
        _contextMenuListDictionary.Add(FormLocationsEditor.ContextMenuSection.EmptyIdent, _
                                       New ToolStripItemCollection(_locationContextMenuStrip, _
                                       New ToolStripItem() {newToolStrip}))

        'context menustrip for an Ident with one profile assigned. 
        newToolStrip = New ToolStripMenuItem("Replace profile", Nothing)
        newToolStrip.DropDownItems.Add(GetContextMenuProfileDropDownList(AddressOf AssignFirstProfile_SelectedIndexChanged))
        Dim replaceProfileCollection As New ToolStripItemCollection(_locationContextMenuStrip, _
                                                                    New ToolStripItem() {newToolStrip})
        ' With one profile already assigned, a second profile is routed to the second-profile
        ' handler, while "Replace profile" reuses the first-profile handler.
        newToolStrip = New ToolStripMenuItem("Assign discontinuous profile", Nothing)
        newToolStrip.DropDownItems.Add(GetContextMenuProfileDropDownList(AddressOf AssignSecondProfile_SelectedIndexChanged))
        replaceProfileCollection.Add(newToolStrip)
        newToolStrip = New ToolStripMenuItem("Remove profile", My.Resources.DeleteHS, AddressOf RemoveFirstProfile_Click, Keys.Delete)

        replaceProfileCollection.Add(newToolStrip)

        _contextMenuListDictionary.Add(ContextMenuSection.IdentWithOneProfile, replaceProfileCollection)

        'Context menu strip for an Ident with two profiles assigned. 
        newToolStrip = New ToolStripMenuItem("Replace profile", Nothing)
        ' The First and Second submenus each hold their own profile dropdown, routed to the
        ' first-profile and second-profile assign handlers.
        newToolStrip.DropDownItems.AddRange(New ToolStripMenuItem() {New ToolStripMenuItem("First", Nothing), New ToolStripMenuItem("Second", Nothing)})
        DirectCast(newToolStrip.DropDownItems(0), ToolStripMenuItem).DropDownItems.Add(GetContextMenuProfileDropDownList(AddressOf AssignFirstProfile_SelectedIndexChanged))
        DirectCast(newToolStrip.DropDownItems(1), ToolStripMenuItem).DropDownItems.Add(GetContextMenuProfileDropDownList(AddressOf AssignSecondProfile_SelectedIndexChanged))
        replaceProfileCollection = New ToolStripItemCollection(_locationContextMenuStrip, New ToolStripItem() {newToolStrip})
        replaceProfileCollection.Add("Swap profiles", My.Resources.SychronizeListHS, AddressOf SwapProfiles_Click)
        newToolStrip = New ToolStripMenuItem("Remove profile(s)", My.Resources.DeleteHS)
        newToolStrip.DropDownItems.AddRange(New ToolStripMenuItem() {New ToolStripMenuItem("First", Nothing, _
                                       AddressOf RemoveFirstProfile_Click), New ToolStripMenuItem("Second", Nothing, _
                                       AddressOf RemoveSecondProfile_Click), New ToolStripMenuItem("Both", Nothing, _
                                       AddressOf RemoveBothProfiles_Click)})

        replaceProfileCollection.Add(newToolStrip)


        _contextMenuListDictionary.Add(FormLocationsEditor.ContextMenuSection.IdentWithTwoProfiles, _
                                       replaceProfileCollection)

        'Context menu strip for multiple idents. 
        newToolStrip = New ToolStripMenuItem("Assign profile", Nothing, AddressOf AssignFirstProfile_SelectedIndexChanged)
        newToolStrip.DropDownItems.Add(GetContextMenuProfileDropDownList(AddressOf AssignFirstProfile_SelectedIndexChanged))
        Dim removeContextMenuCollection As ToolStripItemCollection = _
             New ToolStripItemCollection(_locationContextMenuStrip, New ToolStripItem() {newToolStrip})
        ' Delete is also the shortcut key of the single "Remove profile" item in the one-profile
        ' group. The two items are in different collections.
        newToolStrip = New ToolStripMenuItem("Remove profile(s)", My.Resources.DeleteHS, AddressOf RemoveBothProfiles_Click, Keys.Delete)

        removeContextMenuCollection.Add(newToolStrip)
        _contextMenuListDictionary.Add(FormLocationsEditor.ContextMenuSection.MultipleIdents, _
                                      removeContextMenuCollection)

        'Context menu strip for the ctr_detailView box
        newToolStrip = New ToolStripMenuItem("Cut profile", My.Resources.CutHS, AddressOf CutProfile_Click, "Cut")
        newToolStrip.ShortcutKeys = Keys.Control Or Keys.X

        Dim newtoolStrip2 As New ToolStripMenuItem("Copy profile", My.Resources.CopyHS, AddressOf CopyProfile_Click, "Copy")
        newtoolStrip2.ShortcutKeys = Keys.Control Or Keys.C

        Dim newtoolStrip3 As New ToolStripMenuItem("Paste profile", My.Resources.PasteHS, AddressOf PasteProfile_Click, "Paste")
        newtoolStrip3.ShortcutKeys = Keys.Control Or Keys.V

        replaceProfileCollection = New ToolStripItemCollection(_locationContextMenuStrip, New ToolStripMenuItem() _
              {newToolStrip, newtoolStrip2, newtoolStrip3})


        _contextMenuListDictionary.Add(FormLocationsEditor.ContextMenuSection.CutCopyPaste, _
                                      replaceProfileCollection)

        'Context menu strip for the properties dialog
        newToolStrip = New ToolStripMenuItem("Properties", My.Resources.PropertiesHS, AddressOf IdentProperties_Click, "PropertiesIdent")
        replaceProfileCollection = New ToolStripItemCollection(_locationContextMenuStrip, New ToolStripItem() {newToolStrip})


        _contextMenuListDictionary.Add(FormLocationsEditor.ContextMenuSection.IdentProperties, replaceProfileCollection)


        newToolStrip = New ToolStripMenuItem("Properties", My.Resources.PropertiesHS, _
                                             AddressOf SectionProperties_Click, "PropertiesSection")
        replaceProfileCollection = New ToolStripItemCollection(_locationContextMenuStrip, _
                                                               New ToolStripItem() {newToolStrip})
        _contextMenuListDictionary.Add(FormLocationsEditor.ContextMenuSection.SectionProperties, _
                                       replaceProfileCollection)

        'assign the contextmenu stripe to our controls
        ctr_PipeConfig.ContextMenuStrip = _locationContextMenuStrip
        ctr_DetailView.ContextMenuStrip = _locationContextMenuStrip

    End Sub

    ''' <summary>
    ''' The combo is filled from the tree's current nodes, so the list matches the tree at the time
    ''' of the call. DropDownList style allows only existing profiles to be picked. Every combo made
    ''' here carries the name "AttachSecondProfile", whichever handler it gets.
    ''' </summary>
    Private Function GetContextMenuProfileDropDownList(Optional ByRef onClick As EventHandler = Nothing) _
        As ToolStripComboBox

        Dim _newToolStrip As New ToolStripComboBox("AttachSecondProfile")
        _newToolStrip.Items.AddRange(trv_AvailableProfiles.Nodes.All)
        _newToolStrip.DropDownStyle = ComboBoxStyle.DropDownList
        If Not IsNothing(onClick) Then AddHandler _newToolStrip.SelectedIndexChanged, onClick

        Return _newToolStrip

    End Function

    ''' <summary>
    ''' The label is only updated when the element total is not zero, so with no elements it keeps
    ''' its previous text. For example, 37 of 120 gives 30.83, which the Integer conversion rounds
    ''' to 31, shown as "31%".
    ''' </summary>
    Private Sub ShowPercentageOfDefinedSectionElements()
        'Calculate and show the percentage of already defined elements
        If _totalNumberOfElements <> 0 Then
            lbl_PercentageDefinedSectionElemens.Text = CType(_definedNumberOfElements / _totalNumberOfElements * 100,  _
                                                          Integer).ToString & "%"
        End If
    End Sub

    ''' <summary>
    ''' Disposes both 3D controls and clears the detail view reference before disposing the form
    ''' itself.
    ''' </summary>
    Friend Overloads Sub Dispose()
        ctr_PipeConfig.Dispose()
        ctr_DetailView.Dispose()
        ctr_DetailView = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Acts only on the first call. It sets the edited flag, changes the Cancel tooltip, and turns
    ''' the OK button into a visible "Save" button. Later calls change nothing.
    ''' </summary>
    Private Sub ChangeToEditMode()
        If Not _isEdited Then
            _isEdited = True
            ToolTips.GetUltraToolTip(Cancel_Button).ToolTipText = "Click the Cancel button to discard any changes made to the soil configuration."
            OK_Button.Text = "Save"
            OK_Button.Visible = True
        End If
    End Sub
#End Region

#Region "Private Variables"

#End Region

#Region "Location Editor"
#End Region

End Class
