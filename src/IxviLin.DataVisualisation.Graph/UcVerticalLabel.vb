Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Partial Public Class UcVerticalLabel

   Private _text As String
  ' the text drawn vertically - setting it updates the display
  Public Property VerticalText() As String
    Get
      VerticalText = _text
    End Get
    Set(ByVal Value As String)
      _text = Value
      Refresh()
    End Set
  End Property

  '-------- The color to draw the disabled text / text block / etc. ------------
  Private ReadOnly Property DisabledColor() As Color
    Get
      Dim rslt As Color = BackColor

      ' If the backcolor is transparent then we are basing it on the owner
      If rslt.A = 0 Then

        Dim parent As Control = Me.Parent

        ' Transparent colours are skipped up the parent chain. With no opaque ancestor the system
        ' control colour is used, so the loop always ends.
        While rslt.A = 0
          If parent Is Nothing Then
            ' Try using Control system color
            rslt = SystemColors.Control
            Exit While
          Else
            rslt = parent.BackColor
            parent = parent.Parent
          End If
        End While
      End If

      Return rslt
    End Get
  End Property

  Public Sub New()
    InitializeComponent()
  End Sub

  '----------------------- Drawing ------------------------------------

  Private Sub ucVerticalLabel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    Dim ltrGraph As Graphics = e.Graphics

    Dim xVert, yVert As Single

    ' The text is turned on its side, so its measured width runs along the control's height and
    ' its height along the width. With the default 150-high, 24-wide control and text measuring 60
    ' by 14, yVert = 45 and xVert = 5.
    yVert = (ClientSize.Height - ltrGraph.MeasureString(_text, Font).Width) / 2
    xVert = (ClientSize.Width - ltrGraph.MeasureString(_text, Font).Height) / 2

    ' brush
    Dim brs As SolidBrush
    If Enabled Then
      brs = New SolidBrush(ForeColor)
    Else
      brs = New SolidBrush(ControlPaint.LightLight(DisabledColor))
    End If
    ' Make it look nicer
    ltrGraph.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

    '---- clear the area -------------------------
    ltrGraph.Clear(BackColor)

    '----------- rotate the drawing --------------------
    ltrGraph.TranslateTransform(xVert, ClientSize.Height - yVert)
    ' A -90 rotation about the bottom-left of the text makes it read bottom-to-top.
    ltrGraph.RotateTransform(-90)

    '----------- draw the text --------------------
    ltrGraph.DrawString(_text, Font, brs, 0, 0)

    ' The shadows are drawn offset from the text to make it look disabled
    If Not Enabled Then
      ' In rotated space, -1,-1 shifts the dark copy one pixel up and left against the light one.
      brs.Color = ControlPaint.Dark(DisabledColor)
      ltrGraph.DrawString(_text, Font, brs, -1, -1)
    End If

    brs.Dispose()
    ltrGraph = Nothing

  End Sub

  Private Sub ucVerticalLabel_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
    ' Centring depends on the client size, so a resize must repaint.
    Refresh()
  End Sub

End Class
