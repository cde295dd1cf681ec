Imports IxviLin.Common.Utils

Partial Class PolarYAxis

  Inherits UserControl

#Region "Finalize..."

  'UserControl overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)

    EventLogger.LogInfo("PolarYAxis.Dispose()", "G")

    If disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
      If Not _fontText Is Nothing Then
        _fontText.Dispose()
      End If
      If Not _penAxis1A Is Nothing Then
        _penAxis1A.Dispose()
      End If
      If Not _penAxis1B Is Nothing Then
        _penAxis1B.Dispose()
      End If
      If Not _penAxis2 Is Nothing Then
        _penAxis2.Dispose()
      End If
      If Not _penTik Is Nothing Then
        _penTik.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)

  End Sub

#End Region

#Region "Jargon..."

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    '
    'PolarYAxis
    '
    Me.BackColor = System.Drawing.SystemColors.Window
    Me.Name = "PolarPolarYAxis"
    Me.Size = New System.Drawing.Size(32, 568)

  End Sub

#End Region

End Class
