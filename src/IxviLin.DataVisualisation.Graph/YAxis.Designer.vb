Imports IxviLin.Common.Utils

Partial Class YAxis

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        LogInfo("YAxis.Dispose()", "G")
        If disposing Then
            If Not (components Is Nothing) Then components.Dispose()
            If Not (_fontText Is Nothing) Then _fontText.Dispose()
            If Not (_penAxis1 Is Nothing) Then _penAxis1.Dispose()
            If Not (_penAxis2 Is Nothing) Then _penAxis2.Dispose()
            If Not (_penTik Is Nothing) Then _penTik.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        '
        ' YAxis
        '
        Me.SuspendLayout()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = SystemColors.Window
        Me.Font = New Font("Microsoft Sans Serif", 11.0!, FontStyle.Regular, GraphicsUnit.Pixel, CType(0, Byte))
        Me.Name = "YAxis"
        Me.Size = New Size(32, 568)
        Me.ResumeLayout(False)

    End Sub

End Class
