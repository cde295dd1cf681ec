<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardPageTree
    Inherits IxviLin.Wizards.Core.WizardPage

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim UltraTreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim UltraTreeNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.grp_ItemList = New Infragistics.Win.Misc.UltraGroupBox
        Me.trList = New Infragistics.Win.UltraWinTree.UltraTree
        Me.ListContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.TSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.TCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.TDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.TEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.TNew = New System.Windows.Forms.ToolStripMenuItem
        Me.grp_Properties = New Infragistics.Win.Misc.UltraGroupBox
        Me.pnlItem = New System.Windows.Forms.Panel
        Me.pnlControls = New System.Windows.Forms.Panel
        Me.btnEdit = New Infragistics.Win.Misc.UltraButton
        Me.btnCopy = New Infragistics.Win.Misc.UltraButton
        Me.btnNew = New Infragistics.Win.Misc.UltraButton
        Me.btnDelete = New Infragistics.Win.Misc.UltraButton
        Me.UserTouched = New IxviLin.Wizards.Core.UserTouchedProvider
        Me.RequiredFields = New IxviLin.Wizards.Core.RequiredFieldProvider
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.grp_ItemList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_ItemList.SuspendLayout()
        CType(Me.trList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ListContextMenu.SuspendLayout()
        CType(Me.grp_Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Properties.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.grp_ItemList)
        Me.SplitContainer2.Panel1MinSize = 170
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.grp_Properties)
        Me.SplitContainer2.Panel2MinSize = 100
        Me.SplitContainer2.Size = New System.Drawing.Size(750, 400)
        Me.SplitContainer2.SplitterDistance = 250
        Me.SplitContainer2.TabIndex = 2
        '
        'grp_ItemList
        '
        Me.grp_ItemList.ContentPadding.Bottom = 3
        Me.grp_ItemList.ContentPadding.Left = 3
        Me.grp_ItemList.ContentPadding.Right = 3
        Me.grp_ItemList.ContentPadding.Top = 3
        Me.grp_ItemList.Controls.Add(Me.trList)
        Me.grp_ItemList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grp_ItemList.Location = New System.Drawing.Point(0, 0)
        Me.grp_ItemList.Name = "grp_ItemList"
        Me.grp_ItemList.Size = New System.Drawing.Size(297, 400)
        Me.grp_ItemList.TabIndex = 20
        Me.grp_ItemList.Text = "List of ..."
        '
        'trList
        '
        Me.trList.AllowDrop = True
        Me.trList.ContextMenuStrip = Me.ListContextMenu
        Me.trList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trList.HideSelection = False
        Me.trList.Location = New System.Drawing.Point(6, 19)
        Me.trList.Name = "trList"
        Me.trList.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.None
        UltraTreeNode1.Text = "Node0"
        UltraTreeNode2.Text = "Node0"
        Me.trList.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode1, UltraTreeNode2})
        Override1.SelectionType = Infragistics.Win.UltraWinTree.SelectType.Single
        Me.trList.Override = Override1
        Me.trList.ShowRootLines = False
        Me.trList.Size = New System.Drawing.Size(285, 375)
        Me.trList.TabIndex = 3
        '
        'ListContextMenu
        '
        Me.ListContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TInsert, Me.TSeparator, Me.TCopy, Me.TDelete, Me.TEdit, Me.TNew})
        Me.ListContextMenu.Name = "ListContextMenu"
        Me.ListContextMenu.Size = New System.Drawing.Size(182, 120)
        '
        'TInsert
        '
        Me.TInsert.Name = "TInsert"
        Me.TInsert.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.TInsert.Size = New System.Drawing.Size(181, 22)
        Me.TInsert.Text = "Insert..."
        Me.TInsert.ToolTipText = "Insert in assigment table at current cursor position"
        '
        'TSeparator
        '
        Me.TSeparator.Name = "TSeparator"
        Me.TSeparator.Size = New System.Drawing.Size(178, 6)
        '
        'TCopy
        '
        Me.TCopy.Name = "TCopy"
        Me.TCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.TCopy.Size = New System.Drawing.Size(181, 22)
        Me.TCopy.Text = "Create Copy"
        '
        'TDelete
        '
        Me.TDelete.Name = "TDelete"
        Me.TDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.TDelete.Size = New System.Drawing.Size(181, 22)
        Me.TDelete.Text = "Delete"
        '
        'TEdit
        '
        Me.TEdit.Name = "TEdit"
        Me.TEdit.Size = New System.Drawing.Size(181, 22)
        Me.TEdit.Text = "Edit"
        '
        'TNew
        '
        Me.TNew.Name = "TNew"
        Me.TNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.TNew.Size = New System.Drawing.Size(181, 22)
        Me.TNew.Text = "New"
        '
        'grp_Properties
        '
        Me.grp_Properties.Controls.Add(Me.pnlItem)
        Me.grp_Properties.Controls.Add(Me.pnlControls)
        Me.grp_Properties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grp_Properties.Location = New System.Drawing.Point(0, 0)
        Me.grp_Properties.Name = "grp_Properties"
        Me.grp_Properties.Size = New System.Drawing.Size(449, 400)
        Me.grp_Properties.TabIndex = 30
        Me.grp_Properties.Text = "Properties of ..."
        '
        'pnlItem
        '
        Me.pnlItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItem.Location = New System.Drawing.Point(3, 16)
        Me.pnlItem.Name = "pnlItem"
        Me.pnlItem.Size = New System.Drawing.Size(443, 352)
        Me.pnlItem.TabIndex = 30
        '
        'pnlControls
        '
        Me.pnlControls.Controls.Add(Me.btnEdit)
        Me.pnlControls.Controls.Add(Me.btnCopy)
        Me.pnlControls.Controls.Add(Me.btnNew)
        Me.pnlControls.Controls.Add(Me.btnDelete)
        Me.pnlControls.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlControls.Location = New System.Drawing.Point(3, 368)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(443, 29)
        Me.pnlControls.TabIndex = 31
        '
        'btnEdit
        '
        Me.btnEdit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.btnEdit.Location = New System.Drawing.Point(3, 3)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(64, 23)
        Me.btnEdit.TabIndex = 3
        Me.btnEdit.Text = "Edit soil profile..."
        Me.btnEdit.Visible = False
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.btnCopy.Location = New System.Drawing.Point(236, 3)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(64, 23)
        Me.btnCopy.TabIndex = 29
        Me.btnCopy.Text = "Copy"
        Me.btnCopy.Visible = False
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.btnNew.Location = New System.Drawing.Point(306, 3)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(64, 23)
        Me.btnNew.TabIndex = 26
        Me.btnNew.Text = "New"
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.btnDelete.Location = New System.Drawing.Point(376, 3)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(64, 23)
        Me.btnDelete.TabIndex = 25
        Me.btnDelete.Text = "Delete"
        '
        'UserTouched
        '
        Me.UserTouched.HasBeenTouched = False
        Me.UserTouched.WatchForChanges = False
        '
        'RequiredFields
        '
        Me.RequiredFields.RequiredColor = System.Drawing.Color.Yellow
        '
        'WizardPageTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Name = "WizardPageTree"
        Me.Size = New System.Drawing.Size(750, 400)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.grp_ItemList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_ItemList.ResumeLayout(False)
        CType(Me.trList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ListContextMenu.ResumeLayout(False)
        CType(Me.grp_Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Properties.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Protected WithEvents grp_ItemList As Infragistics.Win.Misc.UltraGroupBox
    Protected WithEvents trList As Infragistics.Win.UltraWinTree.UltraTree
    Protected WithEvents grp_Properties As Infragistics.Win.Misc.UltraGroupBox
    Protected WithEvents btnEdit As Infragistics.Win.Misc.UltraButton
    Protected WithEvents pnlItem As Panel
    Protected WithEvents UserTouched As Core.UserTouchedProvider
    Protected WithEvents RequiredFields As Core.RequiredFieldProvider
    Protected WithEvents pnlControls As Panel
    Protected WithEvents btnNew As Infragistics.Win.Misc.UltraButton
    Protected WithEvents btnDelete As Infragistics.Win.Misc.UltraButton
    Protected WithEvents btnCopy As Infragistics.Win.Misc.UltraButton
    Protected WithEvents ListContextMenu As ContextMenuStrip
    Protected WithEvents TCopy As ToolStripMenuItem
    Protected WithEvents TDelete As ToolStripMenuItem
    Protected WithEvents TNew As ToolStripMenuItem
    Protected WithEvents TEdit As ToolStripMenuItem
    Protected WithEvents TSeparator As ToolStripSeparator
    Protected WithEvents TInsert As ToolStripMenuItem
End Class
