<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardPage

    'Control overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Me.ToolTips = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.SuspendLayout()
        '
        'ToolTips
        '
        Me.ToolTips.AutoPopDelay = 0
        Me.ToolTips.ContainingControl = Me
        Me.ToolTips.DisplayStyle = Infragistics.Win.ToolTipDisplayStyle.Standard
        '
        'WizardPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "WizardPage"
        Me.Size = New System.Drawing.Size(750, 400)
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents ToolTips As Infragistics.Win.UltraWinToolTip.UltraToolTipManager

End Class
