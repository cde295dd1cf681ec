Option Strict On
Imports IxviLin.Common.UI
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.Eyeshot

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SoilProfilesPage
    Inherits WizardPageTree

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UltraToolTipInfo6 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Click here to add, change or delete a soil profile.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo7 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Click here to create a new soil profile.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo8 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Click here to delete the selected soil profile.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo9 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Click here to create a copy of the selected soil profile.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo5 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("The name of the profile is used for identification and is used for assignment to specific Idents on the pipeline.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim AppearanceShowProfile As DevDept.Eyeshot.HiddenLinesSettings = New DevDept.Eyeshot.HiddenLinesSettings(False, DevDept.Eyeshot.hiddenLinesColorMethodType.EntityColor, False, DevDept.Eyeshot.edgeColorMethodType.EntityColor, 2.0!, 1.0!, 1.0!, 1.0!, False, DevDept.Eyeshot.silhouettesDrawingType.LastFrame, False, System.Drawing.Color.Black, System.Drawing.Color.Black, System.Drawing.Color.Black, System.Drawing.Color.Gray, CType(13107, System.UInt16))
        Dim LightSettings1 As DevDept.Graphics.LightSettings = New DevDept.Graphics.LightSettings(New DevDept.Geometry.Vector3D(1.0R, 0.8R, -0.5R), System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer)), System.Drawing.Color.Black, True, True, True, DevDept.Graphics.lightType.Directional, New DevDept.Geometry.Point3D(0.0R, 0.0R, 0.0R), 0.78539816339744828R, 0.0R, 1.0R, 0.0R, 0.0R)
        Dim LightSettings2 As DevDept.Graphics.LightSettings = New DevDept.Graphics.LightSettings(New DevDept.Geometry.Vector3D(-1.0R, -0.5R, 0.0R), System.Drawing.Color.Black, System.Drawing.Color.Black, True, True, False, DevDept.Graphics.lightType.Directional, New DevDept.Geometry.Point3D(0.0R, 0.0R, 0.0R), 0.78539816339744828R, 0.0R, 1.0R, 0.0R, 0.0R)
        Dim RenderedSettings As devDept.Eyeshot.DisplayModeSettingsRendered = New DevDept.Eyeshot.DisplayModeSettingsRendered(False, DevDept.Eyeshot.edgeColorMethodType.SingleColor, System.Drawing.Color.Black, 1.0!, 2.0!, DevDept.Eyeshot.silhouettesDrawingType.Always, False, DevDept.Graphics.shadowType.None, Nothing, False, True, 0.3!, DevDept.Graphics.realisticShadowQualityType.Low)
        Dim ShadedSettings As devDept.Eyeshot.DisplayModeSettingsShaded = New DevDept.Eyeshot.DisplayModeSettingsShaded(True, DevDept.Eyeshot.edgeColorMethodType.SingleColor, System.Drawing.Color.Black, 2.0!, 2.0!, DevDept.Eyeshot.silhouettesDrawingType.Never, False, DevDept.Graphics.shadowType.None)
        Dim ShortcutKeysSettings1 As DevDept.Eyeshot.ShortcutKeysSettings = New DevDept.Eyeshot.ShortcutKeysSettings(System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.Escape, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None)
        Dim UltraToolTipInfo4 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("The soil profile is shown as a stack of soil layers.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim BackgroundSettings1 As DevDept.Graphics.BackgroundSettings = New DevDept.Graphics.BackgroundSettings(DevDept.Graphics.backgroundStyleType.LinearGradient, System.Drawing.Color.WhiteSmoke, System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(210, Byte), Integer)), 0.75R, Nothing)
        Dim Camera1 As DevDept.Eyeshot.Camera = New DevDept.Eyeshot.Camera(New DevDept.Geometry.Point3D(-11.360421637294593R, 0.7864635324935421R, 30.709198244730256R), 449.79279956333249R, New DevDept.Geometry.Quaternion(0.12940952255126034R, 0.22414386804201341R, 0.48296291314453408R, 0.83651630373780795R), DevDept.Graphics.projectionType.Perspective, 50.0R, 12.00000122033695R, False)
        Dim ZoomWindowToolBarButton1 As DevDept.Eyeshot.ZoomWindowToolBarButton = New DevDept.Eyeshot.ZoomWindowToolBarButton("Zoom Window", DevDept.Eyeshot.ToolBarButton.styleType.ToggleButton, True, True)
        Dim ZoomToolBarButton1 As DevDept.Eyeshot.ZoomToolBarButton = New DevDept.Eyeshot.ZoomToolBarButton("Zoom", DevDept.Eyeshot.ToolBarButton.styleType.ToggleButton, True, True)
        Dim PanToolBarButton1 As DevDept.Eyeshot.PanToolBarButton = New DevDept.Eyeshot.PanToolBarButton("Pan", DevDept.Eyeshot.ToolBarButton.styleType.ToggleButton, True, True)
        Dim RotateToolBarButton1 As DevDept.Eyeshot.RotateToolBarButton = New DevDept.Eyeshot.RotateToolBarButton("Rotate", DevDept.Eyeshot.ToolBarButton.styleType.ToggleButton, True, True)
        Dim ZoomFitToolBarButton1 As DevDept.Eyeshot.ZoomFitToolBarButton = New DevDept.Eyeshot.ZoomFitToolBarButton("Zoom Fit", DevDept.Eyeshot.ToolBarButton.styleType.PushButton, True, True)
        Dim ToolBar1 As DevDept.Eyeshot.ToolBar = New DevDept.Eyeshot.ToolBar(DevDept.Eyeshot.ToolBar.positionType.HorizontalTopCenter, False, New DevDept.Eyeshot.ToolBarButton() {ZoomWindowToolBarButton1, ZoomToolBarButton1, PanToolBarButton1, RotateToolBarButton1, ZoomFitToolBarButton1})
        Dim Legend1 As devDept.Eyeshot.Legend = New DevDept.Eyeshot.Legend(0.0R, 100.0R, "Title", "Subtitle", New System.Drawing.Point(24, 24), New System.Drawing.Size(10, 30), True, False, False, "{0:0.##}", System.Drawing.Color.Transparent, System.Drawing.Color.Black, System.Drawing.Color.Black, New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold), New System.Drawing.Font("Tahoma", 8.25!), New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(191, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(127, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(63, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))})
        Dim Grid1 As DevDept.Eyeshot.Grid = New DevDept.Eyeshot.Grid(New DevDept.Geometry.Point3D(-50.0R, -50.0R, 0.0R), New DevDept.Geometry.Point3D(100.0R, 100.0R, 0.0R), 1.0R, New DevDept.Geometry.Plane(New DevDept.Geometry.Point3D(0.0R, 0.0R, 0.0R), New DevDept.Geometry.Vector3D(0.0R, 0.0R, 1.0R)), System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer)), False, False, False, False, 10, 100, 10, System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer)), System.Drawing.Color.Transparent)
        Dim OriginSymbol1 As DevDept.Eyeshot.OriginSymbol = New DevDept.Eyeshot.OriginSymbol(10, DevDept.Eyeshot.originSymbolStyleType.Ball, New System.Drawing.Font("Tahoma", 8.25!), System.Drawing.Color.Black, System.Drawing.Color.Red, System.Drawing.Color.Green, System.Drawing.Color.Blue, "Origin", "X", "Y", "Z", False)
        Dim RotateSettings1 As DevDept.Eyeshot.RotateSettings = New DevDept.Eyeshot.RotateSettings(New DevDept.Eyeshot.MouseButton(DevDept.Eyeshot.mouseButtonsZPR.Middle, DevDept.Eyeshot.modifierKeys.None), 10.0R, True, 1.0R, DevDept.Eyeshot.rotationType.Trackball, DevDept.Eyeshot.rotationCenterType.ViewCenter, New DevDept.Geometry.Point3D(0.0R, 0.0R, 0.0R))
        Dim ZoomSettings1 As DevDept.Eyeshot.ZoomSettings = New DevDept.Eyeshot.ZoomSettings(New DevDept.Eyeshot.MouseButton(DevDept.Eyeshot.mouseButtonsZPR.Middle, DevDept.Eyeshot.modifierKeys.Shift), 25, True, DevDept.Eyeshot.zoomStyleType.Dolly, False, 1.0R, System.Drawing.Color.DeepSkyBlue, DevDept.Eyeshot.Camera.perspectiveFitType.Diagonal, False, 10)
        Dim PanSettings1 As DevDept.Eyeshot.PanSettings = New DevDept.Eyeshot.PanSettings(New DevDept.Eyeshot.MouseButton(DevDept.Eyeshot.mouseButtonsZPR.Middle, DevDept.Eyeshot.modifierKeys.Ctrl), 25, True)
        Dim NavigationSettings1 As DevDept.Eyeshot.NavigationSettings = New DevDept.Eyeshot.NavigationSettings(DevDept.Eyeshot.Camera.navigationType.Disabled, New DevDept.Eyeshot.MouseButton(DevDept.Eyeshot.mouseButtonsZPR.Left, DevDept.Eyeshot.modifierKeys.None), New DevDept.Geometry.Point3D(-1000.0R, -1000.0R, -1000.0R), New DevDept.Geometry.Point3D(1000.0R, 1000.0R, 1000.0R), 8.0R, 50.0R, 50.0R)
        Dim CoordinateSystemIcon1 As DevDept.Eyeshot.CoordinateSystemIcon = New DevDept.Eyeshot.CoordinateSystemIcon(New System.Drawing.Font("Tahoma", 8.25!), System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer)), System.Drawing.Color.OrangeRed, "Origin", "", "", "Z", True, DevDept.Eyeshot.coordinateSystemPositionType.BottomLeft, 37)
        Dim ViewCubeIcon1 As DevDept.Eyeshot.ViewCubeIcon = New DevDept.Eyeshot.ViewCubeIcon(DevDept.Eyeshot.coordinateSystemPositionType.TopRight, False, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(0, Byte), Integer)), True, 300, "FRONT", "BACK", "LEFT", "RIGHT", "TOP", "BOTTOM", System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), Global.Microsoft.VisualBasic.ChrW(83), Global.Microsoft.VisualBasic.ChrW(78), Global.Microsoft.VisualBasic.ChrW(87), Global.Microsoft.VisualBasic.ChrW(69), True, Nothing, System.Drawing.Color.White, System.Drawing.Color.Black, 120, True, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        Dim SavedViewsManager1 As DevDept.Eyeshot.Viewport.SavedViewsManager = New DevDept.Eyeshot.Viewport.SavedViewsManager(8)
        Dim Viewport1 As devDept.Eyeshot.Viewport = New DevDept.Eyeshot.Viewport(New System.Drawing.Point(0, 0), New System.Drawing.Size(484, 300), BackgroundSettings1, Camera1, ToolBar1, New DevDept.Eyeshot.Legend() {Legend1}, DevDept.Eyeshot.displayType.Rendered, True, False, False, False, New devDept.Eyeshot.Grid() {Grid1}, OriginSymbol1, False, RotateSettings1, ZoomSettings1, PanSettings1, NavigationSettings1, CoordinateSystemIcon1, ViewCubeIcon1, SavedViewsManager1, DevDept.Eyeshot.viewType.Trimetric)
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmb_ProfileTop = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtProfileName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ViewPortSoilProfile1 = New IxviLin.Wizards.SoilModel.Eyeshot.ViewPortSoilProfile()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.grp_ItemList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_ItemList.SuspendLayout()
        CType(Me.trList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Properties.SuspendLayout()
        Me.pnlItem.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.cmb_ProfileTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProfileName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ViewPortSoilProfile1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_ItemList
        '
        Me.grp_ItemList.ContentPadding.Bottom = 3
        Me.grp_ItemList.ContentPadding.Left = 3
        Me.grp_ItemList.ContentPadding.Right = 3
        Me.grp_ItemList.ContentPadding.Top = 3
        Me.grp_ItemList.Text = "List of defined soil profiles"
        '
        'trList
        '
        Me.trList.Size = New System.Drawing.Size(238, 375)
        '
        'grp_Properties
        '
        Me.grp_Properties.Text = "Overview of the different layers of the selected soil profile"
        '
        'btnEdit
        '
        Me.btnEdit.Size = New System.Drawing.Size(100, 23)
        UltraToolTipInfo6.ToolTipText = "Click here to add, change or delete a soil profile."
        Me.ToolTips.SetUltraToolTip(Me.btnEdit, UltraToolTipInfo6)
        '
        'pnlItem
        '
        Me.pnlItem.Controls.Add(Me.TableLayoutPanel2)
        Me.pnlItem.Size = New System.Drawing.Size(490, 352)
        '
        'pnlControls
        '
        Me.pnlControls.Size = New System.Drawing.Size(490, 29)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(353, 3)
        UltraToolTipInfo7.ToolTipText = "Click here to create a new soil profile."
        Me.ToolTips.SetUltraToolTip(Me.btnNew, UltraToolTipInfo7)
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(423, 3)
        UltraToolTipInfo8.ToolTipText = "Click here to delete the selected soil profile."
        Me.ToolTips.SetUltraToolTip(Me.btnDelete, UltraToolTipInfo8)
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(283, 3)
        UltraToolTipInfo9.ToolTipText = "Click here to create a copy of the selected soil profile."
        Me.ToolTips.SetUltraToolTip(Me.btnCopy, UltraToolTipInfo9)
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmb_ProfileTop, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel4, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel9, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtProfileName, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ViewPortSoilProfile1, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(490, 352)
        Me.TableLayoutPanel2.TabIndex = 41
        '
        'cmb_ProfileTop
        '
        Me.cmb_ProfileTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_ProfileTop.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmb_ProfileTop.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        RequiredFields.SetFieldDescription(Me.cmb_ProfileTop, "a profile top position")
        RequiredFields.SetIsRequired(Me.cmb_ProfileTop, True)
        ValueListItem2.CheckState = System.Windows.Forms.CheckState.Checked
        ValueListItem2.DataValue = "0"
        ValueListItem2.DisplayText = "at ground level"
        ValueListItem1.DataValue = "1"
        ValueListItem1.DisplayText = "Fixed at specific z-value"
        Me.cmb_ProfileTop.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem2, ValueListItem1})
        Me.cmb_ProfileTop.Location = New System.Drawing.Point(248, 26)
        Me.cmb_ProfileTop.Name = "cmb_ProfileTop"
        Me.cmb_ProfileTop.Size = New System.Drawing.Size(239, 21)
        Me.cmb_ProfileTop.TabIndex = 1
        UltraToolTipInfo1.ToolTipTextFormatted = "A soil profile having its top set to ground level will have its uppermost layer s" & _
            "tart from the ground level.<br/>Having the top fixed at 0 will have the uppermost" & _
            " layer start from z=0."
        Me.ToolTips.SetUltraToolTip(Me.cmb_ProfileTop, UltraToolTipInfo1)
        UserTouched.SetWatchForUserTouch(Me.cmb_ProfileTop, True)
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel4.Location = New System.Drawing.Point(3, 29)
        Me.UltraLabel4.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(242, 14)
        Me.UltraLabel4.TabIndex = 78
        Me.UltraLabel4.Text = "Profile top"
        '
        'UltraLabel9
        '
        Me.UltraLabel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel9.Location = New System.Drawing.Point(3, 6)
        Me.UltraLabel9.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(242, 14)
        Me.UltraLabel9.TabIndex = 77
        Me.UltraLabel9.Text = "Profile name"
        '
        'txtProfileName
        '
        Me.txtProfileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        RequiredFields.SetFieldDescription(Me.txtProfileName, "a soil profile name")
        RequiredFields.SetIsRequired(Me.txtProfileName, True)
        Me.txtProfileName.Location = New System.Drawing.Point(248, 3)
        Me.txtProfileName.MaxLength = 50
        Me.txtProfileName.Name = "txtProfileName"
        Me.txtProfileName.Size = New System.Drawing.Size(239, 21)
        Me.txtProfileName.TabIndex = 0
        UltraToolTipInfo5.ToolTipText = "The name of the profile is used for identification and is used for assignment to " & _
            "specific Idents on the pipeline."
        Me.ToolTips.SetUltraToolTip(Me.txtProfileName, UltraToolTipInfo5)
        UserTouched.SetWatchForUserTouch(Me.txtProfileName, True)
        '
        'ViewPortSoilProfile1
        '
        Me.ViewPortSoilProfile1.AntiAliasing = True
        Me.ViewPortSoilProfile1.AskForAntiAliasing = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.ViewPortSoilProfile1, 2)
        Me.ViewPortSoilProfile1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ViewPortSoilProfile1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ViewPortSoilProfile1.HiddenLines = AppearanceShowProfile
        Me.ViewPortSoilProfile1.IsAnimating = False
        LightSettings1.LinearAttenuation = 0R
        Me.ViewPortSoilProfile1.Light1 = LightSettings1
        LightSettings2.LinearAttenuation = 0R
        Me.ViewPortSoilProfile1.Light2 = LightSettings2
        Me.ViewPortSoilProfile1.Location = New System.Drawing.Point(3, 49)
        Me.ViewPortSoilProfile1.Name = "ViewPortSoilProfile1"
        Me.ViewPortSoilProfile1.Rendered = RenderedSettings
        Me.ViewPortSoilProfile1.Shaded = ShadedSettings
        Me.ViewPortSoilProfile1.ShortcutKeys = ShortcutKeysSettings1
        Me.ViewPortSoilProfile1.Size = New System.Drawing.Size(484, 300)
        Me.ViewPortSoilProfile1.TabIndex = 2
        Me.ViewPortSoilProfile1.Text = "ViewPortSoilProfile1"
        UltraToolTipInfo4.ToolTipText = "The soil profile is shown as a stack of soil layers."
        Me.ToolTips.SetUltraToolTip(Me.ViewPortSoilProfile1, UltraToolTipInfo4)
        Viewport1.CoordinateSystemIcon = CoordinateSystemIcon1
        Viewport1.Legends = New DevDept.Eyeshot.Legend() {Legend1}
        Viewport1.ViewCubeIcon = ViewCubeIcon1
        Me.ViewPortSoilProfile1.Viewports.Add(Viewport1)
        '
        'SoilProfilesPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.HelpTopic = "Soil_Profiles"
        Me.Name = "SoilProfilesPage"
        Me.PageInformation = "Here you define the soil profiles for the project." & Global.Microsoft.VisualBasic.ChrW(10) & "A soil pr" & _
            "ofile consists of a number of soil type layers with specified heights."
        Me.PageItemName = "soil profile"
        Me.Controls.SetChildIndex(Me.SplitContainer2, 0)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.grp_ItemList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_ItemList.ResumeLayout(False)
        CType(Me.trList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Properties.ResumeLayout(False)
        Me.pnlItem.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.cmb_ProfileTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProfileName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ViewPortSoilProfile1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmb_ProfileTop As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtProfileName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ViewPortSoilProfile1 As IxviLin.Wizards.SoilModel.Eyeshot.ViewPortSoilProfile

End Class
