Option Strict On
Option Explicit On
Imports System.Drawing.Drawing2D
Imports IxviLin.Common.Utils

Friend Module ModGeneral
    'modGeneral
    '09-03-02
    'Code die meerdere keren gebruikt wordt, sub's en functies
    Private Const _arrowLength_ As Single = 4.0!

    Friend Function ArrowTip() As CustomLineCap
        Dim pth As GraphicsPath
        Dim ptf(2) As PointF
        Dim pft(2) As Byte
        EventLogger.LogVerbose("modGeneral.ArrowTip()", "G")
        'Een customlinecap wordt aangemaakt, hetgeen de stam van een af te trekken
        'lijn (plaats waar de pen van vertrekt) aanpast
        ptf(0).X = -2 : ptf(0).Y = 0
        ptf(1).X = 2 : ptf(1).Y = 0
        pft(0) = 1 : pft(1) = 1 : pft(2) = 1
        ptf(2).X = 0 : ptf(2).Y = 4
        'Een pad wordt gemaakt van punten
        pth = New GraphicsPath(ptf, pft)
        'Verbind de punten met elkaar
        pth.CloseAllFigures()
        'Maak een customlinecap
        ArrowTip = New CustomLineCap(Nothing, pth)
        pth.Dispose()
        'Bepaal de maximum net breedte
        ArrowTip.StrokeJoin = LineJoin.Miter
        'Hoe breed de cap is ten opzichte van de cap breedte
        ArrowTip.WidthScale = 1.0!
    End Function

    Friend Function ArrowTipLength(penAxis As Pen) As Single
        'Bepaal de lengte van een pijp overeenkomstig een bepaalde penbreedte (bij de as)
        EventLogger.LogVerbose("modGeneral.ArrowTipLength()", "G")
        ' Example: pen width 2 gives 4 * 2 + 4 = 12.
        ArrowTipLength = _arrowLength_ * penAxis.Width + _arrowLength_
    End Function

    Friend Function ArrowTipHalfWidth(penAxis As Pen) As Single
        'Bepaal de halve breedte van een pijp overeenkomstig een bepaalde penbreedte (bij de as)
        EventLogger.LogVerbose("modGeneral.ArrowTipHalfWidth()", "G")
        ' Example: pen width 2 gives 2 * 2 + 2 = 6.
        ArrowTipHalfWidth = (_arrowLength_ / 2) * penAxis.Width + (_arrowLength_ / 2)
    End Function

    ''' <summary>
    ''' Clamps the point to 0..Width and 0..Height and writes it into pntMouse(1), which must exist.
    ''' pntMouse(0) is not touched.
    ''' </summary>
    Friend Sub BoundaryCheck(pntCurrent As Point, pntMouse() As Point, szeArea As Size)
        EventLogger.LogVerbose("modGeneral.BoundaryCheck()", "G")
        If pntCurrent.X < 0 Then
            pntMouse(1).X = 0
        ElseIf pntCurrent.X > szeArea.Width Then
            pntMouse(1).X = szeArea.Width
        Else
            pntMouse(1).X = pntCurrent.X
        End If
        If pntCurrent.Y < 0 Then
            pntMouse(1).Y = 0
        ElseIf pntCurrent.Y > szeArea.Height Then
            pntMouse(1).Y = szeArea.Height
        Else
            pntMouse(1).Y = pntCurrent.Y
        End If
    End Sub

    Friend Sub DrawError(grpArea As Graphics, szeSize As Size, strMessage As String)
        Dim penRed As Pen, sbrRed As SolidBrush
        Dim fntError As Font
        Dim recTotal As Rectangle, szeText As SizeF

        EventLogger.LogInfo("modGeneral.DrawError()", "G")
        'Een default red pen
        penRed = New Pen(Color.Red, 2)
        'A default red brush
        sbrRed = New SolidBrush(Color.Red)
        'Gebruik de default font
        fntError = New Font(FontFamily.GenericSansSerif, 8.25!, FontStyle.Regular)

        'Get the maximum dimentions
        penRed.Alignment = PenAlignment.Inset
        recTotal = New Rectangle(New Point(0, 0), szeSize)

        'Bepaal de ruimte voor de tekst
        szeText = grpArea.MeasureString(strMessage, fntError)

        'Tekening benodigde settings
        grpArea.SmoothingMode = SmoothingMode.HighQuality
        grpArea.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        'Wit canvas
        grpArea.FillRectangle(Brushes.White, recTotal)
        grpArea.DrawRectangle(penRed, recTotal)
        'Rood kruis
        With grpArea
            ' Alignment and width are reset before the cross so its lines stay centred on the
            ' corner-to-corner diagonals.
            penRed.Alignment = PenAlignment.Center
            penRed.Width = 4
            .DrawLine(penRed, 0, 0, szeSize.Width, szeSize.Height)
            .DrawLine(penRed, 0, szeSize.Height, szeSize.Width, 0)
            'Schrijf het bericht
            .FillRectangle(Brushes.WhiteSmoke, (szeSize.Width - szeText.Width) / 2, (szeSize.Height - szeText.Height) / 2, szeText.Width, szeText.Height)
            .DrawString(strMessage, fntError, sbrRed, (szeSize.Width - szeText.Width) / 2, (szeSize.Height - szeText.Height) / 2)
        End With
        penRed.Dispose()
        sbrRed.Dispose()
        fntError.Dispose()
    End Sub

    Friend Function PointFNaN(pntTest As PointF) As Boolean
        'Tests if a pointF can be drawn or not
        EventLogger.LogVerbose("modGeneral.PointFNaN()", "G")

        ' Only NaN counts here. Infinite coordinates pass and are tested by PointFInfinity.
        If Single.IsNaN(pntTest.X) Or Single.IsNaN(pntTest.Y) Then
            PointFNaN = True
        Else
            PointFNaN = False
        End If
    End Function

    Friend Function PointFInfinity(pntTest As PointF) As Boolean
        'Tests if a pointF can be drawn or not
        EventLogger.LogVerbose("modGeneral.PointFInfinity()", "G")

        If Single.IsInfinity(pntTest.X) Or Single.IsInfinity(pntTest.Y) Then
            PointFInfinity = True
        Else
            PointFInfinity = False
        End If
    End Function

    Friend Function PolarBrush(recOuter As RectangleF, colCenter As Color, colOuter As Color) As PathGradientBrush
        Dim pth As PointF(), pnb As PathGradientBrush
        EventLogger.LogVerbose("modGeneral.PolarBrush()", "G")

        ReDim pth(0 To 3)
        pth(0).X = recOuter.X : pth(0).Y = recOuter.Y
        pth(1).X = recOuter.X + recOuter.Width : pth(1).Y = recOuter.Y
        pth(2).X = recOuter.X + recOuter.Width : pth(2).Y = recOuter.Y + recOuter.Height
        pth(3).X = recOuter.X : pth(3).Y = recOuter.Y + recOuter.Height
        ' The centre colour sits at the centroid of the four corners. The single surround colour
        ' applies to every corner. The caller owns and disposes the brush.
        pnb = New PathGradientBrush(pth)
        pnb.CenterColor = colCenter
        pnb.SurroundColors = New Color() {colOuter}

        PolarBrush = pnb
    End Function

    Friend Sub Rubberband(ctrWork As Control, pntMouse() As Point)
        Dim pntBegin As Point, pntEnd As Point, rcfZone As Rectangle
        EventLogger.LogVerbose("modGeneral.Rubberband()", "G")

        'Converteer pixels naar screencoordinaten
        pntBegin = ctrWork.PointToScreen(pntMouse(0))
        pntEnd = ctrWork.PointToScreen(pntMouse(1))
        'Rechthoek maken
        If pntBegin.X < pntEnd.X Then
            rcfZone.X = pntBegin.X : rcfZone.Width = pntEnd.X - pntBegin.X
        Else
            rcfZone.X = pntEnd.X : rcfZone.Width = pntBegin.X - pntEnd.X
        End If
        If pntBegin.Y < pntEnd.Y Then
            rcfZone.Y = pntBegin.Y : rcfZone.Height = pntEnd.Y - pntBegin.Y
        Else
            rcfZone.Y = pntEnd.Y : rcfZone.Height = pntBegin.Y - pntEnd.Y
        End If
        ControlPaint.DrawReversibleFrame(rcfZone, Color.Gray, FrameStyle.Dashed)
    End Sub

    Friend Function SetCurvePen(i As Integer) As Pen
        EventLogger.LogVerbose("modGeneral.SetCurvePen()", "G")
        'Zet een Pen voor de tekening van de curves
        SetCurvePen = New Pen(Color.Black, LineWidth)
        'Aansluitingen rond maken
        SetCurvePen.LineJoin = LineJoin.Round
        'Zet de juiste tekenpatronen en kleuren
        i = i Mod 12
        If i > 5 Then
            Dim singles() As Single = New Single() {5, 5}
            SetCurvePen.DashPattern = singles
            SetCurvePen.DashStyle = DashStyle.Custom
        End If

        Select Case i
            Case 0, 6
                SetCurvePen.Color = Color.Blue
            Case 1, 7
                SetCurvePen.Color = Color.Red
            Case 2, 8
                SetCurvePen.Color = Color.DarkGreen
            Case 3, 9
                SetCurvePen.Color = Color.Magenta
            Case 4, 10
                SetCurvePen.Color = Color.Brown
            Case Else
                SetCurvePen.Color = Color.Black
        End Select
    End Function

End Module
