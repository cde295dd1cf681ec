<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dia_IdentProfiles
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
      Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
      Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
      Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
      Me.OK_Button = New Infragistics.Win.Misc.UltraButton()
      Me.Cancel_Button = New Infragistics.Win.Misc.UltraButton()
      Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
      Me.UltraComboEditor2 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
      Me.UltraComboEditor1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
      Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
      Me.UltraOptionSet1 = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
      Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
      Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
      Me.TableLayoutPanel1.SuspendLayout()
      Me.TableLayoutPanel2.SuspendLayout()
      CType(Me.UltraComboEditor2, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.UltraComboEditor1, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.UltraOptionSet1, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'TableLayoutPanel1
      '
      Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.TableLayoutPanel1.ColumnCount = 2
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
      Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
      Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
      Me.TableLayoutPanel1.Location = New System.Drawing.Point(213, 117)
      Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
      Me.TableLayoutPanel1.RowCount = 1
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
      Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
      Me.TableLayoutPanel1.TabIndex = 0
      '
      'OK_Button
      '
      Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.OK_Button.Location = New System.Drawing.Point(3, 3)
      Me.OK_Button.Name = "OK_Button"
      Me.OK_Button.Size = New System.Drawing.Size(67, 23)
      Me.OK_Button.TabIndex = 0
      Me.OK_Button.Text = "OK"
      '
      'Cancel_Button
      '
      Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
      Me.Cancel_Button.Name = "Cancel_Button"
      Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
      Me.Cancel_Button.TabIndex = 1
      Me.Cancel_Button.Text = "Cancel"
      '
      'TableLayoutPanel2
      '
      Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.TableLayoutPanel2.ColumnCount = 2
      Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 63.47305!))
      Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.52695!))
      Me.TableLayoutPanel2.Controls.Add(Me.UltraComboEditor2, 1, 3)
      Me.TableLayoutPanel2.Controls.Add(Me.UltraComboEditor1, 1, 2)
      Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel3, 0, 3)
      Me.TableLayoutPanel2.Controls.Add(Me.UltraOptionSet1, 0, 1)
      Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel2, 0, 2)
      Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel1, 0, 0)
      Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
      Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
      Me.TableLayoutPanel2.RowCount = 4
      Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
      Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
      Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
      Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
      Me.TableLayoutPanel2.Size = New System.Drawing.Size(356, 110)
      Me.TableLayoutPanel2.TabIndex = 6
      '
      'UltraComboEditor2
      '
      Me.UltraComboEditor2.Dock = System.Windows.Forms.DockStyle.Fill
      Me.UltraComboEditor2.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
      Me.UltraComboEditor2.Location = New System.Drawing.Point(228, 88)
      Me.UltraComboEditor2.Name = "UltraComboEditor2"
      Me.UltraComboEditor2.Size = New System.Drawing.Size(125, 21)
      Me.UltraComboEditor2.TabIndex = 8
      '
      'UltraComboEditor1
      '
      Me.UltraComboEditor1.Dock = System.Windows.Forms.DockStyle.Fill
      Me.UltraComboEditor1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
      Me.UltraComboEditor1.Location = New System.Drawing.Point(228, 63)
      Me.UltraComboEditor1.Name = "UltraComboEditor1"
      Me.UltraComboEditor1.Size = New System.Drawing.Size(125, 21)
      Me.UltraComboEditor1.TabIndex = 7
      '
      'UltraLabel3
      '
      Me.UltraLabel3.Dock = System.Windows.Forms.DockStyle.Fill
      Me.UltraLabel3.Location = New System.Drawing.Point(3, 88)
      Me.UltraLabel3.Name = "UltraLabel3"
      Me.UltraLabel3.Size = New System.Drawing.Size(219, 19)
      Me.UltraLabel3.TabIndex = 7
      Me.UltraLabel3.Text = "Profile assigned after ident:"
      '
      'UltraOptionSet1
      '
      Me.UltraOptionSet1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
      Me.TableLayoutPanel2.SetColumnSpan(Me.UltraOptionSet1, 2)
      ValueListItem9.DataValue = 0
      ValueListItem9.DisplayText = "Continuous"
      ValueListItem10.DataValue = 1
      ValueListItem10.DisplayText = "Discontinuous"
      Me.UltraOptionSet1.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem9, ValueListItem10})
      Me.UltraOptionSet1.ItemSpacingHorizontal = 50
      Me.UltraOptionSet1.Location = New System.Drawing.Point(3, 28)
      Me.UltraOptionSet1.Name = "UltraOptionSet1"
      Me.UltraOptionSet1.Size = New System.Drawing.Size(219, 16)
      Me.UltraOptionSet1.TabIndex = 1
      '
      'UltraLabel2
      '
      Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Fill
      Me.UltraLabel2.Location = New System.Drawing.Point(3, 63)
      Me.UltraLabel2.Name = "UltraLabel2"
      Me.UltraLabel2.Size = New System.Drawing.Size(219, 19)
      Me.UltraLabel2.TabIndex = 5
      Me.UltraLabel2.Text = "Profile assigned at ident:"
      '
      'UltraLabel1
      '
      Me.TableLayoutPanel2.SetColumnSpan(Me.UltraLabel1, 2)
      Me.UltraLabel1.Location = New System.Drawing.Point(3, 3)
      Me.UltraLabel1.Name = "UltraLabel1"
      Me.UltraLabel1.Size = New System.Drawing.Size(200, 17)
      Me.UltraLabel1.TabIndex = 3
      Me.UltraLabel1.Text = "Select the appropriate soil pipe path"
      '
      'dia_IdentProfiles
      '
      Me.AcceptButton = Me.OK_Button
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.CancelButton = Me.Cancel_Button
      Me.ClientSize = New System.Drawing.Size(361, 149)
      Me.Controls.Add(Me.TableLayoutPanel2)
      Me.Controls.Add(Me.TableLayoutPanel1)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.KeyPreview = True
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "dia_IdentProfiles"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Ident profile(s)"
      Me.TableLayoutPanel1.ResumeLayout(False)
      Me.TableLayoutPanel2.ResumeLayout(False)
      Me.TableLayoutPanel2.PerformLayout()
      CType(Me.UltraComboEditor2, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.UltraComboEditor1, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.UltraOptionSet1, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents OK_Button As Infragistics.Win.Misc.UltraButton
  Friend WithEvents Cancel_Button As Infragistics.Win.Misc.UltraButton
  Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraOptionSet1 As Infragistics.Win.UltraWinEditors.UltraOptionSet
  Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraComboEditor2 As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Friend WithEvents UltraComboEditor1 As Infragistics.Win.UltraWinEditors.UltraComboEditor

End Class
