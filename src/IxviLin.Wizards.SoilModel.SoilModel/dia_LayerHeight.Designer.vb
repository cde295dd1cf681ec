<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dia_LayerHeight
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New Infragistics.Win.Misc.UltraButton()
        Me.Cancel_Button = New Infragistics.Win.Misc.UltraButton()
        Me.lblDimDiaOut = New Infragistics.Win.Misc.UltraLabel()
        Me.txx0_LayerHeight = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.RichTextBox11 = New System.Windows.Forms.RichTextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSoilType = New Infragistics.Win.Misc.UltraLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.txx0_LayerHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 54)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(155, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(5, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(82, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lblDimDiaOut
        '
        Me.lblDimDiaOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDimDiaOut.Location = New System.Drawing.Point(3, 30)
        Me.lblDimDiaOut.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lblDimDiaOut.Name = "lblDimDiaOut"
        Me.lblDimDiaOut.Size = New System.Drawing.Size(40, 15)
        Me.lblDimDiaOut.TabIndex = 57
        Me.lblDimDiaOut.Text = "Height"
        '
        'txx0_LayerHeight
        '
        Me.txx0_LayerHeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txx0_LayerHeight.Location = New System.Drawing.Point(49, 27)
        Me.txx0_LayerHeight.Name = "txx0_LayerHeight"
        Me.txx0_LayerHeight.Size = New System.Drawing.Size(69, 21)
        Me.txx0_LayerHeight.TabIndex = 56
        '
        'RichTextBox11
        '
        Me.RichTextBox11.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox11.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox11.Enabled = False
        Me.RichTextBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox11.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox11.Location = New System.Drawing.Point(121, 30)
        Me.RichTextBox11.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox11.Name = "RichTextBox11"
        Me.RichTextBox11.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox11.Size = New System.Drawing.Size(64, 15)
        Me.RichTextBox11.TabIndex = 103
        Me.RichTextBox11.Text = ""
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 38.39286!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 61.60714!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 63.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lblSoilType, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox11, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txx0_LayerHeight, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDimDiaOut, 0, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(185, 48)
        Me.TableLayoutPanel2.TabIndex = 104
        '
        'lblSoilType
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.lblSoilType, 3)
        Me.lblSoilType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSoilType.Location = New System.Drawing.Point(3, 6)
        Me.lblSoilType.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lblSoilType.Name = "lblSoilType"
        Me.lblSoilType.Size = New System.Drawing.Size(179, 15)
        Me.lblSoilType.TabIndex = 104
        Me.lblSoilType.Text = "Soil type"
        '
        'dia_LayerHeight
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(194, 87)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dia_LayerHeight"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Layer height"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.txx0_LayerHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Cancel_Button As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblDimDiaOut As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txx0_LayerHeight As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents RichTextBox11 As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSoilType As Infragistics.Win.Misc.UltraLabel

End Class
