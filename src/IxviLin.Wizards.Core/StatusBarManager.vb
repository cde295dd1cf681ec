Namespace Global.IxviLin.Wizards.StatusBarManager

    ''' <summary>
    ''' Shows the wizard's status messages in the message panel of its status bar; the progress
    ''' panel is kept for progress display.
    ''' </summary>
    Public Class StatusBarManager

        Private ReadOnly _msgPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Private ReadOnly _progressPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel

        Public Sub New(msgPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel, progressPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel)
            _msgPanel = msgPanel
            _progressPanel = progressPanel
        End Sub

        Public Sub SetStatusMessage(message As String)
            _msgPanel.Text = message
        End Sub

    End Class

End Namespace
