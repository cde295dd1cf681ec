<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PRNSELWizardForm
    Inherits IxviLin.Wizards.Core.WizardForm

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
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Go to the next step in the Wizard.", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo2 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Go to the previous step in the Wizard.", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo3 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Print Multi Tables", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo4 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Exit Multi Table", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PRNSELWizardForm))
        CType(Me.UltraStatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WizardItemTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.Location = New System.Drawing.Point(0, 512)
        Me.UltraStatusBar1.Size = New System.Drawing.Size(692, 23)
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
        Me.WizardItemTabControl.Size = New System.Drawing.Size(692, 437)
        Me.WizardItemTabControl.TabPageMargins.ForceSerialization = True
        '
        'btnFinish
        '
        Me.btnFinish.Text = "Print"
        UltraToolTipInfo3.ToolTipText = "Print Multi Tables"
        Me.ToolTips.SetUltraToolTip(Me.btnFinish, UltraToolTipInfo3)
        '
        'btnCancel
        '
        UltraToolTipInfo4.ToolTipText = "Exit Multi Table"
        Me.ToolTips.SetUltraToolTip(Me.btnCancel, UltraToolTipInfo4)
        '
        'lbl_ControlInformation
        '
        Me.lbl_ControlInformation.Size = New System.Drawing.Size(331, 50)
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(0, 437)
        Me.Panel1.Size = New System.Drawing.Size(692, 75)
        '
        'PRNSELWizardForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(692, 535)
        Me.HelpFile = "IxviLin.chm"
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PRNSELWizardForm"
        Me.Text = "IxviLin - Multi Table"
        CType(Me.UltraStatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WizardItemTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
