Namespace CommonUC

    ''' <summary>
    ''' A busy dialog: shows the caption, runs the given function with its argument once shown and
    ''' drawn, and closes when it returns (OK on True, Abort on False). Cancel raises CancelOperation
    ''' for the caller to stop the work; the work runs on this thread, so a Cancel pressed while it
    ''' runs is handled where it pumps events (PCL_DoEvents).
    ''' </summary>
    Public Class FormBusy
        Inherits Form

        Public Event CancelOperation()

        Private ReadOnly _work As Func(Of String, Boolean)
        Private ReadOnly _arg As String
        Private ReadOnly _btnCancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Bottom}

        Public Sub New(caption As String, canCancel As Boolean, work As Func(Of String, Boolean), arg As String)
            _work = work
            _arg = arg
            Text = "IxviLin"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ControlBox = False
            ClientSize = New Size(400, 90)
            Controls.Add(New Label With {.Text = caption, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
            _btnCancel.Visible = canCancel
            AddHandler _btnCancel.Click, Sub() RaiseEvent CancelOperation()
            Controls.Add(_btnCancel)
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            Application.DoEvents()
            DialogResult = If(_work(_arg), DialogResult.OK, DialogResult.Abort)
        End Sub
    End Class

End Namespace
