<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardForm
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim StatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim StatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim StatusPanel3 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim StatusPanel4 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim StatusPanel5 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim UltraGroupBox2_Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo4 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Get additional Help.", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo5 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Information about the current Wizard step", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Finish the Wizard.", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo2 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Exit the Wizard.", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo6 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Go to the next step in the Wizard", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo3 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Go to the previous step in the Wizard", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardForm))
        Me.UltraStatusBar1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.grp_Information = New Infragistics.Win.Misc.UltraGroupBox()
        Me.btnHelp = New Infragistics.Win.Misc.UltraButton()
        Me.lbl_ControlInformation = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.btnFinish = New Infragistics.Win.Misc.UltraButton()
        Me.btnCancel = New Infragistics.Win.Misc.UltraButton()
        Me.btnNext = New Infragistics.Win.Misc.UltraButton()
        Me.btnBack = New Infragistics.Win.Misc.UltraButton()
        Me.WizardItemTabControl = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolTips = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        CType(Me.UltraStatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Information, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Information.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.WizardItemTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardItemTabControl.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.OfficeXPToolbar
        Me.UltraStatusBar1.Location = New System.Drawing.Point(0, 579)
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        StatusPanel1.Key = "Msgs"
        StatusPanel1.Width = 220
        StatusPanel1.WrapText = Infragistics.Win.DefaultableBoolean.[False]
        StatusPanel2.Key = "Prgrs"
        StatusPanel2.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        StatusPanel2.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Progress
        StatusPanel2.Visible = False
        StatusPanel2.Width = 300
        StatusPanel3.Key = "Spr"
        StatusPanel3.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        StatusPanel4.Key = "CtrlC"
        StatusPanel4.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.[Boolean]
        StatusPanel4.Visible = False
        StatusPanel4.Width = 85
        StatusPanel5.Key = "CtrlF"
        StatusPanel5.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.[Boolean]
        StatusPanel5.Visible = False
        StatusPanel5.Width = 85
        Me.UltraStatusBar1.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {StatusPanel1, StatusPanel2, StatusPanel3, StatusPanel4, StatusPanel5})
        Me.UltraStatusBar1.Size = New System.Drawing.Size(1008, 23)
        Me.UltraStatusBar1.TabIndex = 17
        Me.UltraStatusBar1.Text = "UltraStatusBar1"
        '
        'grp_Information
        '
        Me.grp_Information.Controls.Add(Me.btnHelp)
        Me.grp_Information.Controls.Add(Me.lbl_ControlInformation)
        Me.grp_Information.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grp_Information.Location = New System.Drawing.Point(3, 3)
        Me.grp_Information.Name = "grp_Information"
        Me.TableLayoutPanel1.SetRowSpan(Me.grp_Information, 2)
        Me.grp_Information.Size = New System.Drawing.Size(653, 69)
        Me.grp_Information.TabIndex = 31
        Me.grp_Information.Text = "Information"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        UltraGroupBox2_Appearance.ImageBackground = My.Resources.Resources.About16x16
        UltraGroupBox2_Appearance.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        Me.btnHelp.Appearance = UltraGroupBox2_Appearance
        Me.btnHelp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.btnHelp.Location = New System.Drawing.Point(628, 0)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(20, 20)
        Me.btnHelp.TabIndex = 30
        UltraToolTipInfo4.ToolTipText = "Get additional Help."
        Me.ToolTips.SetUltraToolTip(Me.btnHelp, UltraToolTipInfo4)
        Me.btnHelp.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lbl_ControlInformation
        '
        Me.lbl_ControlInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_ControlInformation.Location = New System.Drawing.Point(3, 16)
        Me.lbl_ControlInformation.Name = "lbl_ControlInformation"
        Me.lbl_ControlInformation.Size = New System.Drawing.Size(647, 50)
        Me.lbl_ControlInformation.TabIndex = 30
        Me.lbl_ControlInformation.Text = "Informative" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "texts" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Informative" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "texts"
        UltraToolTipInfo5.ToolTipText = "Information about the current Wizard step"
        Me.ToolTips.SetUltraToolTip(Me.lbl_ControlInformation, UltraToolTipInfo5)
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.btnFinish)
        Me.UltraGroupBox1.Controls.Add(Me.btnCancel)
        Me.UltraGroupBox1.Controls.Add(Me.btnNext)
        Me.UltraGroupBox1.Controls.Add(Me.btnBack)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.Location = New System.Drawing.Point(662, 21)
        Me.UltraGroupBox1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(343, 51)
        Me.UltraGroupBox1.TabIndex = 32
        Me.UltraGroupBox1.Text = "Wizard controls"
        '
        'btnFinish
        '
        Me.btnFinish.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.btnFinish.Location = New System.Drawing.Point(261, 19)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(79, 23)
        Me.btnFinish.TabIndex = 28
        Me.btnFinish.Text = "Finish"
        UltraToolTipInfo1.ToolTipText = "Finish the Wizard."
        Me.ToolTips.SetUltraToolTip(Me.btnFinish, UltraToolTipInfo1)
        '
        'btnCancel
        '
        Me.btnCancel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.btnCancel.Location = New System.Drawing.Point(176, 19)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(79, 23)
        Me.btnCancel.TabIndex = 29
        Me.btnCancel.Text = "Cancel"
        UltraToolTipInfo2.ToolTipText = "Exit the Wizard."
        Me.ToolTips.SetUltraToolTip(Me.btnCancel, UltraToolTipInfo2)
        '
        'btnNext
        '
        Me.btnNext.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.btnNext.Location = New System.Drawing.Point(91, 19)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(79, 23)
        Me.btnNext.TabIndex = 27
        Me.btnNext.Text = "Next >>"
        UltraToolTipInfo6.ToolTipText = "Go to the next step in the Wizard"
        Me.ToolTips.SetUltraToolTip(Me.btnNext, UltraToolTipInfo6)
        '
        'btnBack
        '
        Me.btnBack.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.btnBack.Location = New System.Drawing.Point(6, 19)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(79, 23)
        Me.btnBack.TabIndex = 27
        Me.btnBack.Text = "<< Previous"
        UltraToolTipInfo3.ToolTipText = "Go to the previous step in the Wizard"
        Me.ToolTips.SetUltraToolTip(Me.btnBack, UltraToolTipInfo3)
        '
        'WizardItemTabControl
        '
        Me.WizardItemTabControl.Controls.Add(Me.UltraTabSharedControlsPage2)
        Me.WizardItemTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardItemTabControl.Location = New System.Drawing.Point(0, 0)
        Me.WizardItemTabControl.Margin = New System.Windows.Forms.Padding(0)
        Me.WizardItemTabControl.Name = "WizardItemTabControl"
        Me.WizardItemTabControl.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.WizardItemTabControl.Size = New System.Drawing.Size(1008, 504)
        Me.WizardItemTabControl.TabIndex = 19
        Me.WizardItemTabControl.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.VerticalLeft
        '
        'UltraTabSharedControlsPage2
        '
        Me.UltraTabSharedControlsPage2.Location = New System.Drawing.Point(1, 1)
        Me.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2"
        Me.UltraTabSharedControlsPage2.Size = New System.Drawing.Size(1004, 481)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 504)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1008, 75)
        Me.Panel1.TabIndex = 20
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.grp_Information, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraGroupBox1, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 75)
        Me.TableLayoutPanel1.TabIndex = 33
        '
        'ToolTips
        '
        Me.ToolTips.AutoPopDelay = 0
        Me.ToolTips.ContainingControl = Me
        Me.ToolTips.DisplayStyle = Infragistics.Win.ToolTipDisplayStyle.Standard
        '
        'WizardForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 602)
        Me.Controls.Add(Me.WizardItemTabControl)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.UltraStatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(700, 540)
        Me.Name = "WizardForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IxviLin Wizard"
        CType(Me.UltraStatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_Information, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Information.ResumeLayout(False)
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        CType(Me.WizardItemTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardItemTabControl.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Protected WithEvents grp_Information As Infragistics.Win.Misc.UltraGroupBox
    Protected WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Protected WithEvents btnNext As Infragistics.Win.Misc.UltraButton
    Protected WithEvents btnBack As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Protected WithEvents WizardItemTabControl As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Protected WithEvents btnFinish As Infragistics.Win.Misc.UltraButton
    Protected WithEvents ToolTips As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Protected WithEvents btnCancel As Infragistics.Win.Misc.UltraButton
    Protected WithEvents btnHelp As Infragistics.Win.Misc.UltraButton
    Protected WithEvents lbl_ControlInformation As Infragistics.Win.Misc.UltraLabel
    Protected WithEvents TableLayoutPanel1 As TableLayoutPanel
    Protected WithEvents Panel1 As Panel
End Class
