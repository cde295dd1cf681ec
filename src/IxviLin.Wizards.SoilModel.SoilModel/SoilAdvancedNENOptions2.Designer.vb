<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SoilAdvancedNENOptions2
    Inherits IxviLin.Wizards.Core.WizardPage

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Select an option and supply advanced settings on ident base.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.trList = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.UltraExpandableGroupBox1 = New Infragistics.Win.Misc.UltraExpandableGroupBox()
        Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox2 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox3 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox4 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPictureBox5 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.optAdvanced2 = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.optAdvanced1 = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbAdvancedSettings = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.trList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraExpandableGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExpandableGroupBox1.SuspendLayout()
        Me.UltraExpandableGroupBoxPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.optAdvanced2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optAdvanced1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.cmbAdvancedSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.UltraGroupBox1)
        Me.SplitContainer1.Panel1MinSize = 170
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.UltraExpandableGroupBox1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UltraGroupBox2)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(750, 400)
        Me.SplitContainer1.SplitterDistance = 250
        Me.SplitContainer1.TabIndex = 1
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.trList)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(202, 400)
        Me.UltraGroupBox1.TabIndex = 0
        Me.UltraGroupBox1.Text = "List of Idents having profiles assigned"
        '
        'trList
        '
        Me.trList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trList.HideSelection = False
        Me.trList.Location = New System.Drawing.Point(3, 29)
        Me.trList.Name = "trList"
        Override1.SelectionType = Infragistics.Win.UltraWinTree.SelectType.Single
        Me.trList.Override = Override1
        Me.trList.ShowRootLines = False
        Me.trList.Size = New System.Drawing.Size(196, 368)
        Me.trList.TabIndex = 0
        '
        'UltraExpandableGroupBox1
        '
        Me.UltraExpandableGroupBox1.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
        Me.UltraExpandableGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExpandableGroupBox1.Expanded = False
        Me.UltraExpandableGroupBox1.ExpandedSize = New System.Drawing.Size(544, 328)
        Me.UltraExpandableGroupBox1.Location = New System.Drawing.Point(0, 191)
        Me.UltraExpandableGroupBox1.Name = "UltraExpandableGroupBox1"
        Me.UltraExpandableGroupBox1.Size = New System.Drawing.Size(544, 26)
        Me.UltraExpandableGroupBox1.TabIndex = 3
        Me.UltraExpandableGroupBox1.Text = "Legend"
        Me.UltraExpandableGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'UltraExpandableGroupBoxPanel1
        '
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me.TableLayoutPanel3)
        Me.UltraExpandableGroupBoxPanel1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
        Me.UltraExpandableGroupBoxPanel1.Size = New System.Drawing.Size(344, 306)
        Me.UltraExpandableGroupBoxPanel1.TabIndex = 0
        Me.UltraExpandableGroupBoxPanel1.Visible = False
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.UltraPictureBox1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraPictureBox2, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraPictureBox3, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraPictureBox4, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraLabel10, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraLabel9, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraLabel8, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraLabel5, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraPictureBox5, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraLabel2, 1, 4)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 6
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(344, 306)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'UltraPictureBox1
        '
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(29, 29)
        Me.UltraPictureBox1.TabIndex = 20
        '
        'UltraPictureBox2
        '
        Me.UltraPictureBox2.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox2.Location = New System.Drawing.Point(3, 38)
        Me.UltraPictureBox2.Name = "UltraPictureBox2"
        Me.UltraPictureBox2.Size = New System.Drawing.Size(29, 29)
        Me.UltraPictureBox2.TabIndex = 21
        '
        'UltraPictureBox3
        '
        Me.UltraPictureBox3.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox3.Location = New System.Drawing.Point(3, 73)
        Me.UltraPictureBox3.Name = "UltraPictureBox3"
        Me.UltraPictureBox3.Size = New System.Drawing.Size(29, 29)
        Me.UltraPictureBox3.TabIndex = 22
        '
        'UltraPictureBox4
        '
        Me.UltraPictureBox4.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox4.Location = New System.Drawing.Point(3, 108)
        Me.UltraPictureBox4.Name = "UltraPictureBox4"
        Me.UltraPictureBox4.Size = New System.Drawing.Size(29, 29)
        Me.UltraPictureBox4.TabIndex = 23
        '
        'UltraLabel10
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel10.Appearance = Appearance1
        Me.UltraLabel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel10.Location = New System.Drawing.Point(38, 111)
        Me.UltraLabel10.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel10.Name = "UltraLabel10"
        Me.UltraLabel10.Size = New System.Drawing.Size(306, 26)
        Me.UltraLabel10.TabIndex = 19
        Me.UltraLabel10.Text = "Maxima && minima only"
        '
        'UltraLabel9
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel9.Appearance = Appearance2
        Me.UltraLabel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel9.Location = New System.Drawing.Point(38, 76)
        Me.UltraLabel9.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(306, 26)
        Me.UltraLabel9.TabIndex = 18
        Me.UltraLabel9.Text = "Maxima only"
        '
        'UltraLabel8
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.UltraLabel8.Appearance = Appearance3
        Me.UltraLabel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel8.Location = New System.Drawing.Point(38, 41)
        Me.UltraLabel8.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(306, 26)
        Me.UltraLabel8.TabIndex = 17
        Me.UltraLabel8.Text = "Minima only"
        '
        'UltraLabel5
        '
        Appearance4.TextVAlignAsString = "Middle"
        Me.UltraLabel5.Appearance = Appearance4
        Me.UltraLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel5.Location = New System.Drawing.Point(38, 6)
        Me.UltraLabel5.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(306, 26)
        Me.UltraLabel5.TabIndex = 1
        Me.UltraLabel5.Text = "All rows of table"
        '
        'UltraPictureBox5
        '
        Me.UltraPictureBox5.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox5.Location = New System.Drawing.Point(3, 143)
        Me.UltraPictureBox5.Name = "UltraPictureBox5"
        Me.UltraPictureBox5.Size = New System.Drawing.Size(29, 29)
        Me.UltraPictureBox5.TabIndex = 24
        '
        'UltraLabel2
        '
        Appearance5.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance5
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel2.Location = New System.Drawing.Point(38, 146)
        Me.UltraLabel2.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(306, 26)
        Me.UltraLabel2.TabIndex = 25
        Me.UltraLabel2.Text = "Maxima && minima only"
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.TableLayoutPanel2)
        Me.UltraGroupBox2.Controls.Add(Me.TableLayoutPanel1)
        Me.UltraGroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraGroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(544, 191)
        Me.UltraGroupBox2.TabIndex = 2
        Me.UltraGroupBox2.Text = "Advanced calculation options"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.optAdvanced2, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel6, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel4, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.optAdvanced1, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 42)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(538, 128)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'optAdvanced2
        '
        Appearance6.BackColorDisabled = System.Drawing.Color.White
        Me.optAdvanced2.Appearance = Appearance6
        Me.optAdvanced2.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.optAdvanced2.Dock = System.Windows.Forms.DockStyle.Fill
        ValueListItem1.CheckState = System.Windows.Forms.CheckState.Checked
        ValueListItem1.DataValue = 0
        ValueListItem1.DisplayText = "Trench (default)"
        ValueListItem2.DataValue = 1
        ValueListItem2.DisplayText = "Jacking"
        ValueListItem3.DataValue = 2
        ValueListItem3.DisplayText = "HDD"
        Me.optAdvanced2.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.optAdvanced2.Location = New System.Drawing.Point(272, 26)
        Me.optAdvanced2.Name = "optAdvanced2"
        Me.optAdvanced2.Size = New System.Drawing.Size(263, 58)
        Me.optAdvanced2.TabIndex = 9
        '
        'UltraLabel6
        '
        Appearance7.FontData.BoldAsString = "True"
        Me.UltraLabel6.Appearance = Appearance7
        Me.UltraLabel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel6.Location = New System.Drawing.Point(272, 6)
        Me.UltraLabel6.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(266, 14)
        Me.UltraLabel6.TabIndex = 7
        Me.UltraLabel6.Text = "After ident"
        '
        'UltraLabel4
        '
        Appearance8.FontData.BoldAsString = "True"
        Me.UltraLabel4.Appearance = Appearance8
        Me.UltraLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel4.Location = New System.Drawing.Point(3, 6)
        Me.UltraLabel4.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(266, 14)
        Me.UltraLabel4.TabIndex = 6
        Me.UltraLabel4.Text = "At ident"
        '
        'optAdvanced1
        '
        Appearance9.BackColorDisabled = System.Drawing.Color.White
        Me.optAdvanced1.Appearance = Appearance9
        Me.optAdvanced1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.optAdvanced1.CheckedIndex = 0
        Me.optAdvanced1.Dock = System.Windows.Forms.DockStyle.Fill
        ValueListItem4.CheckState = System.Windows.Forms.CheckState.Checked
        ValueListItem4.DataValue = 0
        ValueListItem4.DisplayText = "Trench uncompr. fill (default)"
        ValueListItem5.DataValue = 1
        ValueListItem5.DisplayText = "Trench compr. fill"
        ValueListItem6.DataValue = 2
        ValueListItem6.DisplayText = "Boring"
        ValueListItem7.DataValue = 3
        ValueListItem7.DisplayText = "HDD"
        Me.optAdvanced1.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7})
        Me.optAdvanced1.Location = New System.Drawing.Point(3, 26)
        Me.optAdvanced1.Name = "optAdvanced1"
        Me.optAdvanced1.Size = New System.Drawing.Size(263, 58)
        Me.optAdvanced1.TabIndex = 1
        Me.optAdvanced1.Text = "Trench uncompr. fill (default)"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 126.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmbAdvancedSettings, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(538, 26)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'cmbAdvancedSettings
        '
        Me.cmbAdvancedSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAdvancedSettings.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.cmbAdvancedSettings.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem8.DataValue = CType(0, Short)
        ValueListItem8.DisplayText = "Neutral top soil load [SOILNB]"
        ValueListItem9.DataValue = CType(1, Short)
        ValueListItem9.DisplayText = "Installation method"
        ValueListItem10.DataValue = CType(2, Short)
        ValueListItem10.DisplayText = "Deformation speed"
        Me.cmbAdvancedSettings.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem8, ValueListItem9, ValueListItem10})
        Me.cmbAdvancedSettings.LimitToList = True
        Me.cmbAdvancedSettings.Location = New System.Drawing.Point(129, 3)
        Me.cmbAdvancedSettings.Name = "cmbAdvancedSettings"
        Me.cmbAdvancedSettings.Size = New System.Drawing.Size(406, 21)
        Me.cmbAdvancedSettings.TabIndex = 11
        ToolTipInfo1.ToolTipText = "Select an option and supply advanced settings on ident base."
        Me.ToolTips.SetUltraToolTip(Me.cmbAdvancedSettings, ToolTipInfo1)
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(3, 6)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(123, 14)
        Me.UltraLabel1.TabIndex = 10
        Me.UltraLabel1.Text = "Specify settings for the:"
        '
        'SoilAdvancedNENOptions2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "SoilAdvancedNENOptions2"
        Me.PageInformation = "Specify the advanced calculation options for the Soil Model Wizard calculation."
        Me.Size = New System.Drawing.Size(750, 400)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        CType(Me.trList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraExpandableGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExpandableGroupBox1.ResumeLayout(False)
        Me.UltraExpandableGroupBoxPanel1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.optAdvanced2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optAdvanced1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.cmbAdvancedSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents trList As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents UltraExpandableGroupBox1 As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UltraLabel10 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents optAdvanced1 As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents optAdvanced2 As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmbAdvancedSettings As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UltraPictureBox1 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox2 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox3 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox4 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox5 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel

End Class
