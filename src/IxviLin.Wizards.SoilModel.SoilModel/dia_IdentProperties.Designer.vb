<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dia_IdentProperties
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New Infragistics.Win.Misc.UltraButton()
        Me.btn_Apply = New Infragistics.Win.Misc.UltraButton()
        Me.Cancel_Button = New Infragistics.Win.Misc.UltraButton()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.RichTextBox11 = New System.Windows.Forms.RichTextBox()
        Me.lblDimDiaOut = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox4 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox5 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox6 = New System.Windows.Forms.RichTextBox()
        Me.lbl_IdentName = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_PipeAxisZ = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_PipeDiameter = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_WallThickness = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_NodeNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_GroundLevel = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_WaterLevel = New Infragistics.Win.Misc.UltraLabel()
        Me.btn_Change = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_AssignedProfiles = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_IsVertical = New Infragistics.Win.Misc.UltraLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_Apply, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(82, 280)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(219, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(66, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'btn_Apply
        '
        Me.btn_Apply.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_Apply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_Apply.Enabled = False
        Me.btn_Apply.Location = New System.Drawing.Point(149, 3)
        Me.btn_Apply.Name = "btn_Apply"
        Me.btn_Apply.Size = New System.Drawing.Size(67, 23)
        Me.btn_Apply.TabIndex = 2
        Me.btn_Apply.Text = "Apply"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(66, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 39.56044!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.43956!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox11, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDimDiaOut, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel2, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel3, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel4, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel5, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel6, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox1, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox2, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox3, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox4, 2, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox5, 2, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox6, 2, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_IdentName, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_PipeAxisZ, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_PipeDiameter, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_WallThickness, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_NodeNumber, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_GroundLevel, 1, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_WaterLevel, 1, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.btn_Change, 1, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel7, 0, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_AssignedProfiles, 1, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel8, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_IsVertical, 1, 7)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 10
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 53.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(298, 271)
        Me.TableLayoutPanel2.TabIndex = 105
        '
        'RichTextBox11
        '
        Me.RichTextBox11.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox11.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox11.Enabled = False
        Me.RichTextBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox11.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox11.Location = New System.Drawing.Point(273, 6)
        Me.RichTextBox11.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox11.Name = "RichTextBox11"
        Me.RichTextBox11.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox11.Size = New System.Drawing.Size(25, 14)
        Me.RichTextBox11.TabIndex = 103
        Me.RichTextBox11.Text = ""
        '
        'lblDimDiaOut
        '
        Me.lblDimDiaOut.Location = New System.Drawing.Point(3, 6)
        Me.lblDimDiaOut.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lblDimDiaOut.Name = "lblDimDiaOut"
        Me.lblDimDiaOut.Size = New System.Drawing.Size(91, 14)
        Me.lblDimDiaOut.TabIndex = 57
        Me.lblDimDiaOut.Text = "Ident name:"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(3, 29)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(91, 14)
        Me.UltraLabel1.TabIndex = 104
        Me.UltraLabel1.Text = "Pipe axis-z:"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(3, 52)
        Me.UltraLabel2.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(91, 14)
        Me.UltraLabel2.TabIndex = 105
        Me.UltraLabel2.Text = "Pipe diameter:"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(3, 75)
        Me.UltraLabel3.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(91, 14)
        Me.UltraLabel3.TabIndex = 106
        Me.UltraLabel3.Text = "Wall thickness:"
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(3, 98)
        Me.UltraLabel4.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(91, 14)
        Me.UltraLabel4.TabIndex = 107
        Me.UltraLabel4.Text = "Node number:"
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Location = New System.Drawing.Point(3, 121)
        Me.UltraLabel5.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(91, 14)
        Me.UltraLabel5.TabIndex = 108
        Me.UltraLabel5.Text = "Ground level:"
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Location = New System.Drawing.Point(3, 144)
        Me.UltraLabel6.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(91, 14)
        Me.UltraLabel6.TabIndex = 109
        Me.UltraLabel6.Text = "Water level:"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Enabled = False
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox1.Location = New System.Drawing.Point(273, 29)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox1.Size = New System.Drawing.Size(25, 14)
        Me.RichTextBox1.TabIndex = 118
        Me.RichTextBox1.Text = ""
        '
        'RichTextBox2
        '
        Me.RichTextBox2.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox2.Enabled = False
        Me.RichTextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox2.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox2.Location = New System.Drawing.Point(273, 52)
        Me.RichTextBox2.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox2.Size = New System.Drawing.Size(25, 14)
        Me.RichTextBox2.TabIndex = 119
        Me.RichTextBox2.Text = ""
        '
        'RichTextBox3
        '
        Me.RichTextBox3.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox3.Enabled = False
        Me.RichTextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox3.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox3.Location = New System.Drawing.Point(273, 75)
        Me.RichTextBox3.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox3.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox3.Size = New System.Drawing.Size(25, 14)
        Me.RichTextBox3.TabIndex = 120
        Me.RichTextBox3.Text = ""
        '
        'RichTextBox4
        '
        Me.RichTextBox4.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox4.Enabled = False
        Me.RichTextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox4.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox4.Location = New System.Drawing.Point(273, 98)
        Me.RichTextBox4.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox4.Name = "RichTextBox4"
        Me.RichTextBox4.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox4.Size = New System.Drawing.Size(25, 14)
        Me.RichTextBox4.TabIndex = 121
        Me.RichTextBox4.Text = ""
        '
        'RichTextBox5
        '
        Me.RichTextBox5.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox5.Enabled = False
        Me.RichTextBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox5.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox5.Location = New System.Drawing.Point(273, 121)
        Me.RichTextBox5.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox5.Name = "RichTextBox5"
        Me.RichTextBox5.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox5.Size = New System.Drawing.Size(25, 14)
        Me.RichTextBox5.TabIndex = 122
        Me.RichTextBox5.Text = ""
        '
        'RichTextBox6
        '
        Me.RichTextBox6.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox6.Enabled = False
        Me.RichTextBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox6.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox6.Location = New System.Drawing.Point(273, 144)
        Me.RichTextBox6.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox6.Name = "RichTextBox6"
        Me.RichTextBox6.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox6.Size = New System.Drawing.Size(25, 14)
        Me.RichTextBox6.TabIndex = 123
        Me.RichTextBox6.Text = ""
        '
        'lbl_IdentName
        '
        Me.lbl_IdentName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_IdentName.Location = New System.Drawing.Point(111, 6)
        Me.lbl_IdentName.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_IdentName.Name = "lbl_IdentName"
        Me.lbl_IdentName.Size = New System.Drawing.Size(159, 14)
        Me.lbl_IdentName.TabIndex = 126
        Me.lbl_IdentName.Text = "Ident name:"
        '
        'lbl_PipeAxisZ
        '
        Me.lbl_PipeAxisZ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_PipeAxisZ.Location = New System.Drawing.Point(111, 29)
        Me.lbl_PipeAxisZ.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_PipeAxisZ.Name = "lbl_PipeAxisZ"
        Me.lbl_PipeAxisZ.Size = New System.Drawing.Size(159, 14)
        Me.lbl_PipeAxisZ.TabIndex = 125
        Me.lbl_PipeAxisZ.Text = "Ident name:"
        '
        'lbl_PipeDiameter
        '
        Me.lbl_PipeDiameter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_PipeDiameter.Location = New System.Drawing.Point(111, 52)
        Me.lbl_PipeDiameter.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_PipeDiameter.Name = "lbl_PipeDiameter"
        Me.lbl_PipeDiameter.Size = New System.Drawing.Size(159, 14)
        Me.lbl_PipeDiameter.TabIndex = 127
        Me.lbl_PipeDiameter.Text = "Ident name:"
        '
        'lbl_WallThickness
        '
        Me.lbl_WallThickness.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_WallThickness.Location = New System.Drawing.Point(111, 75)
        Me.lbl_WallThickness.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_WallThickness.Name = "lbl_WallThickness"
        Me.lbl_WallThickness.Size = New System.Drawing.Size(159, 14)
        Me.lbl_WallThickness.TabIndex = 128
        Me.lbl_WallThickness.Text = "Ident name:"
        '
        'lbl_NodeNumber
        '
        Me.lbl_NodeNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_NodeNumber.Location = New System.Drawing.Point(111, 98)
        Me.lbl_NodeNumber.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_NodeNumber.Name = "lbl_NodeNumber"
        Me.lbl_NodeNumber.Size = New System.Drawing.Size(159, 14)
        Me.lbl_NodeNumber.TabIndex = 129
        Me.lbl_NodeNumber.Text = "Ident name:"
        '
        'lbl_GroundLevel
        '
        Me.lbl_GroundLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_GroundLevel.Location = New System.Drawing.Point(111, 121)
        Me.lbl_GroundLevel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_GroundLevel.Name = "lbl_GroundLevel"
        Me.lbl_GroundLevel.Size = New System.Drawing.Size(159, 14)
        Me.lbl_GroundLevel.TabIndex = 130
        Me.lbl_GroundLevel.Text = "Ident name:"
        '
        'lbl_WaterLevel
        '
        Me.lbl_WaterLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_WaterLevel.Location = New System.Drawing.Point(111, 144)
        Me.lbl_WaterLevel.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_WaterLevel.Name = "lbl_WaterLevel"
        Me.lbl_WaterLevel.Size = New System.Drawing.Size(159, 14)
        Me.lbl_WaterLevel.TabIndex = 131
        Me.lbl_WaterLevel.Text = "Ident name:"
        '
        'btn_Change
        '
        Me.btn_Change.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Change.Location = New System.Drawing.Point(155, 240)
        Me.btn_Change.Name = "btn_Change"
        Me.btn_Change.Size = New System.Drawing.Size(115, 23)
        Me.btn_Change.TabIndex = 135
        Me.btn_Change.Text = "Change profile(s)..."
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Location = New System.Drawing.Point(3, 190)
        Me.UltraLabel7.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(102, 15)
        Me.UltraLabel7.TabIndex = 110
        Me.UltraLabel7.Text = "Assigned profile(s):"
        '
        'lbl_AssignedProfiles
        '
        Me.lbl_AssignedProfiles.Location = New System.Drawing.Point(111, 190)
        Me.lbl_AssignedProfiles.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_AssignedProfiles.Name = "lbl_AssignedProfiles"
        Me.lbl_AssignedProfiles.Size = New System.Drawing.Size(150, 44)
        Me.lbl_AssignedProfiles.TabIndex = 132
        Me.lbl_AssignedProfiles.Text = "Ident name:"
        '
        'UltraLabel8
        '
        Me.UltraLabel8.Location = New System.Drawing.Point(3, 167)
        Me.UltraLabel8.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(102, 14)
        Me.UltraLabel8.TabIndex = 136
        Me.UltraLabel8.Text = "Vertical calculation:"
        '
        'lbl_IsVertical
        '
        Me.lbl_IsVertical.Location = New System.Drawing.Point(111, 167)
        Me.lbl_IsVertical.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_IsVertical.Name = "lbl_IsVertical"
        Me.lbl_IsVertical.Size = New System.Drawing.Size(150, 14)
        Me.lbl_IsVertical.TabIndex = 137
        Me.lbl_IsVertical.Text = "Ident name:"
        '
        'dia_IdentProperties
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(304, 311)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dia_IdentProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dia_IdentProperties"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Cancel_Button As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RichTextBox11 As System.Windows.Forms.RichTextBox
    Friend WithEvents lblDimDiaOut As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox3 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox4 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox5 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox6 As System.Windows.Forms.RichTextBox
    Friend WithEvents lbl_IdentName As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_PipeAxisZ As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_PipeDiameter As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_WallThickness As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_NodeNumber As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_GroundLevel As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_WaterLevel As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_AssignedProfiles As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btn_Apply As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btn_Change As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_IsVertical As Infragistics.Win.Misc.UltraLabel
End Class
