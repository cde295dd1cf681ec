<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PclControlForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
                If _compiler IsNot Nothing Then _compiler.Dispose()
                If _executor IsNot Nothing Then _executor.Dispose()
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PclControlForm))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SelectPCL = New Infragistics.Win.Misc.UltraButton()
        Me.ProcessPCL = New Infragistics.Win.Misc.UltraButton()
        Me.panPCLmessage = New Infragistics.Win.Misc.UltraPanel()
        Me.pclMessage = New Infragistics.Win.Misc.UltraLabel()
        Me.panUserMessagePCL = New Infragistics.Win.Misc.UltraPanel()
        Me.userMessage = New Infragistics.Win.Misc.UltraLabel()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.AbortPCL = New Infragistics.Win.Misc.UltraButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.textVerbose = New IxviLin.Utils.PCL.SynchronizedScrollRichTextBox()
        Me.textVerboseValues = New IxviLin.Utils.PCL.SynchronizedScrollRichTextBox()
        Me.textPclMessage = New IxviLin.Utils.PCL.SynchronizedScrollRichTextBox()
        Me.AbortWait = New Infragistics.Win.Misc.UltraButton()
        Me.PausePCL = New Infragistics.Win.Misc.UltraButton()
        Me.panPCLmessage.ClientArea.SuspendLayout()
        Me.panPCLmessage.SuspendLayout()
        Me.panUserMessagePCL.ClientArea.SuspendLayout()
        Me.panUserMessagePCL.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'SelectPCL
        '
        Me.SelectPCL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectPCL.Location = New System.Drawing.Point(507, 324)
        Me.SelectPCL.Name = "SelectPCL"
        Me.SelectPCL.Size = New System.Drawing.Size(99, 23)
        Me.SelectPCL.TabIndex = 0
        Me.SelectPCL.Text = "Select PCL file"
        '
        'ProcessPCL
        '
        Me.ProcessPCL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProcessPCL.Enabled = False
        Me.ProcessPCL.Location = New System.Drawing.Point(507, 353)
        Me.ProcessPCL.Name = "ProcessPCL"
        Me.ProcessPCL.Size = New System.Drawing.Size(99, 23)
        Me.ProcessPCL.TabIndex = 1
        Me.ProcessPCL.Text = "Process PCL file"
        '
        'panPCLmessage
        '
        Me.panPCLmessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPCLmessage.BorderStyle = Infragistics.Win.UIElementBorderStyle.InsetSoft
        '
        'panPCLmessage.ClientArea
        '
        Me.panPCLmessage.ClientArea.Controls.Add(Me.pclMessage)
        Me.panPCLmessage.Location = New System.Drawing.Point(3, 417)
        Me.panPCLmessage.Name = "panPCLmessage"
        Me.panPCLmessage.Size = New System.Drawing.Size(603, 25)
        Me.panPCLmessage.TabIndex = 3
        '
        'pclMessage
        '
        Me.pclMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.TextVAlignAsString = "Middle"
        Me.pclMessage.Appearance = Appearance1
        Me.pclMessage.Location = New System.Drawing.Point(2, 0)
        Me.pclMessage.Name = "pclMessage"
        Me.pclMessage.Size = New System.Drawing.Size(597, 23)
        Me.pclMessage.TabIndex = 4
        Me.pclMessage.Text = "PCL message"
        '
        'panUserMessagePCL
        '
        Me.panUserMessagePCL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panUserMessagePCL.BorderStyle = Infragistics.Win.UIElementBorderStyle.InsetSoft
        '
        'panUserMessagePCL.ClientArea
        '
        Me.panUserMessagePCL.ClientArea.Controls.Add(Me.userMessage)
        Me.panUserMessagePCL.Location = New System.Drawing.Point(3, 2)
        Me.panUserMessagePCL.Name = "panUserMessagePCL"
        Me.panUserMessagePCL.Size = New System.Drawing.Size(603, 36)
        Me.panUserMessagePCL.TabIndex = 4
        '
        'userMessage
        '
        Me.userMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.userMessage.Location = New System.Drawing.Point(2, 2)
        Me.userMessage.Name = "userMessage"
        Me.userMessage.Size = New System.Drawing.Size(594, 33)
        Me.userMessage.TabIndex = 0
        Me.userMessage.Text = "User message"
        '
        'BackgroundWorker1
        '
        '
        'AbortPCL
        '
        Me.AbortPCL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbortPCL.Location = New System.Drawing.Point(507, 382)
        Me.AbortPCL.Name = "AbortPCL"
        Me.AbortPCL.Size = New System.Drawing.Size(99, 23)
        Me.AbortPCL.TabIndex = 6
        Me.AbortPCL.Text = "Abort PCL run"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 44)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.textPclMessage)
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Size = New System.Drawing.Size(603, 274)
        Me.SplitContainer1.SplitterDistance = 150
        Me.SplitContainer1.TabIndex = 7
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.textVerbose)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.textVerboseValues)
        Me.SplitContainer2.Size = New System.Drawing.Size(603, 150)
        Me.SplitContainer2.SplitterDistance = 317
        Me.SplitContainer2.TabIndex = 0
        '
        'textVerbose
        '
        Me.textVerbose.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.textVerbose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.textVerbose.Location = New System.Drawing.Point(0, 0)
        Me.textVerbose.Name = "textVerbose"
        Me.textVerbose.ReadOnly = True
        Me.textVerbose.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.textVerbose.Size = New System.Drawing.Size(317, 150)
        Me.textVerbose.TabIndex = 10
        Me.textVerbose.Text = "Verbose"
        Me.textVerbose.WordWrap = False
        '
        'textVerboseValues
        '
        Me.textVerboseValues.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.textVerboseValues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.textVerboseValues.ForeColor = System.Drawing.Color.Blue
        Me.textVerboseValues.Location = New System.Drawing.Point(0, 0)
        Me.textVerboseValues.Name = "textVerboseValues"
        Me.textVerboseValues.ReadOnly = True
        Me.textVerboseValues.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.textVerboseValues.Size = New System.Drawing.Size(282, 150)
        Me.textVerboseValues.TabIndex = 11
        Me.textVerboseValues.Text = "Verbose value"
        Me.textVerboseValues.WordWrap = False
        '
        'textPclMessage
        '
        Me.textPclMessage.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.textPclMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.textPclMessage.Location = New System.Drawing.Point(0, 0)
        Me.textPclMessage.Name = "textPclMessage"
        Me.textPclMessage.ReadOnly = True
        Me.textPclMessage.Size = New System.Drawing.Size(603, 120)
        Me.textPclMessage.TabIndex = 11
        Me.textPclMessage.Text = "PCL messages"
        Me.textPclMessage.WordWrap = False
        '
        'AbortWait
        '
        Me.AbortWait.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbortWait.Location = New System.Drawing.Point(405, 382)
        Me.AbortWait.Name = "AbortWait"
        Me.AbortWait.Size = New System.Drawing.Size(96, 23)
        Me.AbortWait.TabIndex = 8
        Me.AbortWait.Text = "Continue PCL"
        Me.AbortWait.Visible = False
        '
        'PausePCL
        '
        Me.PausePCL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PausePCL.Location = New System.Drawing.Point(402, 382)
        Me.PausePCL.Name = "PausePCL"
        Me.PausePCL.Size = New System.Drawing.Size(99, 23)
        Me.PausePCL.TabIndex = 9
        Me.PausePCL.Text = "Pause PCL run"
        Me.PausePCL.Visible = False
        '
        'PclControlForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(612, 446)
        Me.Controls.Add(Me.PausePCL)
        Me.Controls.Add(Me.AbortWait)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.AbortPCL)
        Me.Controls.Add(Me.panUserMessagePCL)
        Me.Controls.Add(Me.panPCLmessage)
        Me.Controls.Add(Me.ProcessPCL)
        Me.Controls.Add(Me.SelectPCL)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PclControlForm"
        Me.Text = "PCL control panel"
        Me.panPCLmessage.ClientArea.ResumeLayout(False)
        Me.panPCLmessage.ResumeLayout(False)
        Me.panUserMessagePCL.ClientArea.ResumeLayout(False)
        Me.panUserMessagePCL.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SelectPCL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ProcessPCL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panPCLmessage As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents pclMessage As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents panUserMessagePCL As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents userMessage As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents AbortPCL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents AbortWait As Infragistics.Win.Misc.UltraButton
    Friend WithEvents PausePCL As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents textVerbose As IxviLin.Utils.PCL.SynchronizedScrollRichTextBox
    Friend WithEvents textVerboseValues As IxviLin.Utils.PCL.SynchronizedScrollRichTextBox
    Friend WithEvents textPclMessage As IxviLin.Utils.PCL.SynchronizedScrollRichTextBox
End Class
