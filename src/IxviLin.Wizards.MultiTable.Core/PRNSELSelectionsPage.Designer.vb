<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PRNSELSelectionsPage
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.trList = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.UltraExpandableGroupBox1 = New Infragistics.Win.Misc.UltraExpandableGroupBox()
        Me.UltraExpandableGroupBoxPanel1 = New Infragistics.Win.Misc.UltraExpandableGroupBoxPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.RichTextBox6 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox5 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox4 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPictureBox1 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox2 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox3 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox4 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox5 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox6 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox7 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox8 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox9 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraPictureBox10 = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.UltraCheckEditor1 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraOptionSet1 = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox()
        Me.btnSaveDefinition = New Infragistics.Win.Misc.UltraButton()
        Me.btnLoadDefinition = New Infragistics.Win.Misc.UltraButton()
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
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.UltraCheckEditor1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraOptionSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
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
        Me.SplitContainer1.Panel2.Controls.Add(Me.UltraGroupBox3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UltraGroupBox2)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(750, 490)
        Me.SplitContainer1.SplitterDistance = 428
        Me.SplitContainer1.TabIndex = 0
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.Controls.Add(Me.trList)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(428, 490)
        Me.UltraGroupBox1.TabIndex = 0
        Me.UltraGroupBox1.Text = "Available tables for Project ..."
        '
        'trList
        '
        Me.trList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trList.Location = New System.Drawing.Point(3, 16)
        Me.trList.Name = "trList"
        Me.trList.Size = New System.Drawing.Size(422, 471)
        Me.trList.TabIndex = 0
        '
        'UltraExpandableGroupBox1
        '
        Me.UltraExpandableGroupBox1.Controls.Add(Me.UltraExpandableGroupBoxPanel1)
        Me.UltraExpandableGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExpandableGroupBox1.ExpandedSize = New System.Drawing.Size(318, 291)
        Me.UltraExpandableGroupBox1.Location = New System.Drawing.Point(0, 131)
        Me.UltraExpandableGroupBox1.Name = "UltraExpandableGroupBox1"
        Me.UltraExpandableGroupBox1.Size = New System.Drawing.Size(318, 291)
        Me.UltraExpandableGroupBox1.TabIndex = 2
        Me.UltraExpandableGroupBox1.Text = "Legend"
        '
        'UltraExpandableGroupBoxPanel1
        '
        Me.UltraExpandableGroupBoxPanel1.Controls.Add(Me.TableLayoutPanel2)
        Me.UltraExpandableGroupBoxPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExpandableGroupBoxPanel1.Location = New System.Drawing.Point(3, 19)
        Me.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1"
        Me.UltraExpandableGroupBoxPanel1.Size = New System.Drawing.Size(312, 269)
        Me.UltraExpandableGroupBoxPanel1.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox6, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox5, 3, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox4, 3, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox3, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox2, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel4, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel3, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraPictureBox1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraPictureBox2, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraPictureBox3, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraPictureBox4, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraPictureBox5, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraPictureBox6, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraPictureBox7, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraPictureBox8, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraPictureBox9, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraPictureBox10, 2, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel5, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel6, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel7, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox1, 3, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 6
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(312, 269)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'RichTextBox6
        '
        Me.RichTextBox6.BackColor = System.Drawing.Color.White
        Me.RichTextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TableLayoutPanel2.SetColumnSpan(Me.RichTextBox6, 4)
        Me.RichTextBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox6.Location = New System.Drawing.Point(3, 170)
        Me.RichTextBox6.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.RichTextBox6.Name = "RichTextBox6"
        Me.RichTextBox6.ReadOnly = True
        Me.RichTextBox6.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox6.Size = New System.Drawing.Size(306, 96)
        Me.RichTextBox6.TabIndex = 26
        Me.RichTextBox6.Rtf = "{\rtf1\ansi \ul Note:\ulnone  Icon represents input table status (with/without da" & _
    "ta) \b in the current project\b0 . Only tables that match with a corresponding n" & _
    "amed worksheet in the selected Excel file are available.}"
        Me.RichTextBox6.Visible = False
        '
        'RichTextBox5
        '
        Me.RichTextBox5.BackColor = System.Drawing.Color.White
        Me.RichTextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox5.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox5.Location = New System.Drawing.Point(87, 138)
        Me.RichTextBox5.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.RichTextBox5.Name = "RichTextBox5"
        Me.RichTextBox5.ReadOnly = True
        Me.RichTextBox5.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox5.Size = New System.Drawing.Size(222, 19)
        Me.RichTextBox5.TabIndex = 25
        Me.RichTextBox5.Text = "Journal table with data"
        '
        'RichTextBox4
        '
        Me.RichTextBox4.BackColor = System.Drawing.Color.White
        Me.RichTextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox4.Location = New System.Drawing.Point(87, 106)
        Me.RichTextBox4.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.RichTextBox4.Name = "RichTextBox4"
        Me.RichTextBox4.ReadOnly = True
        Me.RichTextBox4.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox4.Size = New System.Drawing.Size(222, 19)
        Me.RichTextBox4.TabIndex = 24
        Me.RichTextBox4.Text = "Status table with data"
        '
        'RichTextBox3
        '
        Me.RichTextBox3.BackColor = System.Drawing.Color.White
        Me.RichTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox3.Location = New System.Drawing.Point(87, 74)
        Me.RichTextBox3.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox3.ReadOnly = True
        Me.RichTextBox3.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox3.Size = New System.Drawing.Size(222, 19)
        Me.RichTextBox3.TabIndex = 23
        Me.RichTextBox3.Text = "Notices table with data"
        '
        'RichTextBox2
        '
        Me.RichTextBox2.BackColor = System.Drawing.Color.White
        Me.RichTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox2.Location = New System.Drawing.Point(87, 42)
        Me.RichTextBox2.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.ReadOnly = True
        Me.RichTextBox2.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox2.Size = New System.Drawing.Size(222, 19)
        Me.RichTextBox2.TabIndex = 22
        Me.RichTextBox2.Text = "Output table with data"
        '
        'UltraLabel4
        '
        Appearance1.ForeColor = System.Drawing.Color.Gray
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel4.Appearance = Appearance1
        Me.UltraLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel4.Location = New System.Drawing.Point(35, 38)
        Me.UltraLabel4.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(17, 23)
        Me.UltraLabel4.TabIndex = 13
        Me.UltraLabel4.Text = "/"
        Me.UltraLabel4.Visible = False
        '
        'UltraLabel3
        '
        Appearance2.ForeColor = System.Drawing.Color.Gray
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel3.Appearance = Appearance2
        Me.UltraLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel3.Location = New System.Drawing.Point(35, 6)
        Me.UltraLabel3.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(17, 23)
        Me.UltraLabel3.TabIndex = 12
        Me.UltraLabel3.Text = "/"
        Me.UltraLabel3.Visible = False
        '
        'UltraPictureBox1
        '
        Me.UltraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.UltraPictureBox1.Name = "UltraPictureBox1"
        Me.UltraPictureBox1.Size = New System.Drawing.Size(26, 26)
        Me.UltraPictureBox1.TabIndex = 2
        '
        'UltraPictureBox2
        '
        Me.UltraPictureBox2.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox2.Location = New System.Drawing.Point(3, 35)
        Me.UltraPictureBox2.Name = "UltraPictureBox2"
        Me.UltraPictureBox2.Size = New System.Drawing.Size(26, 26)
        Me.UltraPictureBox2.TabIndex = 3
        '
        'UltraPictureBox3
        '
        Me.UltraPictureBox3.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox3.Location = New System.Drawing.Point(3, 67)
        Me.UltraPictureBox3.Name = "UltraPictureBox3"
        Me.UltraPictureBox3.Size = New System.Drawing.Size(26, 26)
        Me.UltraPictureBox3.TabIndex = 4
        '
        'UltraPictureBox4
        '
        Me.UltraPictureBox4.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox4.Location = New System.Drawing.Point(3, 99)
        Me.UltraPictureBox4.Name = "UltraPictureBox4"
        Me.UltraPictureBox4.Size = New System.Drawing.Size(26, 26)
        Me.UltraPictureBox4.TabIndex = 5
        '
        'UltraPictureBox5
        '
        Me.UltraPictureBox5.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox5.Location = New System.Drawing.Point(3, 131)
        Me.UltraPictureBox5.Name = "UltraPictureBox5"
        Me.UltraPictureBox5.Size = New System.Drawing.Size(26, 26)
        Me.UltraPictureBox5.TabIndex = 6
        '
        'UltraPictureBox6
        '
        Me.UltraPictureBox6.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox6.Location = New System.Drawing.Point(55, 3)
        Me.UltraPictureBox6.Name = "UltraPictureBox6"
        Me.UltraPictureBox6.Size = New System.Drawing.Size(26, 26)
        Me.UltraPictureBox6.TabIndex = 7
        '
        'UltraPictureBox7
        '
        Me.UltraPictureBox7.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox7.Location = New System.Drawing.Point(55, 35)
        Me.UltraPictureBox7.Name = "UltraPictureBox7"
        Me.UltraPictureBox7.Size = New System.Drawing.Size(26, 26)
        Me.UltraPictureBox7.TabIndex = 8
        '
        'UltraPictureBox8
        '
        Me.UltraPictureBox8.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox8.Location = New System.Drawing.Point(55, 67)
        Me.UltraPictureBox8.Name = "UltraPictureBox8"
        Me.UltraPictureBox8.Size = New System.Drawing.Size(26, 26)
        Me.UltraPictureBox8.TabIndex = 9
        '
        'UltraPictureBox9
        '
        Me.UltraPictureBox9.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox9.Location = New System.Drawing.Point(55, 99)
        Me.UltraPictureBox9.Name = "UltraPictureBox9"
        Me.UltraPictureBox9.Size = New System.Drawing.Size(26, 26)
        Me.UltraPictureBox9.TabIndex = 10
        '
        'UltraPictureBox10
        '
        Me.UltraPictureBox10.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBox10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPictureBox10.Location = New System.Drawing.Point(55, 131)
        Me.UltraPictureBox10.Name = "UltraPictureBox10"
        Me.UltraPictureBox10.Size = New System.Drawing.Size(26, 26)
        Me.UltraPictureBox10.TabIndex = 11
        '
        'UltraLabel5
        '
        Appearance3.ForeColor = System.Drawing.Color.Gray
        Appearance3.TextVAlignAsString = "Middle"
        Me.UltraLabel5.Appearance = Appearance3
        Me.UltraLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel5.Location = New System.Drawing.Point(35, 102)
        Me.UltraLabel5.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(17, 23)
        Me.UltraLabel5.TabIndex = 14
        Me.UltraLabel5.Text = "/"
        Me.UltraLabel5.Visible = False
        '
        'UltraLabel6
        '
        Appearance4.ForeColor = System.Drawing.Color.Gray
        Appearance4.TextVAlignAsString = "Middle"
        Me.UltraLabel6.Appearance = Appearance4
        Me.UltraLabel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel6.Location = New System.Drawing.Point(35, 70)
        Me.UltraLabel6.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(17, 23)
        Me.UltraLabel6.TabIndex = 15
        Me.UltraLabel6.Text = "/"
        Me.UltraLabel6.Visible = False
        '
        'UltraLabel7
        '
        Appearance5.ForeColor = System.Drawing.Color.Gray
        Appearance5.TextVAlignAsString = "Middle"
        Me.UltraLabel7.Appearance = Appearance5
        Me.UltraLabel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel7.Location = New System.Drawing.Point(35, 134)
        Me.UltraLabel7.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(17, 23)
        Me.UltraLabel7.TabIndex = 16
        Me.UltraLabel7.Text = "/"
        Me.UltraLabel7.Visible = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.White
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(87, 10)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox1.Size = New System.Drawing.Size(222, 19)
        Me.RichTextBox1.TabIndex = 21
        Me.RichTextBox1.Text = "Input table with data"
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Controls.Add(Me.TableLayoutPanel1)
        Me.UltraGroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraGroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(318, 131)
        Me.UltraGroupBox3.TabIndex = 1
        Me.UltraGroupBox3.Text = "Selection view"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.923077!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 93.07692!))
        Me.TableLayoutPanel1.Controls.Add(Me.UltraCheckEditor1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraOptionSet1, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(312, 112)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'UltraCheckEditor1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.UltraCheckEditor1, 2)
        Me.UltraCheckEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraCheckEditor1.Location = New System.Drawing.Point(3, 95)
        Me.UltraCheckEditor1.Name = "UltraCheckEditor1"
        Me.UltraCheckEditor1.Size = New System.Drawing.Size(306, 14)
        Me.UltraCheckEditor1.TabIndex = 3
        Me.UltraCheckEditor1.Text = "Show Empty tables"
        '
        'UltraLabel1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.UltraLabel1, 2)
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel1.Location = New System.Drawing.Point(3, 6)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(309, 14)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "Order tables by:"
        '
        'UltraOptionSet1
        '
        Me.UltraOptionSet1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraOptionSet1.CheckedIndex = 0
        Me.TableLayoutPanel1.SetColumnSpan(Me.UltraOptionSet1, 2)
        Me.UltraOptionSet1.Dock = System.Windows.Forms.DockStyle.Fill
        ValueListItem1.DataValue = 0
        ValueListItem1.DisplayText = "Design Function, Type of table"
        ValueListItem2.DataValue = 1
        ValueListItem2.DisplayText = "Type of table, Design Function"
        Me.UltraOptionSet1.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.UltraOptionSet1.Location = New System.Drawing.Point(3, 26)
        Me.UltraOptionSet1.Name = "UltraOptionSet1"
        Me.UltraOptionSet1.Size = New System.Drawing.Size(306, 28)
        Me.UltraOptionSet1.TabIndex = 1
        Me.UltraOptionSet1.Text = "Design Function, Type of table"
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Controls.Add(Me.btnSaveDefinition)
        Me.UltraGroupBox2.Controls.Add(Me.btnLoadDefinition)
        Me.UltraGroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UltraGroupBox2.Location = New System.Drawing.Point(0, 422)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(318, 68)
        Me.UltraGroupBox2.TabIndex = 0
        Me.UltraGroupBox2.Text = "Multi Table definitions"
        '
        'btnSaveDefinition
        '
        Me.btnSaveDefinition.Location = New System.Drawing.Point(6, 39)
        Me.btnSaveDefinition.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSaveDefinition.Name = "btnSaveDefinition"
        Me.btnSaveDefinition.Size = New System.Drawing.Size(118, 23)
        Me.btnSaveDefinition.TabIndex = 6
        Me.btnSaveDefinition.Text = "Save Definition As ..."
        Me.btnSaveDefinition.Visible = False
        '
        'btnLoadDefinition
        '
        Me.btnLoadDefinition.Location = New System.Drawing.Point(6, 16)
        Me.btnLoadDefinition.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLoadDefinition.Name = "btnLoadDefinition"
        Me.btnLoadDefinition.Size = New System.Drawing.Size(118, 23)
        Me.btnLoadDefinition.TabIndex = 5
        Me.btnLoadDefinition.Text = "Load definition"
        '
        'PRNSELSelectionsPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.SplitContainer1)
        Me.HelpTopic = "Multiple_Tables_Print"
        Me.Name = "PRNSELSelectionsPage"
        Me.PageInformation = "Please select the tables to be printed by checking the checkbox next to the table" & _
    " name." & Global.Microsoft.VisualBasic.ChrW(10) & "Click 'Next' to set the options for the selected tables."
        Me.Size = New System.Drawing.Size(750, 490)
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
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.UltraCheckEditor1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraOptionSet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents trList As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents btnLoadDefinition As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraOptionSet1 As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents UltraCheckEditor1 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents btnSaveDefinition As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraExpandableGroupBox1 As Infragistics.Win.Misc.UltraExpandableGroupBox
    Friend WithEvents UltraExpandableGroupBoxPanel1 As Infragistics.Win.Misc.UltraExpandableGroupBoxPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UltraPictureBox1 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox6 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox2 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox3 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox4 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox5 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraPictureBox7 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox8 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox9 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraPictureBox10 As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox5 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox4 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox3 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox6 As System.Windows.Forms.RichTextBox
End Class
