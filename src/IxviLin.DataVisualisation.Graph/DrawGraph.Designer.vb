Imports IxviLin.Common.Utils

Partial Class DrawGraph
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        EventLogger.LogInfo("DrawGraph.Dispose()", "G")
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows.Forms Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows.Forms Form Designer
    'It can be modified using the Windows.Forms Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblToolTip As System.Windows.Forms.Label
    Friend WithEvents imlIcons As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DrawGraph))
        Me.lblToolTip = New System.Windows.Forms.Label()
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'lblToolTip
        '
        Me.lblToolTip.AutoSize = True
        Me.lblToolTip.BackColor = System.Drawing.Color.Yellow
        Me.lblToolTip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblToolTip.Location = New System.Drawing.Point(56, 48)
        Me.lblToolTip.Name = "lblToolTip"
        Me.lblToolTip.Size = New System.Drawing.Size(45, 15)
        Me.lblToolTip.TabIndex = 0
        Me.lblToolTip.Text = "ToolTip"
        Me.lblToolTip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblToolTip.Visible = False
        '
        'imlIcons
        '
        Me.imlIcons.ImageSize = New System.Drawing.Size(12, 8)
        For i As Integer = 0 To 15 : Me.imlIcons.Images.Add(CType(resources.GetObject("imlIcons.Image" & i), System.Drawing.Image)) : Next
        Me.imlIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imlIcons.Images.SetKeyName(0, "")
        Me.imlIcons.Images.SetKeyName(1, "")
        Me.imlIcons.Images.SetKeyName(2, "")
        Me.imlIcons.Images.SetKeyName(3, "")
        Me.imlIcons.Images.SetKeyName(4, "")
        Me.imlIcons.Images.SetKeyName(5, "")
        Me.imlIcons.Images.SetKeyName(6, "")
        Me.imlIcons.Images.SetKeyName(7, "")
        Me.imlIcons.Images.SetKeyName(8, "")
        Me.imlIcons.Images.SetKeyName(9, "")
        Me.imlIcons.Images.SetKeyName(10, "")
        Me.imlIcons.Images.SetKeyName(11, "")
        Me.imlIcons.Images.SetKeyName(12, "")
        Me.imlIcons.Images.SetKeyName(13, "")
        Me.imlIcons.Images.SetKeyName(14, "DrawGraph.SisIcon.12x8.png")
        Me.imlIcons.Images.SetKeyName(15, "DrawGraph.RollerIcon.12x8.png")
        '
        'DrawGraph
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.lblToolTip)
        Me.Name = "DrawGraph"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
