<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dia_SectionProperties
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
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox4 = New System.Windows.Forms.RichTextBox()
        Me.lbl_BeginNode = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_EndNode = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_NrOfElements = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_SectionDefined = New Infragistics.Win.Misc.UltraLabel()
        Me.lbl_BreakUpReasons = New Infragistics.Win.Misc.UltraLabel()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(87, 199)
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
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 43.84615!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 56.15385!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox11, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDimDiaOut, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel2, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel3, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel4, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox1, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox2, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox3, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox4, 2, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_BeginNode, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_EndNode, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_NrOfElements, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_SectionDefined, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_BreakUpReasons, 1, 4)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(303, 193)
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
        Me.RichTextBox11.Location = New System.Drawing.Point(278, 6)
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
        Me.lblDimDiaOut.Text = "Begin node:"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(3, 29)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(91, 14)
        Me.UltraLabel1.TabIndex = 104
        Me.UltraLabel1.Text = "End node:"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(3, 52)
        Me.UltraLabel2.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(91, 14)
        Me.UltraLabel2.TabIndex = 105
        Me.UltraLabel2.Text = "Nr. of elements:"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(3, 75)
        Me.UltraLabel3.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(91, 14)
        Me.UltraLabel3.TabIndex = 106
        Me.UltraLabel3.Text = "Section defined:"
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(3, 98)
        Me.UltraLabel4.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(116, 42)
        Me.UltraLabel4.TabIndex = 107
        Me.UltraLabel4.Text = "Section break up reasons:"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Enabled = False
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox1.Location = New System.Drawing.Point(278, 29)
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
        Me.RichTextBox2.Location = New System.Drawing.Point(278, 52)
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
        Me.RichTextBox3.Location = New System.Drawing.Point(278, 75)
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
        Me.RichTextBox4.Location = New System.Drawing.Point(278, 98)
        Me.RichTextBox4.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox4.Name = "RichTextBox4"
        Me.RichTextBox4.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox4.Size = New System.Drawing.Size(25, 92)
        Me.RichTextBox4.TabIndex = 121
        Me.RichTextBox4.Text = ""
        '
        'lbl_BeginNode
        '
        Me.lbl_BeginNode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_BeginNode.Location = New System.Drawing.Point(125, 6)
        Me.lbl_BeginNode.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_BeginNode.Name = "lbl_BeginNode"
        Me.lbl_BeginNode.Size = New System.Drawing.Size(150, 14)
        Me.lbl_BeginNode.TabIndex = 126
        Me.lbl_BeginNode.Text = "Ident name:"
        '
        'lbl_EndNode
        '
        Me.lbl_EndNode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_EndNode.Location = New System.Drawing.Point(125, 29)
        Me.lbl_EndNode.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_EndNode.Name = "lbl_EndNode"
        Me.lbl_EndNode.Size = New System.Drawing.Size(150, 14)
        Me.lbl_EndNode.TabIndex = 125
        Me.lbl_EndNode.Text = "Ident name:"
        '
        'lbl_NrOfElements
        '
        Me.lbl_NrOfElements.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_NrOfElements.Location = New System.Drawing.Point(125, 52)
        Me.lbl_NrOfElements.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_NrOfElements.Name = "lbl_NrOfElements"
        Me.lbl_NrOfElements.Size = New System.Drawing.Size(150, 14)
        Me.lbl_NrOfElements.TabIndex = 127
        Me.lbl_NrOfElements.Text = "Ident name:"
        '
        'lbl_SectionDefined
        '
        Me.lbl_SectionDefined.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_SectionDefined.Location = New System.Drawing.Point(125, 75)
        Me.lbl_SectionDefined.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_SectionDefined.Name = "lbl_SectionDefined"
        Me.lbl_SectionDefined.Size = New System.Drawing.Size(150, 14)
        Me.lbl_SectionDefined.TabIndex = 128
        Me.lbl_SectionDefined.Text = "Ident name:"
        '
        'lbl_BreakUpReasons
        '
        Me.lbl_BreakUpReasons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_BreakUpReasons.Location = New System.Drawing.Point(125, 98)
        Me.lbl_BreakUpReasons.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lbl_BreakUpReasons.Name = "lbl_BreakUpReasons"
        Me.lbl_BreakUpReasons.Size = New System.Drawing.Size(150, 92)
        Me.lbl_BreakUpReasons.TabIndex = 129
        Me.lbl_BreakUpReasons.Text = "Ident name:"
        '
        'dia_SectionProperties
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(309, 230)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dia_SectionProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dia_SectionProperties"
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
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox3 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox4 As System.Windows.Forms.RichTextBox
    Friend WithEvents lbl_BeginNode As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_EndNode As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_NrOfElements As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_SectionDefined As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lbl_BreakUpReasons As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btn_Apply As Infragistics.Win.Misc.UltraButton
End Class
