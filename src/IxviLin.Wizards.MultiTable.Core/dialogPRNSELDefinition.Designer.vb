<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dialogPRNSELDefinition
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
        Dim UltraLabel1_Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraListBar1_Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Group1 As Infragistics.Win.UltraWinListBar.Group = New Infragistics.Win.UltraWinListBar.Group(True)
        Dim Item1 As Infragistics.Win.UltraWinListBar.Item = New Infragistics.Win.UltraWinListBar.Item()
        Dim Primary_Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Item2 As Infragistics.Win.UltraWinListBar.Item = New Infragistics.Win.UltraWinListBar.Item()
        Dim Secondary_Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dialogPRNSELDefinition))
        Me.btnOK = New Infragistics.Win.Misc.UltraButton()
        Me.Cancel_Button = New Infragistics.Win.Misc.UltraButton()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.UltraComboEditor3 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraComboEditor2 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraComboEditor1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraListView1 = New Infragistics.Win.UltraWinListView.UltraListView()
        Me.UltraListBar1 = New Infragistics.Win.UltraWinListBar.UltraListBar()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.UltraComboEditor3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraComboEditor2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraComboEditor1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraListView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraListBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(444, 220)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(67, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "Open"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(444, 249)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 5
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 87.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 14.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 73.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.UltraComboEditor3, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Cancel_Button, 4, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnOK, 4, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraComboEditor2, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraComboEditor1, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel3, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel2, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraLabel1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraListView1, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.UltraListBar1, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(8, 8)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(514, 275)
        Me.TableLayoutPanel2.TabIndex = 6
        '
        'UltraComboEditor3
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.UltraComboEditor3, 2)
        Me.UltraComboEditor3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraComboEditor3.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.UltraComboEditor3.Location = New System.Drawing.Point(90, 3)
        Me.UltraComboEditor3.Name = "UltraComboEditor3"
        Me.UltraComboEditor3.Size = New System.Drawing.Size(334, 21)
        Me.UltraComboEditor3.TabIndex = 9
        '
        'UltraComboEditor2
        '
        Me.UltraComboEditor2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraComboEditor2.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.UltraComboEditor2.Location = New System.Drawing.Point(194, 249)
        Me.UltraComboEditor2.Name = "UltraComboEditor2"
        Me.UltraComboEditor2.Size = New System.Drawing.Size(230, 21)
        Me.UltraComboEditor2.TabIndex = 8
        '
        'UltraComboEditor1
        '
        Me.UltraComboEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraComboEditor1.Location = New System.Drawing.Point(194, 220)
        Me.UltraComboEditor1.Name = "UltraComboEditor1"
        Me.UltraComboEditor1.Size = New System.Drawing.Size(230, 21)
        Me.UltraComboEditor1.TabIndex = 7
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel3.Location = New System.Drawing.Point(90, 252)
        Me.UltraLabel3.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(98, 20)
        Me.UltraLabel3.TabIndex = 7
        Me.UltraLabel3.Text = "Definitions of type:"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel2.Location = New System.Drawing.Point(90, 223)
        Me.UltraLabel2.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(98, 20)
        Me.UltraLabel2.TabIndex = 5
        Me.UltraLabel2.Text = "Definition name:"
        '
        'UltraLabel1
        '
        UltraLabel1_Appearance.TextHAlignAsString = "Right"
        Me.UltraLabel1.Appearance = UltraLabel1_Appearance
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel1.Location = New System.Drawing.Point(3, 6)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(81, 20)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "Look in:"
        '
        'UltraListView1
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.UltraListView1, 4)
        Me.UltraListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraListView1.Location = New System.Drawing.Point(90, 32)
        Me.UltraListView1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 8)
        Me.UltraListView1.Name = "UltraListView1"
        Me.UltraListView1.Size = New System.Drawing.Size(421, 177)
        Me.UltraListView1.TabIndex = 10
        Me.UltraListView1.Text = "UltraListView1"
        Me.UltraListView1.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Tiles
        '
        'UltraListBar1
        '
        UltraListBar1_Appearance.BackColor = System.Drawing.SystemColors.ControlLight
        Me.UltraListBar1.Appearance = UltraListBar1_Appearance
        Me.UltraListBar1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraListBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraListBar1.GroupHeadersVisible = False
        Primary_Appearance.Image = My.Resources.Feature_Primary_32
        Item1.Appearance = Primary_Appearance
        Item1.Text = "Primary Database"
        Secondary_Appearance.Image = My.Resources.Feature_Secondary_32
        Item2.Appearance = Secondary_Appearance
        Item2.Text = "Secondary Database"
        Group1.Items.Add(Item1)
        Group1.Items.Add(Item2)
        Me.UltraListBar1.Groups.Add(Group1)
        Me.UltraListBar1.Location = New System.Drawing.Point(3, 32)
        Me.UltraListBar1.Name = "UltraListBar1"
        Me.TableLayoutPanel2.SetRowSpan(Me.UltraListBar1, 3)
        Me.UltraListBar1.Size = New System.Drawing.Size(81, 240)
        Me.UltraListBar1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[False]
        '
        'dialogPRNSELDefinition
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(530, 291)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dialogPRNSELDefinition"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Open Multi Table Definition"
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.UltraComboEditor3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraComboEditor2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraComboEditor1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraListView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraListBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Cancel_Button As Infragistics.Win.Misc.UltraButton
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraComboEditor2 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraComboEditor1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraComboEditor3 As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraListView1 As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents UltraListBar1 As Infragistics.Win.UltraWinListBar.UltraListBar
End Class
