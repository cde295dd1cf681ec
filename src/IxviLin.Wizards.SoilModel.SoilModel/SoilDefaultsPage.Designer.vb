<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SoilDefaultsPage
    Inherits IxviLin.Wizards.Core.WizardPageTree

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UltraTreeColumnSet5 As Infragistics.Win.UltraWinTree.UltraTreeColumnSet = New Infragistics.Win.UltraWinTree.UltraTreeColumnSet()
        Dim UltraTreeNodeColumn1 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim UltraTreeNodeColumn2 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTreeColumnSet6 As Infragistics.Win.UltraWinTree.UltraTreeColumnSet = New Infragistics.Win.UltraWinTree.UltraTreeColumnSet()
        Dim UltraTreeNodeColumn3 As Infragistics.Win.UltraWinTree.UltraTreeNodeColumn = New Infragistics.Win.UltraWinTree.UltraTreeNodeColumn()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.rtbQuestion = New System.Windows.Forms.RichTextBox()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.rtbQuestionEffect = New System.Windows.Forms.RichTextBox()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.grp_ItemList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_ItemList.SuspendLayout()
        CType(Me.trList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Properties.SuspendLayout()
        Me.pnlItem.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp_ItemList
        '
        Me.grp_ItemList.ContentPadding.Bottom = 3
        Me.grp_ItemList.ContentPadding.Left = 3
        Me.grp_ItemList.ContentPadding.Right = 3
        Me.grp_ItemList.ContentPadding.Top = 3
        Me.grp_ItemList.Size = New System.Drawing.Size(276, 419)
        Me.grp_ItemList.Text = "List of questions for settings"
        '
        'UltraTreeNodeColumn1
        '
        UltraTreeNodeColumn1.AllowCellEdit = Infragistics.Win.UltraWinTree.AllowCellEdit.UseColumnSettings
        UltraTreeNodeColumn1.ButtonDisplayStyle = Infragistics.Win.UltraWinTree.ButtonDisplayStyle.UseControlDefault
        UltraTreeNodeColumn1.Key = "Value"
        '
        'UltraTreeNodeColumn2
        '
        UltraTreeNodeColumn2.ButtonDisplayStyle = Infragistics.Win.UltraWinTree.ButtonDisplayStyle.UseControlDefault
        Appearance14.BorderColor = System.Drawing.Color.White
        Appearance14.ForeColor = System.Drawing.Color.Red
        UltraTreeNodeColumn2.CellAppearance = Appearance14
        UltraTreeNodeColumn2.Key = "RichTextBox"
        UltraTreeNodeColumn2.LayoutInfo.CellInsets.Left = 1
        UltraTreeNodeColumn2.LayoutInfo.PreferredCellSize = New System.Drawing.Size(30, 10)
        UltraTreeColumnSet5.Columns.Add(UltraTreeNodeColumn1)
        UltraTreeColumnSet5.Columns.Add(UltraTreeNodeColumn2)
        UltraTreeColumnSet5.Key = "ValueWithRichTextBox"
        UltraTreeColumnSet5.LabelPosition = Infragistics.Win.UltraWinTree.NodeLayoutLabelPosition.None
        UltraTreeColumnSet6.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        '
        'UltraTreeNodeColumn3
        '
        UltraTreeNodeColumn3.AllowCellEdit = Infragistics.Win.UltraWinTree.AllowCellEdit.UseColumnSettings
        UltraTreeNodeColumn3.ButtonDisplayStyle = Infragistics.Win.UltraWinTree.ButtonDisplayStyle.UseControlDefault
        UltraTreeNodeColumn3.Key = "Option"
        UltraTreeColumnSet6.Columns.Add(UltraTreeNodeColumn3)
        UltraTreeColumnSet6.Key = "Option"
        UltraTreeColumnSet6.LabelPosition = Infragistics.Win.UltraWinTree.NodeLayoutLabelPosition.None
        '
        'trList
        '
        Me.trList.ColumnSettings.ColumnSets.Add(UltraTreeColumnSet5)
        Me.trList.ColumnSettings.ColumnSets.Add(UltraTreeColumnSet6)
        Me.trList.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.Dotted
        Me.trList.ShowRootLines = True
        Me.trList.Size = New System.Drawing.Size(264, 394)
        Me.trList.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.FreeForm
        '
        'grp_Properties
        '
        Me.grp_Properties.Size = New System.Drawing.Size(350, 419)
        Me.grp_Properties.Text = "Effect of selected question"
        '
        'pnlItem
        '
        Me.pnlItem.Controls.Add(Me.rtbQuestionEffect)
        Me.pnlItem.Controls.Add(Me.UltraLabel1)
        Me.pnlItem.Controls.Add(Me.rtbQuestion)
        Me.pnlItem.Controls.Add(Me.UltraLabel5)
        Me.pnlItem.Size = New System.Drawing.Size(344, 371)
        '
        'pnlControls
        '
        Me.pnlControls.Size = New System.Drawing.Size(344, 29)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(207, 3)
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(277, 3)
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(137, 3)
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel5.Location = New System.Drawing.Point(0, 0)
        Me.UltraLabel5.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(344, 14)
        Me.UltraLabel5.TabIndex = 113
        Me.UltraLabel5.Text = "Question"
        '
        'rtbQuestion
        '
        Me.rtbQuestion.BackColor = System.Drawing.Color.White
        Me.rtbQuestion.Dock = System.Windows.Forms.DockStyle.Top
        Me.rtbQuestion.Location = New System.Drawing.Point(0, 14)
        Me.rtbQuestion.Name = "rtbQuestion"
        Me.rtbQuestion.ReadOnly = True
        Me.rtbQuestion.Size = New System.Drawing.Size(344, 44)
        Me.rtbQuestion.TabIndex = 114
        Me.rtbQuestion.Text = ""
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel1.Location = New System.Drawing.Point(0, 58)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(344, 14)
        Me.UltraLabel1.TabIndex = 115
        Me.UltraLabel1.Text = "Effect"
        '
        'rtbQuestionEffect
        '
        Me.rtbQuestionEffect.BackColor = System.Drawing.Color.White
        Me.rtbQuestionEffect.Dock = System.Windows.Forms.DockStyle.Top
        Me.rtbQuestionEffect.Location = New System.Drawing.Point(0, 72)
        Me.rtbQuestionEffect.Name = "rtbQuestionEffect"
        Me.rtbQuestionEffect.ReadOnly = True
        Me.rtbQuestionEffect.Size = New System.Drawing.Size(344, 58)
        Me.rtbQuestionEffect.TabIndex = 116
        Me.rtbQuestionEffect.Text = ""
        '
        'SoilDefaultsPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.HelpTopic = "Soil_Defaults"
        Me.Name = "SoilDefaultsPage"
        Me.PageInformation = "Specify the settings for the Soil Model Wizard calculation."
        Me.PageItemName = "soil model settings"
        Me.Controls.SetChildIndex(Me.SplitContainer2, 0)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.grp_ItemList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_ItemList.ResumeLayout(False)
        CType(Me.trList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Properties.ResumeLayout(False)
        Me.pnlItem.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents rtbQuestion As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbQuestionEffect As System.Windows.Forms.RichTextBox
End Class
