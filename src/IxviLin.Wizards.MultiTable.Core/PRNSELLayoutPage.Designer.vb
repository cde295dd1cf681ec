Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinListBar
Imports Infragistics.Win.UltraWinTree
Imports IxviLin.Wizards.Core
Imports Infragistics.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PRNSELLayoutPage
    Inherits IxviLin.Wizards.Core.WizardPage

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
        Dim Appearance1 As Appearance = New Appearance
        Dim Appearance2 As Appearance = New Appearance
        Dim Appearance3 As Appearance = New Appearance
        Dim Appearance4 As Appearance = New Appearance
        Dim Appearance5 As Appearance = New Appearance
        Dim ValueListItem1 As ValueListItem = New ValueListItem
        Dim ValueListItem2 As ValueListItem = New ValueListItem
        Dim ValueListItem3 As ValueListItem = New ValueListItem
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox
        Me.trList = New Infragistics.Win.UltraWinTree.UltraTree
        Me.UltraExpandableGroupBox1 = New Infragistics.Win.Misc.UltraExpandableGroupBox
        Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel
        Me.UltraPictureBox2 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.UltraPictureBox7 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.UltraPictureBox4 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.UltraPictureBox6 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.UltraPictureBox3 = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox
        Me.btnSaveDefinition = New Infragistics.Win.Misc.UltraButton
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.UltraCheckEditor1 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.btnUp = New Infragistics.Win.Misc.UltraButton
        Me.btnDown = New Infragistics.Win.Misc.UltraButton
        Me.UltraGroupBox4 = New Infragistics.Win.Misc.UltraGroupBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.UltraOptionSet1 = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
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
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.UltraCheckEditor1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox4.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.UltraOptionSet1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.SplitContainer1.Panel2.Controls.Add(Me.UltraGroupBox3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UltraGroupBox4)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(630, 419)
        Me.SplitContainer1.SplitterDistance = 360
        Me.SplitContainer1.TabIndex = 0
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.trList)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(360, 419)
        Me.UltraGroupBox1.TabIndex = 0
        Me.UltraGroupBox1.Text = "Selected tables"
        '
        'trList
        '
        Me.trList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trList.Location = New System.Drawing.Point(3, 16)
        Me.trList.Name = "trList"
        Me.trList.Size = New System.Drawing.Size(354, 400)
        Me.trList.TabIndex = 0
        '
        'UltraExpandableGroupBox1
        '
        Me.UltraExpandableGroupBox1.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
        Me.UltraExpandableGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExpandableGroupBox1.ExpandedSize = New System.Drawing.Size(266, 122)
        Me.UltraExpandableGroupBox1.Location = New System.Drawing.Point(0, 229)
        Me.UltraExpandableGroupBox1.Name = "UltraExpandableGroupBox1"
        Me.UltraExpandableGroupBox1.Size = New System.Drawing.Size(266, 122)
        Me.UltraExpandableGroupBox1.TabIndex = 4
        Me.UltraExpandableGroupBox1.Text = "Legend"
        '
        'UltraExpandableGroupBoxPanel1
        '
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me.TableLayoutPanel3)
        Me.UltraExpandableGroupBoxPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExpandableGroupBoxPanel1.Location = New System.Drawing.Point(3, 19)
        Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
        Me.UltraExpandableGroupBoxPanel1.Size = New System.Drawing.Size(260, 100)
        Me.UltraExpandableGroupBoxPanel1.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel3.ColumnCount = 4
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel6, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraLabel8, 3, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.UltraLabel5, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(260, 100)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel6.ColumnCount = 1
        Me.TableLayoutPanel3.SetColumnSpan(Me.TableLayoutPanel6, 3)
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.TableLayoutPanel7, 0, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 38)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(96, 32)
        Me.TableLayoutPanel6.TabIndex = 25
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 3
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel7.Controls.Add(Me.UltraPictureBox2, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.UltraPictureBox7, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.UltraPictureBox4, 2, 0)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(94, 30)
        Me.TableLayoutPanel7.TabIndex = 0
        '
        'UltraPictureBox2
        '
        Me.UltraPictureBox2.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox2.Location = New System.Drawing.Point(3, 3)
        Me.UltraPictureBox2.Name = "UltraPictureBox2"
        Me.UltraPictureBox2.Size = New System.Drawing.Size(25, 24)
        Me.UltraPictureBox2.TabIndex = 3
        '
        'UltraPictureBox7
        '
        Me.UltraPictureBox7.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox7.Location = New System.Drawing.Point(34, 3)
        Me.UltraPictureBox7.Name = "UltraPictureBox7"
        Me.UltraPictureBox7.Size = New System.Drawing.Size(25, 24)
        Me.UltraPictureBox7.TabIndex = 8
        '
        'UltraPictureBox4
        '
        Me.UltraPictureBox4.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox4.Location = New System.Drawing.Point(65, 3)
        Me.UltraPictureBox4.Name = "UltraPictureBox4"
        Me.UltraPictureBox4.Size = New System.Drawing.Size(26, 24)
        Me.UltraPictureBox4.TabIndex = 23
        '
        'UltraLabel8
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel8.Appearance = Appearance1
        Me.UltraLabel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel8.Location = New System.Drawing.Point(105, 41)
        Me.UltraLabel8.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(155, 26)
        Me.UltraLabel8.TabIndex = 17
        Me.UltraLabel8.Text = "Table starts on new page"
        '
        'UltraLabel5
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel5.Appearance = Appearance2
        Me.UltraLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel5.Location = New System.Drawing.Point(105, 6)
        Me.UltraLabel5.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(155, 26)
        Me.UltraLabel5.TabIndex = 1
        Me.UltraLabel5.Text = "Table starts on current page"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel3.SetColumnSpan(Me.TableLayoutPanel4, 3)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel5, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(96, 32)
        Me.TableLayoutPanel4.TabIndex = 24
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 3
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.Controls.Add(Me.UltraPictureBox1, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.UltraPictureBox6, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.UltraPictureBox3, 2, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(94, 30)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'UltraPictureBox1
        '
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(25, 24)
        Me.UltraPictureBox1.TabIndex = 2
        '
        'UltraPictureBox6
        '
        Me.UltraPictureBox6.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox6.Location = New System.Drawing.Point(34, 3)
        Me.UltraPictureBox6.Name = "UltraPictureBox6"
        Me.UltraPictureBox6.Size = New System.Drawing.Size(25, 24)
        Me.UltraPictureBox6.TabIndex = 7
        '
        'UltraPictureBox3
        '
        Me.UltraPictureBox3.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox3.Location = New System.Drawing.Point(65, 3)
        Me.UltraPictureBox3.Name = "UltraPictureBox3"
        Me.UltraPictureBox3.Size = New System.Drawing.Size(26, 24)
        Me.UltraPictureBox3.TabIndex = 22
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.btnSaveDefinition)
        Me.UltraGroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UltraGroupBox2.Location = New System.Drawing.Point(0, 351)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(266, 68)
        Me.UltraGroupBox2.TabIndex = 3
        Me.UltraGroupBox2.Text = "Multi Table definitions"
        '
        'btnSaveDefinition
        '
        Me.btnSaveDefinition.Location = New System.Drawing.Point(6, 16)
        Me.btnSaveDefinition.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSaveDefinition.Name = "btnSaveDefinition"
        Me.btnSaveDefinition.Size = New System.Drawing.Size(118, 23)
        Me.btnSaveDefinition.TabIndex = 5
        Me.btnSaveDefinition.Text = "Save Definition As ..."
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Controls.Add(Me.TableLayoutPanel1)
        Me.UltraGroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraGroupBox3.Location = New System.Drawing.Point(0, 107)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(266, 122)
        Me.UltraGroupBox3.TabIndex = 1
        Me.UltraGroupBox3.Text = "Layout options"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.23077!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.76923!))
        Me.TableLayoutPanel1.Controls.Add(Me.UltraCheckEditor1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnUp, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDown, 1, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(260, 103)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'UltraCheckEditor1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.UltraCheckEditor1, 2)
        Me.UltraCheckEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraCheckEditor1.Location = New System.Drawing.Point(3, 3)
        Me.UltraCheckEditor1.Name = "UltraCheckEditor1"
        Me.UltraCheckEditor1.Size = New System.Drawing.Size(254, 18)
        Me.UltraCheckEditor1.TabIndex = 2
        Me.UltraCheckEditor1.Text = "Print table(s) on new page"
        '
        'UltraLabel1
        '
        Appearance3.TextVAlignAsString = "Bottom"
        Me.UltraLabel1.Appearance = Appearance3
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel1.Location = New System.Drawing.Point(3, 41)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(122, 26)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "Move table(s) up/down"
        '
        'btnUp
        '
        Appearance4.Image = My.Resources.Resources.Up
        Appearance4.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance4.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.btnUp.Appearance = Appearance4
        Me.btnUp.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnUp.Location = New System.Drawing.Point(128, 38)
        Me.btnUp.Margin = New System.Windows.Forms.Padding(0)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(32, 32)
        Me.btnUp.TabIndex = 4
        '
        'btnDown
        '
        Appearance5.Image = My.Resources.Resources.Down
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance5.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.btnDown.Appearance = Appearance5
        Me.btnDown.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDown.Location = New System.Drawing.Point(128, 70)
        Me.btnDown.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(32, 33)
        Me.btnDown.TabIndex = 5
        '
        'UltraGroupBox4
        '
        Me.UltraGroupBox4.Controls.Add(Me.TableLayoutPanel2)
        Me.UltraGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraGroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox4.Name = "UltraGroupBox4"
        Me.UltraGroupBox4.Size = New System.Drawing.Size(266, 107)
        Me.UltraGroupBox4.TabIndex = 2
        Me.UltraGroupBox4.Text = "Table output sequence"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.923077!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 93.07692!))
        Me.TableLayoutPanel2.Controls.Add(Me.UltraOptionSet1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel2, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(260, 88)
        Me.TableLayoutPanel2.TabIndex = 3
        '
        'UltraOptionSet1
        '
        Me.UltraOptionSet1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraOptionSet1.CheckedIndex = 0
        Me.TableLayoutPanel2.SetColumnSpan(Me.UltraOptionSet1, 2)
        Me.UltraOptionSet1.Dock = System.Windows.Forms.DockStyle.Fill
        ValueListItem1.DataValue = 0
        ValueListItem1.DisplayText = "Design Function, Type of table"
        ValueListItem2.DataValue = 1
        ValueListItem2.DisplayText = "Type of table, Design Function"
        ValueListItem3.DataValue = 2
        ValueListItem3.DisplayText = "Custom order"
        Me.UltraOptionSet1.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.UltraOptionSet1.Location = New System.Drawing.Point(3, 26)
        Me.UltraOptionSet1.Name = "UltraOptionSet1"
        Me.UltraOptionSet1.Size = New System.Drawing.Size(254, 44)
        Me.UltraOptionSet1.TabIndex = 2
        Me.UltraOptionSet1.Text = "Design Function, Type of table"
        '
        'UltraLabel2
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.UltraLabel2, 2)
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel2.Location = New System.Drawing.Point(3, 6)
        Me.UltraLabel2.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(257, 14)
        Me.UltraLabel2.TabIndex = 0
        Me.UltraLabel2.Text = "Order by:"
        '
        'PRNSELLayoutPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.SplitContainer1)
        Me.HelpTopic = "Multiple_Tables_Print"
        Me.Name = "PRNSELLayoutPage"
        Me.PageInformation = "Set the options for each table by selecting one or more tables (use Ctrl+click)." & Global.Microsoft.VisualBasic.ChrW(10) & "Options set on a function will be applied to all tables within this fun" & _
            "ction."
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
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.UltraCheckEditor1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox4.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.UltraOptionSet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents trList As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UltraCheckEditor1 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents btnDown As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnUp As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGroupBox4 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraOptionSet1 As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents btnSaveDefinition As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraExpandableGroupBox1 As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraPictureBox1 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox2 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox6 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox7 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox3 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox4 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel

End Class
