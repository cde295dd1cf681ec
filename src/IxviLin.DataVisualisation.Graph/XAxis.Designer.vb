Imports IxviLin.Common.Utils


Partial Class XAxis
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(disposing As Boolean)

        EventLogger.LogInfo("XAxis.Dispose()", "G")

        If disposing Then

            If components IsNot Nothing Then components.Dispose()
            If _brushText IsNot Nothing Then _brushText.Dispose()
            If _brushTextBg IsNot Nothing Then _brushTextBg.Dispose()
            If _fontText IsNot Nothing Then _fontText.Dispose()
            If _penAxis1 IsNot Nothing Then _penAxis1.Dispose()
            If _penAxis2 IsNot Nothing Then _penAxis2.Dispose()
            If _penTik IsNot Nothing Then _penTik.Dispose()

        End If

        MyBase.Dispose(disposing)

    End Sub

    ' required for Visual Studio
    Private components As System.ComponentModel.IContainer

    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        '
        'XAxis
        '
        Me.SuspendLayout()
        Me.AutoScaleMode = AutoScaleMode.None
        Me.BackColor = SystemColors.Window
        Me.Font = New Font("Microsoft Sans Serif", 11.0!, FontStyle.Regular, GraphicsUnit.Pixel, CType(0, Byte))
        Me.Name = "XAxis"
        Me.Size = New Size(624, 32)
        Me.ResumeLayout(False)

    End Sub

End Class
