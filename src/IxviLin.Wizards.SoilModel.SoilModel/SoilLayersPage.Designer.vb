Partial Class SoilLayersPage
    Inherits IxviLin.Wizards.Core.WizardPageTree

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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim UltraToolTipInfo2 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Click here to create a new soil layer.", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo3 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Click here to delete the selected soil layer.", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Click here to create a copy of the selected soil layer.", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Me.RichTextBox5 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox8 = New System.Windows.Forms.RichTextBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtSoilElasticityModulus = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.RichTextBox24 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox22 = New System.Windows.Forms.RichTextBox()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSoilName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSoilKv = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel47 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSoilVolWeightSat = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel49 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel51 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSoilKlinkPercent = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel50 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel41 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel48 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel42 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblLayerColor = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel43 = New Infragistics.Win.Misc.UltraLabel()
        Me.clrpLayer = New Infragistics.Win.UltraWinEditors.UltraColorPicker()
        Me.UltraLabel44 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmbSoilType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.txtSoilVolWeight = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel46 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel45 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSoilInterFriction = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSoilUndrainedCoh = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSoilPipeSoilFriction = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSoilDrainedCoh = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtSoilFm = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox4 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox6 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox7 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox9 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox10 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox11 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox12 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox13 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox14 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox15 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox16 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox17 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox18 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox19 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox20 = New System.Windows.Forms.RichTextBox()
        Me.rtbSoilDescription = New System.Windows.Forms.RichTextBox()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSoilUltimateFriction = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.RichTextBox21 = New System.Windows.Forms.RichTextBox()
        Me.txtSoilShearMod = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.RichTextBox26 = New System.Windows.Forms.RichTextBox()
        Me.txtSoilKlinkPercentCompressed = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.RichTextBox27 = New System.Windows.Forms.RichTextBox()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmbSoilSubtype = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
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
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.txtSoilElasticityModulus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilKv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilVolWeightSat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilKlinkPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.clrpLayer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSoilType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilVolWeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilInterFriction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilUndrainedCoh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilPipeSoilFriction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilDrainedCoh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilFm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilUltimateFriction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilShearMod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoilKlinkPercentCompressed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSoilSubtype, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_ItemList
        '
        Me.grp_ItemList.ContentPadding.Bottom = 3
        Me.grp_ItemList.ContentPadding.Left = 3
        Me.grp_ItemList.ContentPadding.Right = 3
        Me.grp_ItemList.ContentPadding.Top = 3
        Me.grp_ItemList.Text = "List of defined soil types"
        '
        'trList
        '
        Me.trList.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.Dotted
        Me.trList.ShowRootLines = True
        '
        'grp_Properties
        '
        Me.grp_Properties.Text = "Overview of the properties of the selected soil type"
        '
        'pnlItem
        '
        Me.pnlItem.Controls.Add(Me.TableLayoutPanel1)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(262, 3)
        UltraToolTipInfo2.ToolTipText = "Click here to create a new soil layer."
        Me.ToolTips.SetUltraToolTip(Me.btnNew, UltraToolTipInfo2)
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(332, 3)
        UltraToolTipInfo3.ToolTipText = "Click here to delete the selected soil layer."
        Me.ToolTips.SetUltraToolTip(Me.btnDelete, UltraToolTipInfo3)
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(192, 3)
        UltraToolTipInfo1.ToolTipText = "Click here to create a copy of the selected soil layer."
        Me.ToolTips.SetUltraToolTip(Me.btnCopy, UltraToolTipInfo1)
        '
        'RichTextBox5
        '
        Me.RichTextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox5.Location = New System.Drawing.Point(146, 187)
        Me.RichTextBox5.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox5.Name = "RichTextBox5"
        Me.RichTextBox5.ReadOnly = True
        Me.RichTextBox5.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox5.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox5.TabIndex = 96
        Me.RichTextBox5.Text = ""
        '
        'RichTextBox8
        '
        Me.RichTextBox8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox8.Location = New System.Drawing.Point(146, 256)
        Me.RichTextBox8.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox8.Name = "RichTextBox8"
        Me.RichTextBox8.ReadOnly = True
        Me.RichTextBox8.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox8.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox8.TabIndex = 99
        Me.RichTextBox8.Text = ""
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 146.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilElasticityModulus, 2, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox24, 3, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox22, 1, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel1, 0, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilName, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilKv, 2, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel47, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilVolWeightSat, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel49, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel51, 0, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilKlinkPercent, 2, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel50, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel12, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel41, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel48, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel42, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLayerColor, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel43, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.clrpLayer, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel44, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbSoilType, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilVolWeight, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel46, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel45, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilInterFriction, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilUndrainedCoh, 2, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilPipeSoilFriction, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilDrainedCoh, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilFm, 2, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox1, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox2, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox3, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox4, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox5, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox6, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox7, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox8, 1, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox9, 1, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox10, 1, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox11, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox12, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox13, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox14, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox15, 3, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox16, 3, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox17, 3, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox18, 3, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox19, 3, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox20, 3, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.rtbSoilDescription, 2, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel8, 0, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel5, 0, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilUltimateFriction, 2, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox21, 3, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilShearMod, 2, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel3, 0, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox26, 1, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSoilKlinkPercentCompressed, 2, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox27, 3, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.UltraLabel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbSoilSubtype, 2, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 18
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(443, 352)
        Me.TableLayoutPanel1.TabIndex = 96
        '
        'txtSoilElasticityModulus
        '
        Me.txtSoilElasticityModulus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilElasticityModulus, "Young modulus E for a vertical grain pressure of 100 kPa")
        Me.RequiredFields.SetIsNumeric(Me.txtSoilElasticityModulus, True)
        Me.RequiredFields.SetIsRequired(Me.txtSoilElasticityModulus, True)
        Me.txtSoilElasticityModulus.Location = New System.Drawing.Point(198, 371)
        Me.txtSoilElasticityModulus.Name = "txtSoilElasticityModulus"
        Me.txtSoilElasticityModulus.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilElasticityModulus.TabIndex = 121
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilElasticityModulus, True)
        '
        'RichTextBox24
        '
        Me.RichTextBox24.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox24.Location = New System.Drawing.Point(410, 371)
        Me.RichTextBox24.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox24.Name = "RichTextBox24"
        Me.RichTextBox24.ReadOnly = True
        Me.RichTextBox24.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox24.Size = New System.Drawing.Size(33, 17)
        Me.RichTextBox24.TabIndex = 119
        Me.RichTextBox24.Text = ""
        '
        'RichTextBox22
        '
        Me.RichTextBox22.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox22.Location = New System.Drawing.Point(146, 371)
        Me.RichTextBox22.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox22.Name = "RichTextBox22"
        Me.RichTextBox22.ReadOnly = True
        Me.RichTextBox22.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox22.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox22.TabIndex = 117
        Me.RichTextBox22.Text = ""
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel1.Location = New System.Drawing.Point(3, 374)
        Me.UltraLabel1.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel1.TabIndex = 115
        Me.UltraLabel1.Text = "Young's modulus (100 kPa)"
        '
        'txtSoilName
        '
        Me.txtSoilName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilName, "a soil layer name")
        Me.RequiredFields.SetIsRequired(Me.txtSoilName, True)
        Me.txtSoilName.Location = New System.Drawing.Point(198, 3)
        Me.txtSoilName.MaxLength = 50
        Me.txtSoilName.Name = "txtSoilName"
        Me.txtSoilName.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilName.TabIndex = 0
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilName, True)
        '
        'txtSoilKv
        '
        Me.txtSoilKv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilKv, "a soil shrinkage pressure")
        Me.RequiredFields.SetIsNumeric(Me.txtSoilKv, True)
        Me.RequiredFields.SetIsRequired(Me.txtSoilKv, True)
        Me.txtSoilKv.Location = New System.Drawing.Point(198, 256)
        Me.txtSoilKv.Name = "txtSoilKv"
        Me.txtSoilKv.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilKv.TabIndex = 10
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilKv, True)
        '
        'UltraLabel47
        '
        Me.UltraLabel47.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel47.Location = New System.Drawing.Point(3, 98)
        Me.UltraLabel47.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel47.Name = "UltraLabel47"
        Me.UltraLabel47.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel47.TabIndex = 85
        Me.UltraLabel47.Text = "(Mean) volume weight"
        '
        'txtSoilVolWeightSat
        '
        Me.txtSoilVolWeightSat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilVolWeightSat, "a soil volume weight (saturated)")
        Me.RequiredFields.SetIsNumeric(Me.txtSoilVolWeightSat, True)
        Me.RequiredFields.SetIsRequired(Me.txtSoilVolWeightSat, True)
        Me.txtSoilVolWeightSat.Location = New System.Drawing.Point(198, 118)
        Me.txtSoilVolWeightSat.Name = "txtSoilVolWeightSat"
        Me.txtSoilVolWeightSat.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilVolWeightSat.TabIndex = 4
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilVolWeightSat, True)
        '
        'UltraLabel49
        '
        Me.UltraLabel49.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel49.Location = New System.Drawing.Point(3, 6)
        Me.UltraLabel49.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel49.Name = "UltraLabel49"
        Me.UltraLabel49.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel49.TabIndex = 76
        Me.UltraLabel49.Text = "Soil name"
        '
        'UltraLabel51
        '
        Me.UltraLabel51.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel51.Location = New System.Drawing.Point(3, 328)
        Me.UltraLabel51.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel51.Name = "UltraLabel51"
        Me.UltraLabel51.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel51.TabIndex = 81
        Me.UltraLabel51.Text = "Shear modulus"
        '
        'txtSoilKlinkPercent
        '
        Me.txtSoilKlinkPercent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilKlinkPercent, "a soil mu")
        Me.RequiredFields.SetIsNumeric(Me.txtSoilKlinkPercent, True)
        Me.RequiredFields.SetIsRequired(Me.txtSoilKlinkPercent, True)
        Me.txtSoilKlinkPercent.Location = New System.Drawing.Point(198, 279)
        Me.txtSoilKlinkPercent.Name = "txtSoilKlinkPercent"
        Me.txtSoilKlinkPercent.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilKlinkPercent.TabIndex = 11
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilKlinkPercent, True)
        '
        'UltraLabel50
        '
        Me.UltraLabel50.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel50.Location = New System.Drawing.Point(3, 282)
        Me.UltraLabel50.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel50.Name = "UltraLabel50"
        Me.UltraLabel50.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel50.TabIndex = 83
        Me.UltraLabel50.Text = "Shrinkage percentage"
        '
        'UltraLabel12
        '
        Me.UltraLabel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel12.Location = New System.Drawing.Point(3, 121)
        Me.UltraLabel12.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel12.Name = "UltraLabel12"
        Me.UltraLabel12.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel12.TabIndex = 91
        Me.UltraLabel12.Text = "Volume weight (saturated)"
        '
        'UltraLabel41
        '
        Me.UltraLabel41.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel41.Location = New System.Drawing.Point(3, 259)
        Me.UltraLabel41.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel41.Name = "UltraLabel41"
        Me.UltraLabel41.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel41.TabIndex = 82
        Me.UltraLabel41.Text = "Shrinkage pressure"
        '
        'UltraLabel48
        '
        Me.UltraLabel48.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel48.Location = New System.Drawing.Point(3, 29)
        Me.UltraLabel48.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel48.Name = "UltraLabel48"
        Me.UltraLabel48.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel48.TabIndex = 75
        Me.UltraLabel48.Text = "Soil type"
        '
        'UltraLabel42
        '
        Me.UltraLabel42.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel42.Location = New System.Drawing.Point(3, 236)
        Me.UltraLabel42.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel42.Name = "UltraLabel42"
        Me.UltraLabel42.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel42.TabIndex = 79
        Me.UltraLabel42.Text = "Packing factor"
        '
        'lblLayerColor
        '
        Me.lblLayerColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLayerColor.Location = New System.Drawing.Point(3, 75)
        Me.lblLayerColor.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.lblLayerColor.Name = "lblLayerColor"
        Me.lblLayerColor.Size = New System.Drawing.Size(143, 14)
        Me.lblLayerColor.TabIndex = 88
        Me.lblLayerColor.Text = "Colour"
        '
        'UltraLabel43
        '
        Me.UltraLabel43.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel43.Location = New System.Drawing.Point(3, 213)
        Me.UltraLabel43.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel43.Name = "UltraLabel43"
        Me.UltraLabel43.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel43.TabIndex = 78
        Me.UltraLabel43.Text = "Undrained cohesion"
        '
        'clrpLayer
        '
        Appearance1.BackColorDisabled = System.Drawing.Color.White
        Me.clrpLayer.Appearance = Appearance1
        Me.clrpLayer.Color = System.Drawing.Color.Empty
        Me.clrpLayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RequiredFields.SetFieldDescription(Me.clrpLayer, "a colour asigned to the soil layer")
        Me.RequiredFields.SetIsRequired(Me.clrpLayer, True)
        Me.clrpLayer.Location = New System.Drawing.Point(198, 72)
        Me.clrpLayer.Name = "clrpLayer"
        Me.clrpLayer.Size = New System.Drawing.Size(209, 21)
        Me.clrpLayer.TabIndex = 2
        Me.UserTouched.SetWatchForUserTouch(Me.clrpLayer, True)
        '
        'UltraLabel44
        '
        Me.UltraLabel44.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel44.Location = New System.Drawing.Point(3, 190)
        Me.UltraLabel44.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel44.Name = "UltraLabel44"
        Me.UltraLabel44.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel44.TabIndex = 77
        Me.UltraLabel44.Text = "Drained cohesion"
        '
        'cmbSoilType
        '
        Me.cmbSoilType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.BackColorDisabled = System.Drawing.Color.White
        Me.cmbSoilType.Appearance = Appearance2
        Me.cmbSoilType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.RequiredFields.SetFieldDescription(Me.cmbSoilType, "a type of soil")
        Me.RequiredFields.SetIsRequired(Me.cmbSoilType, True)
        ValueListItem1.DataValue = CType(1, Short)
        ValueListItem1.DisplayText = "Sand"
        ValueListItem2.DataValue = CType(2, Short)
        ValueListItem2.DisplayText = "Clay"
        ValueListItem3.DataValue = CType(3, Short)
        ValueListItem3.DisplayText = "Peat"
        ValueListItem4.DataValue = CType(4, Short)
        ValueListItem4.DisplayText = "Gravel"
        ValueListItem5.DataValue = CType(5, Short)
        ValueListItem5.DisplayText = "Loam"
        Me.cmbSoilType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5})
        Me.cmbSoilType.Location = New System.Drawing.Point(198, 26)
        Me.cmbSoilType.Name = "cmbSoilType"
        Me.cmbSoilType.Size = New System.Drawing.Size(209, 21)
        Me.cmbSoilType.TabIndex = 1
        Me.UserTouched.SetWatchForUserTouch(Me.cmbSoilType, True)
        '
        'txtSoilVolWeight
        '
        Me.txtSoilVolWeight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilVolWeight, "a soil volume weight")
        Me.RequiredFields.SetIsNumeric(Me.txtSoilVolWeight, True)
        Me.RequiredFields.SetIsRequired(Me.txtSoilVolWeight, True)
        Me.txtSoilVolWeight.Location = New System.Drawing.Point(198, 95)
        Me.txtSoilVolWeight.Name = "txtSoilVolWeight"
        Me.txtSoilVolWeight.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilVolWeight.TabIndex = 3
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilVolWeight, True)
        '
        'UltraLabel46
        '
        Me.UltraLabel46.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel46.Location = New System.Drawing.Point(3, 144)
        Me.UltraLabel46.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel46.Name = "UltraLabel46"
        Me.UltraLabel46.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel46.TabIndex = 84
        Me.UltraLabel46.Text = "Angle of internal friction"
        '
        'UltraLabel45
        '
        Me.UltraLabel45.Location = New System.Drawing.Point(3, 167)
        Me.UltraLabel45.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.UltraLabel45.Name = "UltraLabel45"
        Me.UltraLabel45.Size = New System.Drawing.Size(132, 14)
        Me.UltraLabel45.TabIndex = 80
        Me.UltraLabel45.Text = "Angle of pipe-soil friction"
        '
        'txtSoilInterFriction
        '
        Me.txtSoilInterFriction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilInterFriction, "a soil inner friction")
        Me.RequiredFields.SetIsNumeric(Me.txtSoilInterFriction, True)
        Me.RequiredFields.SetIsRequired(Me.txtSoilInterFriction, True)
        Me.txtSoilInterFriction.Location = New System.Drawing.Point(198, 141)
        Me.txtSoilInterFriction.Name = "txtSoilInterFriction"
        Me.txtSoilInterFriction.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilInterFriction.TabIndex = 5
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilInterFriction, True)
        '
        'txtSoilUndrainedCoh
        '
        Me.txtSoilUndrainedCoh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilUndrainedCoh, "an undrained cohesion")
        Me.RequiredFields.SetIsNumeric(Me.txtSoilUndrainedCoh, True)
        Me.txtSoilUndrainedCoh.Location = New System.Drawing.Point(198, 210)
        Me.txtSoilUndrainedCoh.Name = "txtSoilUndrainedCoh"
        Me.txtSoilUndrainedCoh.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilUndrainedCoh.TabIndex = 8
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilUndrainedCoh, True)
        '
        'txtSoilPipeSoilFriction
        '
        Me.txtSoilPipeSoilFriction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetIsNumeric(Me.txtSoilPipeSoilFriction, True)
        Me.txtSoilPipeSoilFriction.Location = New System.Drawing.Point(198, 164)
        Me.txtSoilPipeSoilFriction.Name = "txtSoilPipeSoilFriction"
        Me.txtSoilPipeSoilFriction.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilPipeSoilFriction.TabIndex = 6
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilPipeSoilFriction, True)
        '
        'txtSoilDrainedCoh
        '
        Me.txtSoilDrainedCoh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetIsNumeric(Me.txtSoilDrainedCoh, True)
        Me.txtSoilDrainedCoh.Location = New System.Drawing.Point(198, 187)
        Me.txtSoilDrainedCoh.Name = "txtSoilDrainedCoh"
        Me.txtSoilDrainedCoh.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilDrainedCoh.TabIndex = 7
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilDrainedCoh, True)
        '
        'txtSoilFm
        '
        Me.txtSoilFm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetIsNumeric(Me.txtSoilFm, True)
        Me.txtSoilFm.Location = New System.Drawing.Point(198, 233)
        Me.txtSoilFm.Name = "txtSoilFm"
        Me.txtSoilFm.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilFm.TabIndex = 9
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilFm, True)
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(146, 95)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox1.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox1.TabIndex = 92
        Me.RichTextBox1.Text = ""
        '
        'RichTextBox2
        '
        Me.RichTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox2.Location = New System.Drawing.Point(146, 118)
        Me.RichTextBox2.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.ReadOnly = True
        Me.RichTextBox2.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox2.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox2.TabIndex = 93
        Me.RichTextBox2.Text = ""
        '
        'RichTextBox3
        '
        Me.RichTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox3.Location = New System.Drawing.Point(146, 141)
        Me.RichTextBox3.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox3.ReadOnly = True
        Me.RichTextBox3.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox3.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox3.TabIndex = 94
        Me.RichTextBox3.Text = ""
        '
        'RichTextBox4
        '
        Me.RichTextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox4.Location = New System.Drawing.Point(146, 164)
        Me.RichTextBox4.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox4.Name = "RichTextBox4"
        Me.RichTextBox4.ReadOnly = True
        Me.RichTextBox4.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox4.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox4.TabIndex = 95
        Me.RichTextBox4.Text = ""
        '
        'RichTextBox6
        '
        Me.RichTextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox6.Location = New System.Drawing.Point(146, 210)
        Me.RichTextBox6.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox6.Name = "RichTextBox6"
        Me.RichTextBox6.ReadOnly = True
        Me.RichTextBox6.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox6.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox6.TabIndex = 97
        Me.RichTextBox6.Text = ""
        '
        'RichTextBox7
        '
        Me.RichTextBox7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox7.Location = New System.Drawing.Point(146, 233)
        Me.RichTextBox7.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox7.Name = "RichTextBox7"
        Me.RichTextBox7.ReadOnly = True
        Me.RichTextBox7.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox7.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox7.TabIndex = 98
        Me.RichTextBox7.Text = ""
        '
        'RichTextBox9
        '
        Me.RichTextBox9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox9.Location = New System.Drawing.Point(146, 279)
        Me.RichTextBox9.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox9.Name = "RichTextBox9"
        Me.RichTextBox9.ReadOnly = True
        Me.RichTextBox9.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox9.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox9.TabIndex = 100
        Me.RichTextBox9.Text = ""
        '
        'RichTextBox10
        '
        Me.RichTextBox10.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox10.Location = New System.Drawing.Point(146, 325)
        Me.RichTextBox10.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox10.Name = "RichTextBox10"
        Me.RichTextBox10.ReadOnly = True
        Me.RichTextBox10.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox10.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox10.TabIndex = 101
        Me.RichTextBox10.Text = ""
        '
        'RichTextBox11
        '
        Me.RichTextBox11.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox11.Location = New System.Drawing.Point(410, 98)
        Me.RichTextBox11.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox11.Name = "RichTextBox11"
        Me.RichTextBox11.ReadOnly = True
        Me.RichTextBox11.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox11.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox11.TabIndex = 102
        Me.RichTextBox11.Text = ""
        '
        'RichTextBox12
        '
        Me.RichTextBox12.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox12.Location = New System.Drawing.Point(410, 121)
        Me.RichTextBox12.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox12.Name = "RichTextBox12"
        Me.RichTextBox12.ReadOnly = True
        Me.RichTextBox12.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox12.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox12.TabIndex = 103
        Me.RichTextBox12.Text = ""
        '
        'RichTextBox13
        '
        Me.RichTextBox13.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox13.Location = New System.Drawing.Point(410, 144)
        Me.RichTextBox13.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox13.Name = "RichTextBox13"
        Me.RichTextBox13.ReadOnly = True
        Me.RichTextBox13.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox13.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox13.TabIndex = 104
        Me.RichTextBox13.Text = ""
        '
        'RichTextBox14
        '
        Me.RichTextBox14.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox14.Location = New System.Drawing.Point(410, 167)
        Me.RichTextBox14.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox14.Name = "RichTextBox14"
        Me.RichTextBox14.ReadOnly = True
        Me.RichTextBox14.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox14.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox14.TabIndex = 105
        Me.RichTextBox14.Text = ""
        '
        'RichTextBox15
        '
        Me.RichTextBox15.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox15.Location = New System.Drawing.Point(410, 190)
        Me.RichTextBox15.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox15.Name = "RichTextBox15"
        Me.RichTextBox15.ReadOnly = True
        Me.RichTextBox15.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox15.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox15.TabIndex = 106
        Me.RichTextBox15.Text = ""
        '
        'RichTextBox16
        '
        Me.RichTextBox16.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox16.Location = New System.Drawing.Point(410, 213)
        Me.RichTextBox16.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox16.Name = "RichTextBox16"
        Me.RichTextBox16.ReadOnly = True
        Me.RichTextBox16.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox16.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox16.TabIndex = 107
        Me.RichTextBox16.Text = ""
        '
        'RichTextBox17
        '
        Me.RichTextBox17.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox17.Location = New System.Drawing.Point(410, 236)
        Me.RichTextBox17.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox17.Name = "RichTextBox17"
        Me.RichTextBox17.ReadOnly = True
        Me.RichTextBox17.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox17.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox17.TabIndex = 108
        Me.RichTextBox17.Text = ""
        '
        'RichTextBox18
        '
        Me.RichTextBox18.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox18.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox18.Location = New System.Drawing.Point(410, 259)
        Me.RichTextBox18.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox18.Name = "RichTextBox18"
        Me.RichTextBox18.ReadOnly = True
        Me.RichTextBox18.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox18.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox18.TabIndex = 109
        Me.RichTextBox18.Text = ""
        '
        'RichTextBox19
        '
        Me.RichTextBox19.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox19.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox19.Location = New System.Drawing.Point(410, 282)
        Me.RichTextBox19.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox19.Name = "RichTextBox19"
        Me.RichTextBox19.ReadOnly = True
        Me.RichTextBox19.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox19.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox19.TabIndex = 110
        Me.RichTextBox19.Text = ""
        '
        'RichTextBox20
        '
        Me.RichTextBox20.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox20.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox20.Location = New System.Drawing.Point(410, 328)
        Me.RichTextBox20.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox20.Name = "RichTextBox20"
        Me.RichTextBox20.ReadOnly = True
        Me.RichTextBox20.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox20.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox20.TabIndex = 111
        Me.RichTextBox20.Text = ""
        '
        'rtbSoilDescription
        '
        Me.rtbSoilDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbSoilDescription.Location = New System.Drawing.Point(198, 394)
        Me.rtbSoilDescription.Name = "rtbSoilDescription"
        Me.rtbSoilDescription.Size = New System.Drawing.Size(209, 1)
        Me.rtbSoilDescription.TabIndex = 13
        Me.rtbSoilDescription.Text = ""
        Me.UserTouched.SetWatchForUserTouch(Me.rtbSoilDescription, True)
        '
        'UltraLabel8
        '
        Me.UltraLabel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel8.Location = New System.Drawing.Point(3, 397)
        Me.UltraLabel8.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(143, 1)
        Me.UltraLabel8.TabIndex = 87
        Me.UltraLabel8.Text = "Description"
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel5.Location = New System.Drawing.Point(3, 351)
        Me.UltraLabel5.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel5.TabIndex = 112
        Me.UltraLabel5.Text = "Ultimate friction"
        '
        'txtSoilUltimateFriction
        '
        Me.txtSoilUltimateFriction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilUltimateFriction, "ultimate friction distance")
        Me.RequiredFields.SetIsNumeric(Me.txtSoilUltimateFriction, True)
        Me.RequiredFields.SetIsRequired(Me.txtSoilUltimateFriction, True)
        Me.txtSoilUltimateFriction.Location = New System.Drawing.Point(198, 348)
        Me.txtSoilUltimateFriction.Name = "txtSoilUltimateFriction"
        Me.txtSoilUltimateFriction.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilUltimateFriction.TabIndex = 113
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilUltimateFriction, True)
        '
        'RichTextBox21
        '
        Me.RichTextBox21.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox21.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox21.Location = New System.Drawing.Point(410, 351)
        Me.RichTextBox21.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox21.Name = "RichTextBox21"
        Me.RichTextBox21.ReadOnly = True
        Me.RichTextBox21.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox21.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox21.TabIndex = 114
        Me.RichTextBox21.Text = ""
        '
        'txtSoilShearMod
        '
        Me.txtSoilShearMod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilShearMod, "a soil shear mod")
        Me.RequiredFields.SetIsNumeric(Me.txtSoilShearMod, True)
        Me.RequiredFields.SetIsRequired(Me.txtSoilShearMod, True)
        Me.txtSoilShearMod.Location = New System.Drawing.Point(198, 325)
        Me.txtSoilShearMod.Name = "txtSoilShearMod"
        Me.txtSoilShearMod.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilShearMod.TabIndex = 12
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilShearMod, True)
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel3.Location = New System.Drawing.Point(3, 305)
        Me.UltraLabel3.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel3.TabIndex = 123
        Me.UltraLabel3.Text = "Shrink. perc. compressed"
        '
        'RichTextBox26
        '
        Me.RichTextBox26.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox26.Location = New System.Drawing.Point(146, 302)
        Me.RichTextBox26.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RichTextBox26.Name = "RichTextBox26"
        Me.RichTextBox26.ReadOnly = True
        Me.RichTextBox26.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox26.Size = New System.Drawing.Size(49, 17)
        Me.RichTextBox26.TabIndex = 124
        Me.RichTextBox26.Text = ""
        '
        'txtSoilKlinkPercentCompressed
        '
        Me.txtSoilKlinkPercentCompressed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredFields.SetFieldDescription(Me.txtSoilKlinkPercentCompressed, "a soil mu")
        Me.RequiredFields.SetIsNumeric(Me.txtSoilKlinkPercentCompressed, True)
        Me.RequiredFields.SetIsRequired(Me.txtSoilKlinkPercentCompressed, True)
        Me.txtSoilKlinkPercentCompressed.Location = New System.Drawing.Point(198, 302)
        Me.txtSoilKlinkPercentCompressed.Name = "txtSoilKlinkPercentCompressed"
        Me.txtSoilKlinkPercentCompressed.Size = New System.Drawing.Size(209, 21)
        Me.txtSoilKlinkPercentCompressed.TabIndex = 125
        Me.UserTouched.SetWatchForUserTouch(Me.txtSoilKlinkPercentCompressed, True)
        '
        'RichTextBox27
        '
        Me.RichTextBox27.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox27.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox27.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox27.Location = New System.Drawing.Point(410, 305)
        Me.RichTextBox27.Margin = New System.Windows.Forms.Padding(0, 6, 0, 3)
        Me.RichTextBox27.Name = "RichTextBox27"
        Me.RichTextBox27.ReadOnly = True
        Me.RichTextBox27.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox27.Size = New System.Drawing.Size(33, 14)
        Me.RichTextBox27.TabIndex = 126
        Me.RichTextBox27.Text = ""
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel2.Location = New System.Drawing.Point(3, 52)
        Me.UltraLabel2.Margin = New System.Windows.Forms.Padding(3, 6, 0, 3)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(143, 14)
        Me.UltraLabel2.TabIndex = 127
        Me.UltraLabel2.Text = "Soil subtype"
        '
        'cmbSoilSubtype
        '
        Me.cmbSoilSubtype.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSoilSubtype.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.RequiredFields.SetFieldDescription(Me.cmbSoilSubtype, "a type of soil")
        Me.RequiredFields.SetIsRequired(Me.cmbSoilSubtype, True)
        ValueListItem6.DataValue = CType(1, Short)
        ValueListItem6.DisplayText = "Clean"
        ValueListItem7.DataValue = CType(2, Short)
        ValueListItem7.DisplayText = "Slightly silty"
        ValueListItem8.DataValue = CType(3, Short)
        ValueListItem8.DisplayText = "Highly silty"
        Me.cmbSoilSubtype.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem6, ValueListItem7, ValueListItem8})
        Me.cmbSoilSubtype.Location = New System.Drawing.Point(198, 49)
        Me.cmbSoilSubtype.Name = "cmbSoilSubtype"
        Me.cmbSoilSubtype.Size = New System.Drawing.Size(209, 21)
        Me.cmbSoilSubtype.TabIndex = 128
        Me.UserTouched.SetWatchForUserTouch(Me.cmbSoilSubtype, True)
        '
        'SoilLayersPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.HelpTopic = "Soil_Types"
        Me.Name = "SoilLayersPage"
        Me.PageInformation = "Check mark the soil types you want to use for the project." & Global.Microsoft.VisualBasic.ChrW(10) & "You can also define c" &
    "ustomized soil types."
        Me.PageItemName = "soil type"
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
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.txtSoilElasticityModulus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilKv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilVolWeightSat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilKlinkPercent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.clrpLayer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSoilType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilVolWeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilInterFriction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilUndrainedCoh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilPipeSoilFriction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilDrainedCoh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilFm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilUltimateFriction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilShearMod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoilKlinkPercentCompressed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSoilSubtype, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents UltraLabel47 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSoilVolWeightSat As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel49 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSoilShearMod As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel51 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSoilKlinkPercent As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSoilKv As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel50 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel12 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel41 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel48 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel42 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblLayerColor As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel43 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents clrpLayer As Infragistics.Win.UltraWinEditors.UltraColorPicker
    Friend WithEvents UltraLabel44 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmbSoilType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents txtSoilName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSoilVolWeight As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel46 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel45 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSoilInterFriction As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSoilUndrainedCoh As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSoilPipeSoilFriction As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSoilDrainedCoh As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtSoilFm As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents RichTextBox2 As RichTextBox
    Friend WithEvents RichTextBox3 As RichTextBox
    Friend WithEvents RichTextBox4 As RichTextBox
    Friend WithEvents RichTextBox6 As RichTextBox
    Friend WithEvents RichTextBox7 As RichTextBox
    Friend WithEvents RichTextBox9 As RichTextBox
    Friend WithEvents RichTextBox10 As RichTextBox
    Friend WithEvents RichTextBox11 As RichTextBox
    Friend WithEvents RichTextBox12 As RichTextBox
    Friend WithEvents RichTextBox13 As RichTextBox
    Friend WithEvents RichTextBox14 As RichTextBox
    Friend WithEvents RichTextBox15 As RichTextBox
    Friend WithEvents RichTextBox16 As RichTextBox
    Friend WithEvents RichTextBox17 As RichTextBox
    Friend WithEvents RichTextBox18 As RichTextBox
    Friend WithEvents RichTextBox19 As RichTextBox
    Friend WithEvents RichTextBox20 As RichTextBox
    Friend WithEvents rtbSoilDescription As RichTextBox
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSoilUltimateFriction As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents RichTextBox21 As RichTextBox
    Friend WithEvents RichTextBox24 As RichTextBox
    Friend WithEvents RichTextBox22 As RichTextBox
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSoilElasticityModulus As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents RichTextBox26 As RichTextBox
    Friend WithEvents txtSoilKlinkPercentCompressed As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents RichTextBox27 As RichTextBox
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmbSoilSubtype As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents RichTextBox5 As RichTextBox
    Friend WithEvents RichTextBox8 As RichTextBox
End Class
