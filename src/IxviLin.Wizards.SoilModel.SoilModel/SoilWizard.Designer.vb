Imports IxviLin.Wizards.Core
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SoilWizard
    Inherits WizardForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Windows Form Designer generated code"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Go to the next step in the Wizard.", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.Default)
        Dim UltraToolTipInfo2 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Go to the previous step in the Wizard.", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.Default)
        Dim UltraToolTipInfo3 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Calculate soil mechanical values and export results to IxviLin", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.Default)
        Dim UltraToolTipInfo4 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Return to IxviLin without exporting the Wizard results", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.Default)
        Dim UltraToolTipInfo5 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Soil Model Wizard Help (F1)", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.Default)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SoilWizard))
        CType(Me.UltraStatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WizardItemTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnNext
        '
        UltraToolTipInfo1.ToolTipText = "Go to the next step in the Wizard."
        Me.ToolTips.SetUltraToolTip(Me.btnNext, UltraToolTipInfo1)
        '
        'btnBack
        '
        UltraToolTipInfo2.ToolTipText = "Go to the previous step in the Wizard."
        Me.ToolTips.SetUltraToolTip(Me.btnBack, UltraToolTipInfo2)
        '
        'WizardItemTabControl
        '
        Me.WizardItemTabControl.TabPageMargins.ForceSerialization = True
        '
        'btnFinish
        '
        Me.btnFinish.Text = "Calculate"
        UltraToolTipInfo3.ToolTipText = "Calculate soil mechanical values and export results to IxviLin"
        Me.ToolTips.SetUltraToolTip(Me.btnFinish, UltraToolTipInfo3)
        '
        'btnCancel
        '
        Me.btnCancel.Text = "Exit"
        UltraToolTipInfo4.ToolTipText = "Return to IxviLin without exporting the Wizard results"
        Me.ToolTips.SetUltraToolTip(Me.btnCancel, UltraToolTipInfo4)
        '
        'btnHelp
        '
        UltraToolTipInfo5.ToolTipText = "Soil Model Wizard Help (F1)"
        Me.ToolTips.SetUltraToolTip(Me.btnHelp, UltraToolTipInfo5)
        '
        'SoilWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1008, 602)
        Me.HelpFile = "PleSoilModel.chm"
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 640)
        Me.Name = "SoilWizard"
        Me.Text = "IxviLin Wizard - Soil Model"
        CType(Me.UltraStatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WizardItemTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
