' A RichTextBox that raises VScroll with the raw message whenever it receives a vertical-scroll
' message. PubWndProc passes a message to base handling without raising that event.
Imports System.Windows.Forms

Public Class SynchronizedScrollRichTextBox
    Inherits RichTextBox

    'Reference: http://www.codeproject.com/KB/cpp/RichTextBoxPlus.aspx

    Public Event VScroll(ByVal message As Message)

    Public Const WM_VSCROLL As Integer = 277

    Protected Overrides Sub WndProc(ByRef msg As Message)
        If msg.Msg = WM_VSCROLL Then
            ' This fires before base processing, so handlers run before this box scrolls.
            RaiseEvent VScroll(msg)
        End If
        MyBase.WndProc(msg)
    End Sub

    Public Sub PubWndProc(ByRef msg As Message)
        MyBase.WndProc(msg)
    End Sub

End Class
