<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSoilProfileLayersEditor
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim UltraToolTipInfo2 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("The soil profile is shown as a stack of soil layers.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim TreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim TreeNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override2 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Soil Model Wizard Help (F1)", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSoilProfileLayersEditor))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New Infragistics.Win.Misc.UltraButton()
        Me.btnCancel = New Infragistics.Win.Misc.UltraButton()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbProfileTop = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.txtProfileName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.ctrSoilProfile = New IxviLin.Wizards.SoilModel.Eyeshot.ViewPortSoilProfile()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.trAvailableSoilTypes = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.grpInformation = New Infragistics.Win.Misc.UltraGroupBox()
        Me.btnHelp = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.ToolTips = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.RequiredFields = New IxviLin.Wizards.Core.RequiredFieldProvider()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.cmbProfileTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProfileName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrSoilProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.trAvailableSoilTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(328, 388)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 82
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.Location = New System.Drawing.Point(3, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(67, 22)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(76, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(67, 22)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 39.02439!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.97561!))
        Me.TableLayoutPanel2.Controls.Add(Me.UltraGroupBox1, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraGroupBox2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.grpInformation, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(477, 420)
        Me.TableLayoutPanel2.TabIndex = 83
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.TableLayoutPanel3)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.Location = New System.Drawing.Point(201, 3)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(273, 314)
        Me.UltraGroupBox1.TabIndex = 84
        Me.UltraGroupBox1.Text = "Profile"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.cmbProfileTop, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtProfileName, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraLabel9, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.ctrSoilProfile, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraLabel4, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(267, 295)
        Me.TableLayoutPanel3.TabIndex = 84
        '
        'cmbProfileTop
        '
        Me.cmbProfileTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbProfileTop.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.cmbProfileTop.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.RequiredFields.SetFieldDescription(Me.cmbProfileTop, "a profile top position")
        Me.RequiredFields.SetIsRequired(Me.cmbProfileTop, True)
        ValueListItem1.DataValue = CType(1, Short)
        ValueListItem1.DisplayText = "Sand"
        ValueListItem2.DataValue = CType(2, Short)
        ValueListItem2.DisplayText = "Clay"
        ValueListItem3.DataValue = CType(3, Short)
        ValueListItem3.DisplayText = "Peat"
        Me.cmbProfileTop.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.cmbProfileTop.Location = New System.Drawing.Point(109, 28)
        Me.cmbProfileTop.Name = "cmbProfileTop"
        Me.cmbProfileTop.Size = New System.Drawing.Size(155, 21)
        Me.cmbProfileTop.TabIndex = 82
        '
        'txtProfileName
        '
        Me.txtProfileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtProfileName, "a soil profile name")
        Me.RequiredFields.SetIsRequired(Me.txtProfileName, True)
        Me.txtProfileName.Location = New System.Drawing.Point(109, 0)
        Me.txtProfileName.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.txtProfileName.MaxLength = 50
        Me.txtProfileName.Name = "txtProfileName"
        Me.txtProfileName.Size = New System.Drawing.Size(155, 21)
        Me.txtProfileName.TabIndex = 79
        Me.txtProfileName.Text = "Hallo"
        '
        'UltraLabel9
        '
        Me.UltraLabel9.Location = New System.Drawing.Point(3, 3)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(74, 16)
        Me.UltraLabel9.TabIndex = 78
        Me.UltraLabel9.Text = "Profile name"
        '
        'ctrSoilProfile
        '
        Me.ctrSoilProfile.AllowDrop = True
        Me.ctrSoilProfile.AntiAliasing = True
        Me.ctrSoilProfile.AskForAntiAliasing = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.ctrSoilProfile, 2)
        Me.ctrSoilProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.ctrSoilProfile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctrSoilProfile.HiddenLines = New devDept.Eyeshot.HiddenLinesSettings(False, CType(0, devDept.Eyeshot.hiddenLinesColorMethodType), False, devDept.Eyeshot.edgeColorMethodType.SingleColor, 2.0!, 1.0!, 1.0!, 1.0!, False, devDept.Eyeshot.silhouettesDrawingType.LastFrame, False, System.Drawing.Color.Black, System.Drawing.Color.Black, System.Drawing.Color.Black, System.Drawing.Color.Gray, CType(13107, UInt16), devDept.Eyeshot.edgeColorMethodType.SingleColor, System.Drawing.Color.White)
        Me.ctrSoilProfile.IsAnimating = False
        Me.ctrSoilProfile.Location = New System.Drawing.Point(3, 53)
        Me.ctrSoilProfile.Name = "ctrSoilProfile"
        Me.ctrSoilProfile.Rendered = New devDept.Eyeshot.DisplayModeSettingsRendered(False, devDept.Eyeshot.edgeColorMethodType.EntityColor, System.Drawing.Color.Black, 1.0!, 2.0!, devDept.Eyeshot.silhouettesDrawingType.Never, False, devDept.Graphics.shadowType.None, Nothing, False, True, CType(0.3!, Single), CType(0, devDept.Graphics.realisticShadowQualityType))
        Me.ctrSoilProfile.Shaded = New devDept.Eyeshot.DisplayModeSettingsShaded(True, devDept.Eyeshot.edgeColorMethodType.EntityColor, System.Drawing.Color.Black, 2.0!, 2.0!, devDept.Eyeshot.silhouettesDrawingType.Always, False, devDept.Graphics.shadowType.Planar)
        Me.ctrSoilProfile.ShortcutKeys = New devDept.Eyeshot.ShortcutKeysSettings(System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.Escape, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None)
        Me.ctrSoilProfile.Size = New System.Drawing.Size(261, 239)
        Me.ctrSoilProfile.TabIndex = 80
        UltraToolTipInfo2.ToolTipText = "The soil profile is shown as a stack of soil layers."
        Me.ToolTips.SetUltraToolTip(Me.ctrSoilProfile, UltraToolTipInfo2)
        Me.ctrSoilProfile.Viewports.Add(New devDept.Eyeshot.Viewport(New System.Drawing.Point(0, 0), New System.Drawing.Size(261, 239), New devDept.Graphics.BackgroundSettings(CType(2, devDept.Graphics.backgroundStyleType), System.Drawing.Color.WhiteSmoke, System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(210, Byte), Integer)), 0.75, Nothing, CType(0, devDept.Graphics.colorThemeType), 0.33), New devDept.Eyeshot.Camera(New devDept.Geometry.Point3D(-6.678070824707248R, 3.4898200345811574R, 30.709198244730256R), 456.967841606576R, New devDept.Geometry.Quaternion(0.12940952255126034R, 0.2241438680420134R, 0.4829629131445341R, 0.8365163037378079R), devDept.Graphics.projectionType.Perspective, 50.0R, 7.999999546221836R, False, 0.001R), New devDept.Eyeshot.ToolBar() {New devDept.Eyeshot.ToolBar(CType(1, devDept.Eyeshot.ToolBar.positionType), False, New devDept.Eyeshot.ToolBarButton() {New devDept.Eyeshot.ZoomWindowToolBarButton("Zoom Window", devDept.Eyeshot.ToolBarButton.styleType.ToggleButton, True, True), New devDept.Eyeshot.ZoomToolBarButton("Zoom", devDept.Eyeshot.ToolBarButton.styleType.ToggleButton, True, True), New devDept.Eyeshot.PanToolBarButton("Pan", devDept.Eyeshot.ToolBarButton.styleType.ToggleButton, True, True), New devDept.Eyeshot.RotateToolBarButton("Rotate", devDept.Eyeshot.ToolBarButton.styleType.ToggleButton, True, True), New devDept.Eyeshot.ZoomFitToolBarButton("Zoom Fit", devDept.Eyeshot.ToolBarButton.styleType.PushButton, True, True)})}, devDept.Eyeshot.displayType.Rendered, True, False, False, False, New devDept.Eyeshot.Grid() {New devDept.Eyeshot.Grid(New devDept.Geometry.Point3D(-50.0R, -50.0R, 0.0R), New devDept.Geometry.Point3D(100.0R, 100.0R, 0.0R), 1.0R, New devDept.Geometry.Plane(New devDept.Geometry.Point3D(0.0R, 0.0R, 0.0R), New devDept.Geometry.Vector3D(0.0R, 0.0R, 1.0R)), System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer)), False, False, False, False, 10, 100, 10, System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer)), System.Drawing.Color.Transparent, True, System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)))}, False, New devDept.Eyeshot.RotateSettings(New devDept.Eyeshot.MouseButton(devDept.Eyeshot.mouseButtonsZPR.Middle, devDept.Eyeshot.modifierKeys.None), 10.0R, True, 1.0R, devDept.Eyeshot.rotationType.Trackball, CType(1, devDept.Eyeshot.rotationCenterType), New devDept.Geometry.Point3D(0.0R, 0.0R, 0.0R), False), New devDept.Eyeshot.ZoomSettings(New devDept.Eyeshot.MouseButton(devDept.Eyeshot.mouseButtonsZPR.Middle, devDept.Eyeshot.modifierKeys.Shift), 25, True, CType(1, devDept.Eyeshot.zoomStyleType), False, 1.0R, System.Drawing.Color.DeepSkyBlue, CType(1, devDept.Eyeshot.Camera.perspectiveFitType), False, 10, True), New devDept.Eyeshot.PanSettings(New devDept.Eyeshot.MouseButton(devDept.Eyeshot.mouseButtonsZPR.Middle, devDept.Eyeshot.modifierKeys.Control), CType(25, Short), True), New devDept.Eyeshot.NavigationSettings(devDept.Eyeshot.Camera.navigationType.Examine, New devDept.Eyeshot.MouseButton(devDept.Eyeshot.mouseButtonsZPR.Left, devDept.Eyeshot.modifierKeys.None), New devDept.Geometry.Point3D(-1000.0R, -1000.0R, -1000.0R), New devDept.Geometry.Point3D(1000.0R, 1000.0R, 1000.0R), 8.0R, 50.0R, 50.0R), New devDept.Eyeshot.Viewport.SavedViewsManager(CType(8, Short)), devDept.Eyeshot.viewType.Trimetric))
        Me.ctrSoilProfile.Viewports(0).CoordinateSystemIcon = New devDept.Eyeshot.CoordinateSystemIcon(System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer)), System.Drawing.Color.OrangeRed, "Origin", "", "", "Z", True, devDept.Eyeshot.coordinateSystemPositionType.BottomLeft, CType(37, Short), True)
        Me.ctrSoilProfile.Viewports(0).CoordinateSystemIcon.LabelFont = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ctrSoilProfile.Viewports(0).Legends = New devDept.Eyeshot.Legend() {New devDept.Eyeshot.Legend(0.0R, 100.0R, "Title", "Subtitle", New System.Drawing.Point(24, 24), New System.Drawing.Size(10, 30), True, False, False, "{0:0.##}", System.Drawing.Color.Transparent, System.Drawing.Color.Black, System.Drawing.Color.Black, New System.Drawing.Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(191, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(127, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(63, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))}, False, False)}
        Me.ctrSoilProfile.Viewports(0).Legends(0).TextFont = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ctrSoilProfile.Viewports(0).Legends(0).TitleFont = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.ctrSoilProfile.Viewports(0).OriginSymbol = New devDept.Eyeshot.OriginSymbol(10I, CType(0, devDept.Eyeshot.originSymbolStyleType), System.Drawing.Color.Black, System.Drawing.Color.Red, System.Drawing.Color.Green, System.Drawing.Color.Blue, "Origin", "X", "Y", "Z", False, Nothing, True)
        Me.ctrSoilProfile.Viewports(0).OriginSymbol.LabelFont = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ctrSoilProfile.Viewports(0).ViewCubeIcon = New devDept.Eyeshot.ViewCubeIcon(devDept.Eyeshot.coordinateSystemPositionType.TopRight, False, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(0, Byte), Integer)), True, "FRONT", "BACK", "LEFT", "RIGHT", "TOP", "BOTTOM", System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer)), Microsoft.VisualBasic.ChrW(83), Microsoft.VisualBasic.ChrW(78), Microsoft.VisualBasic.ChrW(87), Microsoft.VisualBasic.ChrW(69), True, System.Drawing.Color.White, System.Drawing.Color.Black, CType(120, Short), True, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, True)
        Me.ctrSoilProfile.Viewports(0).ViewCubeIcon.Font = Nothing
        Me.ctrSoilProfile.Viewports(0).ViewCubeIcon.InitialRotation = New devDept.Geometry.Quaternion(0.0R, 0.0R, 0.0R, 1.0R)
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(3, 28)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(91, 19)
        Me.UltraLabel4.TabIndex = 81
        Me.UltraLabel4.Text = "Profile top"
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.trAvailableSoilTypes)
        Me.UltraGroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(172, 314)
        Me.UltraGroupBox2.TabIndex = 85
        Me.UltraGroupBox2.Text = "Available soil types"
        '
        'trAvailableSoilTypes
        '
        Me.trAvailableSoilTypes.AllowAutoDragScrolling = False
        Me.trAvailableSoilTypes.AllowDrop = True
        Me.trAvailableSoilTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trAvailableSoilTypes.HideSelection = False
        Me.trAvailableSoilTypes.Location = New System.Drawing.Point(3, 16)
        Me.trAvailableSoilTypes.Name = "trAvailableSoilTypes"
        Me.trAvailableSoilTypes.NodeConnectorStyle = CType(1, Infragistics.Win.UltraWinTree.NodeConnectorStyle)
        TreeNode1.Text = "Node0"
        TreeNode2.Text = "Node0"
        Me.trAvailableSoilTypes.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {TreeNode1, TreeNode2})
        Override2.SelectionType = Infragistics.Win.UltraWinTree.SelectType.SingleAutoDrag
        Me.trAvailableSoilTypes.Override = Override2
        Me.trAvailableSoilTypes.ShowRootLines = False
        Me.trAvailableSoilTypes.Size = New System.Drawing.Size(166, 295)
        Me.trAvailableSoilTypes.TabIndex = 82
        '
        'grpInformation
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.grpInformation, 3)
        Me.grpInformation.Controls.Add(Me.btnHelp)
        Me.grpInformation.Controls.Add(Me.UltraLabel1)
        Me.grpInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpInformation.Location = New System.Drawing.Point(3, 323)
        Me.grpInformation.Name = "grpInformation"
        Me.grpInformation.Size = New System.Drawing.Size(471, 59)
        Me.grpInformation.TabIndex = 86
        Me.grpInformation.Text = "Information"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.ImageBackground = My.Resources.Resources.About16x16
        Appearance2.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        Me.btnHelp.Appearance = Appearance2
        Me.btnHelp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.btnHelp.Location = New System.Drawing.Point(446, 1)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(20, 20)
        Me.btnHelp.TabIndex = 85
        UltraToolTipInfo1.ToolTipText = "Soil Model Wizard Help (F1)"
        Me.ToolTips.SetUltraToolTip(Me.btnHelp, UltraToolTipInfo1)
        Me.btnHelp.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel1.Location = New System.Drawing.Point(3, 16)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(465, 40)
        Me.UltraLabel1.TabIndex = 84
        Me.UltraLabel1.Text = resources.GetString("UltraLabel1.Text")
        '
        'ToolTips
        '
        Me.ToolTips.AutoPopDelay = 0
        Me.ToolTips.ContainingControl = Me
        Me.ToolTips.DisplayStyle = Infragistics.Win.ToolTipDisplayStyle.Standard
        '
        'RequiredFields
        '
        Me.RequiredFields.RequiredColor = System.Drawing.Color.Yellow
        '
        'FormSoilProfileLayersEditor
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(477, 420)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(485, 452)
        Me.Name = "FormSoilProfileLayersEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Soil Profile Editor"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.cmbProfileTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProfileName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrSoilProfile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        CType(Me.trAvailableSoilTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInformation.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctrSoilProfile As IxviLin.Wizards.SoilModel.Eyeshot.ViewPortSoilProfile
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents btnOK As Infragistics.Win.Misc.UltraButton
	Friend WithEvents btnCancel As Infragistics.Win.Misc.UltraButton
	Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents trAvailableSoilTypes As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents txtProfileName As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
	Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
	Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
	Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
	Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
	Friend WithEvents cmbProfileTop As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents grpInformation As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents RequiredFields As IxviLin.Wizards.Core.RequiredFieldProvider
    Friend WithEvents ToolTips As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Protected WithEvents btnHelp As Infragistics.Win.Misc.UltraButton
End Class
