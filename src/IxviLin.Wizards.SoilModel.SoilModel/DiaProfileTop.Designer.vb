<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class DiaProfileTop
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnOK = New Infragistics.Win.Misc.UltraButton
        Me.btnCancel = New Infragistics.Win.Misc.UltraButton
        Me.lblDimDiaOut = New Infragistics.Win.Misc.UltraLabel
        Me.textProfileTop = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.RichTextBox11 = New System.Windows.Forms.RichTextBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.lblSoilType = New Infragistics.Win.Misc.UltraLabel
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.textProfileTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 54)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(155, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.Location = New System.Drawing.Point(5, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(67, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(82, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(67, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'lblDimDiaOut
        '
        Me.lblDimDiaOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDimDiaOut.Location = New System.Drawing.Point(3, 30)
        Me.lblDimDiaOut.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lblDimDiaOut.Name = "lblDimDiaOut"
        Me.lblDimDiaOut.Size = New System.Drawing.Size(39, 15)
        Me.lblDimDiaOut.TabIndex = 57
        Me.lblDimDiaOut.Text = "z-value"
        '
        'textProfileTop
        '
        Me.textProfileTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.textProfileTop.Location = New System.Drawing.Point(48, 27)
        Me.textProfileTop.Name = "textProfileTop"
        Me.textProfileTop.Size = New System.Drawing.Size(39, 21)
        Me.textProfileTop.TabIndex = 56
        '
        'RichTextBox11
        '
        Me.RichTextBox11.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox11.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox11.Enabled = False
        Me.RichTextBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox11.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox11.Location = New System.Drawing.Point(90, 30)
        Me.RichTextBox11.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox11.Name = "RichTextBox11"
        Me.RichTextBox11.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox11.Size = New System.Drawing.Size(65, 15)
        Me.RichTextBox11.TabIndex = 103
        Me.RichTextBox11.Text = ""
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.53764!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.46236!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lblSoilType, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichTextBox11, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.textProfileTop, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDimDiaOut, 0, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(155, 48)
        Me.TableLayoutPanel2.TabIndex = 104
        '
        'lblSoilType
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.lblSoilType, 3)
        Me.lblSoilType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSoilType.Location = New System.Drawing.Point(3, 6)
        Me.lblSoilType.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.lblSoilType.Name = "lblSoilType"
        Me.lblSoilType.Size = New System.Drawing.Size(149, 15)
        Me.lblSoilType.TabIndex = 104
        Me.lblSoilType.Text = "Profile top fixed at ..."
        '
        'DiaProfileTop
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(161, 87)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DiaProfileTop"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Profile top"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.textProfileTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblDimDiaOut As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents textProfileTop As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents RichTextBox11 As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSoilType As Infragistics.Win.Misc.UltraLabel
End Class
