Imports System.ComponentModel
Imports System.Resources

Partial Public Class XYGraph
    Inherits System.Windows.Forms.UserControl

#Region "Component Designer generated code"

    ' UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        EventLogger.LogInfo("XYGraph.Dispose()", "G")
        If disposing Then
            If Not (components Is Nothing) Then components.Dispose()
            If Not _penAxes Is Nothing Then _penAxes.Dispose()
            If Not _penReference Is Nothing Then _penReference.Dispose()
            If Not _penWeaks Is Nothing Then _penWeaks.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents picBoth As System.Windows.Forms.PictureBox
    Friend WithEvents picAllZero As System.Windows.Forms.PictureBox
    Friend WithEvents picOneValue As System.Windows.Forms.PictureBox
    Friend WithEvents ttpIcons As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: the following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(XYGraph))
        picBoth = New System.Windows.Forms.PictureBox()
        picAllZero = New System.Windows.Forms.PictureBox()
        picOneValue = New System.Windows.Forms.PictureBox()
        ttpIcons = New System.Windows.Forms.ToolTip(components)
        SuspendLayout()
        '
        'picBoth
        '
        picBoth.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        picBoth.BackColor = System.Drawing.Color.Transparent
        picBoth.Image = CType(resources.GetObject("picBoth.Image"), System.Drawing.Image)
        picBoth.Location = New System.Drawing.Point(56, 113)
        picBoth.Name = "picBoth"
        picBoth.Size = New System.Drawing.Size(94, 37)
        picBoth.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        picBoth.TabIndex = 5
        picBoth.TabStop = False
        ttpIcons.SetToolTip(picBoth, "At least one graph has all zero y-values and " & vbCrLf & "at least one other has a" & " constant y-value")
        picBoth.Visible = False
        '
        'picAllZero
        '
        picAllZero.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        picAllZero.BackColor = System.Drawing.Color.Transparent
        picAllZero.Image = CType(resources.GetObject("picAllZero.Image"), System.Drawing.Image)
        picAllZero.Location = New System.Drawing.Point(61, 118)
        picAllZero.Name = "picAllZero"
        picAllZero.Size = New System.Drawing.Size(89, 32)
        picAllZero.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        picAllZero.TabIndex = 3
        picAllZero.TabStop = False
        ttpIcons.SetToolTip(picAllZero, "At least one graph has all zero y-values")
        picAllZero.Visible = False
        '
        'picOneValue
        '
        picOneValue.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        picOneValue.BackColor = System.Drawing.Color.Transparent
        picOneValue.Image = CType(resources.GetObject("picOneValue.Image"), System.Drawing.Image)
        picOneValue.Location = New System.Drawing.Point(61, 118)
        picOneValue.Name = "picOneValue"
        picOneValue.Size = New System.Drawing.Size(89, 32)
        picOneValue.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        picOneValue.TabIndex = 4
        picOneValue.TabStop = False
        ttpIcons.SetToolTip(picOneValue, "At least one graph has a constant y-value")
        picOneValue.Visible = False
        '
        'XYGraph
        '
        BackColor = System.Drawing.SystemColors.Window
        Controls.Add(picBoth)
        Controls.Add(picAllZero)
        Controls.Add(picOneValue)
        Name = "XYGraph"
        ResumeLayout(False)

    End Sub
#End Region
End Class
