Imports IxviLin.Common.Utils

Partial Class PolarGraph
    Inherits System.Windows.Forms.UserControl

    ' Minimal implementation as a Windows Form or component
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        EventLogger.LogInfo("PolarGraph.Dispose()", "G")

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            If _penAxes IsNot Nothing Then _penAxes.Dispose()
            If _penReference IsNot Nothing Then _penReference.Dispose()
        End If

        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents picAllZero As System.Windows.Forms.PictureBox
    Friend WithEvents picOneValue As System.Windows.Forms.PictureBox
    Friend WithEvents ttpIcons As System.Windows.Forms.ToolTip
    Friend WithEvents picBoth As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PolarGraph))
        Me.picAllZero = New System.Windows.Forms.PictureBox
        Me.picOneValue = New System.Windows.Forms.PictureBox
        Me.ttpIcons = New System.Windows.Forms.ToolTip(Me.components)
        Me.picBoth = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'picAllZero
        '
        Me.picAllZero.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picAllZero.BackColor = System.Drawing.Color.Transparent
        Me.picAllZero.Image = CType(resources.GetObject("picAllZero.Image"), System.Drawing.Image)
        Me.picAllZero.Location = New System.Drawing.Point(61, 118)
        Me.picAllZero.Name = "picAllZero"
        Me.picAllZero.Size = New System.Drawing.Size(89, 32)
        Me.picAllZero.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picAllZero.TabIndex = 0
        Me.picAllZero.TabStop = False
        Me.ttpIcons.SetToolTip(Me.picAllZero, "At least one graph has all zero y-values")
        Me.picAllZero.Visible = False
        '
        'picOneValue
        '
        Me.picOneValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picOneValue.BackColor = System.Drawing.Color.Transparent
        Me.picOneValue.Image = CType(resources.GetObject("picOneValue.Image"), System.Drawing.Image)
        Me.picOneValue.Location = New System.Drawing.Point(61, 118)
        Me.picOneValue.Name = "picOneValue"
        Me.picOneValue.Size = New System.Drawing.Size(89, 32)
        Me.picOneValue.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picOneValue.TabIndex = 1
        Me.picOneValue.TabStop = False
        Me.ttpIcons.SetToolTip(Me.picOneValue, "At least one graph has a constant y-value")
        Me.picOneValue.Visible = False
        '
        'picBoth
        '
        Me.picBoth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBoth.BackColor = System.Drawing.Color.Transparent
        Me.picBoth.Image = CType(resources.GetObject("picBoth.Image"), System.Drawing.Image)
        Me.picBoth.Location = New System.Drawing.Point(56, 113)
        Me.picBoth.Name = "picBoth"
        Me.picBoth.Size = New System.Drawing.Size(94, 37)
        Me.picBoth.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBoth.TabIndex = 2
        Me.picBoth.TabStop = False
        Me.ttpIcons.SetToolTip(Me.picBoth, "At least one graph has all zero y-values and " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
        "at least one other has a constant y-value")
        Me.picBoth.Visible = False
        '
        'PolarGraph
        '
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.picBoth)
        Me.Controls.Add(Me.picAllZero)
        Me.Controls.Add(Me.picOneValue)
        Me.Name = "PolarGraph"
        Me.ResumeLayout(False)

    End Sub
End Class
