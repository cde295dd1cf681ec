<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLicenseSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
                If Not (Me._nodeRoot Is Nothing) Then
                    Me._nodeRoot.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLicenseSelect))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Allow licenses from servers that do not meet software requirements", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SetDef")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UnsetDef")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("DefLic")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SetDef")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("UnsetDef")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Select")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Select")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Other")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Rescan")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Rescan")
        Me.TreeLicenses = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.ButtonCancel = New Infragistics.Win.Misc.UltraButton()
        Me.ButtonRefresh = New Infragistics.Win.Misc.UltraButton()
        Me.ButtonSelect = New Infragistics.Win.Misc.UltraButton()
        Me.CheckExtra = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.NodesImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.PleLogo = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.PictureBusy = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.LabelBusy = New Infragistics.Win.Misc.UltraLabel()
        Me.ToolTips = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.CheckOverride = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.ButtonDefault = New Infragistics.Win.Misc.UltraButton()
        Me._FormLicenseSelect_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.RightClickMenus = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._FormLicenseSelect_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._FormLicenseSelect_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._FormLicenseSelect_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        CType(Me.TreeLicenses, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckOverride, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightClickMenus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TreeLicenses
        '
        Me.TreeLicenses.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TreeLicenses.AutoScrollHorizontal = Infragistics.Win.DefaultableBoolean.[False]
        Me.RightClickMenus.SetContextMenuUltra(Me.TreeLicenses, "DefLic")
        Me.TreeLicenses.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TreeLicenses.Location = New System.Drawing.Point(160, 2)
        Me.TreeLicenses.Name = "TreeLicenses"
        Me.TreeLicenses.NodeConnectorColor = System.Drawing.SystemColors.ControlDark
        Me.TreeLicenses.RightImagesSize = New System.Drawing.Size(32, 32)
        Me.TreeLicenses.Size = New System.Drawing.Size(622, 123)
        Me.TreeLicenses.TabIndex = 1
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(707, 131)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonRefresh
        '
        Me.ButtonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRefresh.Enabled = False
        Me.ButtonRefresh.Location = New System.Drawing.Point(539, 131)
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.Size = New System.Drawing.Size(75, 23)
        Me.ButtonRefresh.TabIndex = 5
        Me.ButtonRefresh.Text = "Refresh"
        '
        'ButtonSelect
        '
        Me.ButtonSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelect.Enabled = False
        Me.ButtonSelect.Location = New System.Drawing.Point(626, 131)
        Me.ButtonSelect.Name = "ButtonSelect"
        Me.ButtonSelect.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSelect.TabIndex = 4
        Me.ButtonSelect.Text = "Select"
        '
        'CheckExtra
        '
        Me.CheckExtra.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckExtra.Enabled = False
        Me.CheckExtra.Location = New System.Drawing.Point(160, 131)
        Me.CheckExtra.Name = "CheckExtra"
        Me.CheckExtra.Size = New System.Drawing.Size(120, 20)
        Me.CheckExtra.TabIndex = 2
        Me.CheckExtra.Text = "Show Infrastructure"
        '
        'NodesImageList
        '
        Me.NodesImageList.ImageSize = New System.Drawing.Size(32, 32)
        For Each imageKey As String In New String() {"ServerGray", "ServerGreen", "ServerRed", "DongleGray", "DongleGreen", "LicenseGray", "LicenseGreen", "DefaultLicense", "Empty", "NoScan"}
            Me.NodesImageList.Images.Add(CType(resources.GetObject("NodesImageList." & imageKey), System.Drawing.Image))
        Next
        Me.NodesImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.NodesImageList.Images.SetKeyName(0, "ServerGray")
        Me.NodesImageList.Images.SetKeyName(1, "ServerGreen")
        Me.NodesImageList.Images.SetKeyName(2, "ServerRed")
        Me.NodesImageList.Images.SetKeyName(3, "DongleGray")
        Me.NodesImageList.Images.SetKeyName(4, "DongleGreen")
        Me.NodesImageList.Images.SetKeyName(5, "LicenseGray")
        Me.NodesImageList.Images.SetKeyName(6, "LicenseGreen")
        Me.NodesImageList.Images.SetKeyName(7, "DefaultLicense")
        Me.NodesImageList.Images.SetKeyName(8, "Empty")
        Me.NodesImageList.Images.SetKeyName(9, "NoScan")
        '
        'PleLogo
        '
        Me.PleLogo.AutoSize = True
        Me.PleLogo.BorderShadowColor = System.Drawing.Color.Empty
        Me.PleLogo.BorderStyle = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.PleLogo.Image = CType(resources.GetObject("PleLogo.Image"), Object)
        Me.PleLogo.Location = New System.Drawing.Point(2, 2)
        Me.PleLogo.Name = "PleLogo"
        Me.PleLogo.ScaleImage = Infragistics.Win.ScaleImage.Never
        Me.PleLogo.Size = New System.Drawing.Size(152, 152)
        Me.PleLogo.TabIndex = 0
        '
        'PictureBusy
        '
        Me.PictureBusy.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBusy.AutoSize = True
        Me.PictureBusy.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PictureBusy.BorderShadowColor = System.Drawing.Color.Empty
        Me.PictureBusy.Image = CType(resources.GetObject("PictureBusy.Image"), Object)
        Me.PictureBusy.Location = New System.Drawing.Point(447, 31)
        Me.PictureBusy.Name = "PictureBusy"
        Me.PictureBusy.Size = New System.Drawing.Size(48, 48)
        Me.PictureBusy.TabIndex = 6
        '
        'LabelBusy
        '
        Me.LabelBusy.Anchor = System.Windows.Forms.AnchorStyles.None
        Appearance1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance1.TextHAlignAsString = "Center"
        Appearance1.TextVAlignAsString = "Middle"
        Me.LabelBusy.Appearance = Appearance1
        Me.LabelBusy.AutoSize = True
        Me.LabelBusy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LabelBusy.Location = New System.Drawing.Point(394, 78)
        Me.LabelBusy.Name = "LabelBusy"
        Me.LabelBusy.Padding = New System.Drawing.Size(1, 1)
        Me.LabelBusy.Size = New System.Drawing.Size(154, 19)
        Me.LabelBusy.TabIndex = 7
        Me.LabelBusy.Text = "Scanning, please wait..."
        '
        'ToolTips
        '
        Me.ToolTips.ContainingControl = Me
        Me.ToolTips.DisplayStyle = Infragistics.Win.ToolTipDisplayStyle.Standard
        '
        'CheckOverride
        '
        Me.CheckOverride.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckOverride.Enabled = False
        Me.CheckOverride.Location = New System.Drawing.Point(286, 131)
        Me.CheckOverride.Name = "CheckOverride"
        Me.CheckOverride.Size = New System.Drawing.Size(149, 20)
        Me.CheckOverride.TabIndex = 3
        Me.CheckOverride.Text = "Allow Unusable Servers"
        UltraToolTipInfo1.ToolTipText = "Allow licenses from servers that do not meet software requirements"
        Me.ToolTips.SetUltraToolTip(Me.CheckOverride, UltraToolTipInfo1)
        Me.CheckOverride.Visible = False
        '
        'ButtonDefault
        '
        Me.ButtonDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDefault.Enabled = False
        Me.ButtonDefault.Location = New System.Drawing.Point(458, 131)
        Me.ButtonDefault.Name = "ButtonDefault"
        Me.ButtonDefault.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDefault.TabIndex = 8
        Me.ButtonDefault.Text = "As Default"
        '
        '_FormLicenseSelect_Toolbars_Dock_Area_Left
        '
        Me._FormLicenseSelect_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._FormLicenseSelect_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._FormLicenseSelect_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._FormLicenseSelect_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FormLicenseSelect_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._FormLicenseSelect_Toolbars_Dock_Area_Left.Name = "_FormLicenseSelect_Toolbars_Dock_Area_Left"
        Me._FormLicenseSelect_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 156)
        Me._FormLicenseSelect_Toolbars_Dock_Area_Left.ToolbarsManager = Me.RightClickMenus
        '
        'RightClickMenus
        '
        Me.RightClickMenus.DesignerFlags = 0
        Me.RightClickMenus.DockWithinContainer = Me
        Me.RightClickMenus.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.RightClickMenus.HideToolbars = True
        Me.RightClickMenus.ShowFullMenusDelay = 500
        ButtonTool1.SharedPropsInternal.Caption = "Set as Default"
        ButtonTool2.SharedPropsInternal.Caption = "Clear Default"
        PopupMenuTool1.SharedPropsInternal.Caption = "Default License"
        PopupMenuTool1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool3, ButtonTool4, ButtonTool5})
        ButtonTool6.SharedPropsInternal.Caption = "Select"
        PopupMenuTool2.SharedPropsInternal.Caption = "Other"
        PopupMenuTool2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool7})
        ButtonTool8.SharedPropsInternal.Caption = "Rescan"
        Me.RightClickMenus.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, PopupMenuTool1, ButtonTool6, PopupMenuTool2, ButtonTool8})
        '
        '_FormLicenseSelect_Toolbars_Dock_Area_Right
        '
        Me._FormLicenseSelect_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._FormLicenseSelect_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._FormLicenseSelect_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._FormLicenseSelect_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FormLicenseSelect_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(784, 0)
        Me._FormLicenseSelect_Toolbars_Dock_Area_Right.Name = "_FormLicenseSelect_Toolbars_Dock_Area_Right"
        Me._FormLicenseSelect_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 156)
        Me._FormLicenseSelect_Toolbars_Dock_Area_Right.ToolbarsManager = Me.RightClickMenus
        '
        '_FormLicenseSelect_Toolbars_Dock_Area_Top
        '
        Me._FormLicenseSelect_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._FormLicenseSelect_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._FormLicenseSelect_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._FormLicenseSelect_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FormLicenseSelect_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._FormLicenseSelect_Toolbars_Dock_Area_Top.Name = "_FormLicenseSelect_Toolbars_Dock_Area_Top"
        Me._FormLicenseSelect_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(784, 0)
        Me._FormLicenseSelect_Toolbars_Dock_Area_Top.ToolbarsManager = Me.RightClickMenus
        '
        '_FormLicenseSelect_Toolbars_Dock_Area_Bottom
        '
        Me._FormLicenseSelect_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._FormLicenseSelect_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._FormLicenseSelect_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._FormLicenseSelect_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FormLicenseSelect_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 156)
        Me._FormLicenseSelect_Toolbars_Dock_Area_Bottom.Name = "_FormLicenseSelect_Toolbars_Dock_Area_Bottom"
        Me._FormLicenseSelect_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(784, 0)
        Me._FormLicenseSelect_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.RightClickMenus
        '
        'FormLicenseSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(784, 156)
        Me.Controls.Add(Me.ButtonDefault)
        Me.Controls.Add(Me.CheckOverride)
        Me.Controls.Add(Me.LabelBusy)
        Me.Controls.Add(Me.PictureBusy)
        Me.Controls.Add(Me.CheckExtra)
        Me.Controls.Add(Me.ButtonSelect)
        Me.Controls.Add(Me.ButtonRefresh)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.TreeLicenses)
        Me.Controls.Add(Me.PleLogo)
        Me.Controls.Add(Me._FormLicenseSelect_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._FormLicenseSelect_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._FormLicenseSelect_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._FormLicenseSelect_Toolbars_Dock_Area_Top)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 194)
        Me.Name = "FormLicenseSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IxviLin License Selection"
        CType(Me.TreeLicenses, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckOverride, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightClickMenus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PleLogo As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents TreeLicenses As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents ButtonCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ButtonRefresh As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ButtonSelect As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CheckExtra As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents NodesImageList As System.Windows.Forms.ImageList
    Friend WithEvents PictureBusy As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents LabelBusy As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ToolTips As Infragistics.Win.UltraWinToolTip.UltraToolTipManager

    Friend WithEvents CheckOverride As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ButtonDefault As Infragistics.Win.Misc.UltraButton
    Friend WithEvents _FormLicenseSelect_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Private WithEvents RightClickMenus As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _FormLicenseSelect_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _FormLicenseSelect_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _FormLicenseSelect_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
End Class
