Option Strict On
Option Explicit On
Imports System.Drawing.Drawing2D
Imports IxviLin.Common.SharedEntities
Imports IxviLin.Common.Utils

Friend Module ModDraw
    'modDraw
    '09-03-02
    'Alle code, die verband houd met tekenen staat hier in

    Friend Sub ScalePoints(ByRef typDataToDraw() As PointData, dblXmin As Double, dblYmin As Double,
                           dblXoff As Double, dblYoff As Double, dblXfact As Double, dblYfact As Double,
                           dblHeight As Double, dblScale As Double)
        ' Alle punten worden geschaald naar pixels en hun offset op het printoppervlak
        Dim i As Integer
        ' A missing array is skipped silently. The scaled values are written back into the
        ' elements of the passed array.
        If typDataToDraw Is Nothing Then Exit Sub
        EventLogger.LogVerbose("modDraw.ScalePoints()", "G")
        For i = 0 To typDataToDraw.GetUpperBound(0)
            With typDataToDraw(i)
                ' X maps linearly from dblXmin. Example: X = 15, dblXmin = 10, dblScale = 2,
                ' dblXfact = 1, dblXoff = 40 gives 5 * 2 + 40 = 50.
                .ScaledX = CSng((.X - dblXmin) * dblScale * dblXfact + dblXoff)
                ' Y is flipped because screen Y grows downward. Y = dblYmin + dblHeight lands on
                ' dblYoff (top) and Y = dblYmin lands dblHeight * dblScale * dblYfact below it.
                .ScaledY = CSng((dblHeight - .Y + dblYmin) * dblScale * dblYfact + dblYoff)
            End With
        Next i
    End Sub

    ''' <summary>
    ''' Uses the same formulas as ScalePoints, so bends only line up with the pipe when both are
    ''' called with the same arguments.
    ''' </summary>
    Friend Sub ScaleBends(dblXmin As Double, dblYmin As Double,
                           dblXoff As Double, dblYoff As Double, dblXfact As Double, dblYfact As Double,
                           dblHeight As Double, dblScale As Double)
        'Zelfde als voordien maar nu voor bends
        Dim i As Integer
        If NoDrawBends() Then Exit Sub
        EventLogger.LogVerbose("modDraw.ScaleBends()", "G")
        For i = 0 To DrawBend.GetUpperBound(0)
            With DrawBend(i)
                .CenterScaledX = CSng((.CenterX - dblXmin) * dblScale * dblXfact + dblXoff)
                .CenterScaledY = CSng((dblHeight - .CenterY + dblYmin) * dblScale * dblYfact + dblYoff)
                .Tangent1ScaledX = CSng((.Tangent1X - dblXmin) * dblScale * dblXfact + dblXoff)
                .Tangent1ScaledY = CSng((dblHeight - .Tangent1Y + dblYmin) * dblScale * dblYfact + dblYoff)
                .Tangent2ScaledX = CSng((.Tangent2X - dblXmin) * dblScale * dblXfact + dblXoff)
                .Tangent2ScaledY = CSng((dblHeight - .Tangent2Y + dblYmin) * dblScale * dblYfact + dblYoff)
            End With
        Next i
    End Sub

    ''' <summary>
    ''' Returns ticks whose first entry is exactly sngMin and last exactly sngMax, with interior
    ''' ticks on multiples of a 1, 2 or 5 times 10^k step. Interior ticks count up from sngMin, so
    ''' sngMin is expected to be the lower bound.
    ''' </summary>
    Friend Sub CalculateTiks(ByRef sngTiks() As Single, sngMin As Single, sngMax As Single, sngSpace As Single, intDistance As Integer, Optional boolIntOnly As Boolean = False)
        'Een mooie functie die gebaseerd op de coordinaatwaardes en het pixelgebied het beste aantal tiks toekent
        Dim i As Integer, intBegin As Integer
        Dim dblTikVal As Double, dblBegin As Double
        Dim sngRange As Single

        EventLogger.LogVerbose("modDraw.CalculateTiks(Data)", "G")
        'Default verdeling van de tiks
        i = CInt(sngSpace / intDistance)
        'Aantal keer verdubbelen
        intBegin = 0
        'Tekenverhouding van een pixel tot een waarde
        dblTikVal = 1.0R
        'Bepaal de absolute waarde van het oppervlak
        sngRange = Math.Abs(sngMax - sngMin)
        'Afhankelijk van het aantal tiks, berekend uit de afstand, zal de verhouding tussen
        'pixels en waarden worden toegekend
        If i < 1 Then i = 1

        ' A near-zero range would make every step fit, so a single tick at sngMax is returned
        ' instead.
        If sngRange < 1.0E-20 Then
            'Als de range zo klein is, ...
            ReDim sngTiks(0)
            sngTiks(0) = sngMax
        Else
            ' Ranges smaller than the tick count start the search eleven decades lower, so steps
            ' as small as 1E-10 can be found.
            If sngRange < i Then dblTikVal = 1.0E-10
            'Bepaal aan de hand van de gekozen verhouding het aantal getekende unit's
            Do Until intBegin > 10
                ' Example: range 37 with i = 8 fails 8 and 16, then passes 40, so the step is 5.
                ' With sngMin 3 and sngMax 40 the ticks become 3, 5, 10, ..., 35, 40.
                If sngRange < i * dblTikVal Then
                    dblBegin = dblTikVal
                    Exit Do
                ElseIf sngRange < i * dblTikVal * 2 Then
                    dblBegin = dblTikVal * 2
                    Exit Do
                ElseIf sngRange < i * dblTikVal * 5 Then
                    dblBegin = dblTikVal * 5
                    Exit Do
                End If
                dblTikVal *= 10
                intBegin += 1
            Loop
            'Als er meer dan 10 units moeten getekend worden is er iets foutgelopen
            If intBegin > 10 Then
                ReDim sngTiks(0)
                sngTiks(0) = sngMax
            Else
                'if specified, snap to integer tiks (this can omit negative tiks!)
                If boolIntOnly = True AndAlso dblBegin < 1 Then dblBegin = 1.0
                'Rond het eerste nummer af naar boven
                intBegin = CInt(Math.Floor(sngMin / dblBegin)) + 1
                'Bereken het eerste getekende nummer
                dblTikVal = intBegin * dblBegin
                'Bereken het aantal getekende units
                ' These are the steps from dblTikVal up to, but not at, sngMax.
                intBegin = CInt(Math.Ceiling((sngMax - dblTikVal) / dblBegin - 0.0001))
                ' The array holds two endpoint slots plus intBegin - 1 interior ticks.
                intBegin += 1
                'Stel de eerste en laatste waarde gelijk aan respectivelijk de minimum en maxima
                ReDim sngTiks(intBegin)
                For i = 0 To intBegin - 2
                    sngTiks(i + 1) = CSng(dblTikVal + i * dblBegin)
                Next i
                sngTiks(0) = sngMin
                sngTiks(intBegin) = sngMax
            End If
        End If
    End Sub

    ''' <summary>
    ''' allTiks carries the position in X and the label number in Y, and NaN X entries act as
    ''' placeholders. On return tiksLoc and tiksVal have equal length, with -1 in tiksVal for an
    ''' unlabelled position.
    ''' </summary>
    Friend Sub CalculateTiks(ByRef tiksLoc() As Single, ByRef tiksVal() As Integer, allTiks() As PointF, xMin As Single, xMax As Single, space As Single, isElements As Boolean)
        Dim i As Integer, pis As Integer, iTikBegin As Integer, iTikEnd As Integer
        Dim dGap As Double, iGap As Integer
        Dim liTiks As List(Of PointF)
        Const gap As Integer = 30
        Const excluded As Integer = 45

        EventLogger.LogVerbose("modDraw.CalculateTiks(Nodes/Elements)", "G")

        'we willen in niet-negatieve pixels rekenen
        If space < 0 Then space = 0

        'minimum allowed gap (pixels) for including a tik (default = 30, for elements = 45)
        If isElements Then iGap = excluded Else iGap = gap
        ' Converts the pixel gap into data units. Example: xMax - xMin = 1000 over space = 500 px
        ' with gap 30 gives dGap = 60.
        dGap = (xMax - xMin) * (iGap / space)
        liTiks = New List(Of PointF)

        'Skip all positions that cannot be plotted
        i = 0
        Do While i <= allTiks.GetUpperBound(0) AndAlso (allTiks(i).X < xMin Or Single.IsNaN(allTiks(i).X))
            i += 1
        Loop
        ' This also covers an empty allTiks. tiksVal is left as passed in, so callers test tiksLoc
        ' for Nothing.
        If i > allTiks.GetUpperBound(0) Then
            'we went past the end of the array
            tiksLoc = Nothing
            Exit Sub
        End If

        'we know the array is not 0-dimensional, so add the first point
        liTiks.Add(allTiks(i))
        pis = i  'index of previously included segment
        iTikBegin = i  'index of first tik to show
        iTikEnd = i  'index of last tik to show
        Do While (i < allTiks.GetUpperBound(0)) AndAlso (allTiks(i).X <= xMax Or Single.IsNaN(allTiks(i).X))
            'allow for duplicate elements tiks in sequence
            If Not Single.IsNaN(allTiks(i).X) Then iTikEnd = i
            'Increase the counter
            i += 1
            'Check for a gap between the previously known tik and the current one
            If allTiks(i).X - allTiks(pis).X > dGap Then
                'calculate if we should show more than 1 element number
                iGap = i - pis
                If iGap > 1 Then
                    If isElements Then
                        'Display element number in between
                        If iGap Mod 2 <> 1 Then
                            'if element is even, we write the label to the left
                            i -= 1
                        End If
                        'this is the last element included
                        'display number should be half way this point and the previous tik
                        liTiks.Item(liTiks.Count - 1) = New PointF(liTiks.Item(liTiks.Count - 1).X, (allTiks(i).Y + allTiks(pis).Y - 1) / 2)
                    End If
                End If
                'last node always included (appending if not the case)
                liTiks.Add(allTiks(i))
                'update begin tik and previously included segment
                iTikBegin = i
                pis = i
            End If
        Loop

        If Not Single.IsNaN(allTiks(i).X) Then iTikEnd = i
        If isElements Then
            If iTikEnd <> iTikBegin Then
                'If velocity point is not the last tik, remove label in the corner
                If liTiks.Count > 1 AndAlso Not MoreMath.IsApproximatelyEqual(liTiks.Item(liTiks.Count - 1).Y, liTiks.Item(liTiks.Count - 2).Y + 1) Then
                    liTiks.Item(liTiks.Count - 1) = New PointF(liTiks.Item(liTiks.Count - 1).X, -1)
                End If
                If iTikEnd > iTikBegin Then
                    'Add imaginary element before velocity point (appending if neccesary)
                    liTiks.Add(New PointF(allTiks(iTikEnd).X, -1))
                End If
            End If
        Else
            If iTikEnd <> iTikBegin Then
                If Math.Abs(allTiks(iTikBegin).X - allTiks(iTikEnd).X) < dGap Then
                    'remove last node if closer than dGap from previously included
                    liTiks.Remove(allTiks(iTikBegin))
                End If
                'this is the last node (appending if neccesary)
                liTiks.Add(allTiks(iTikEnd))
            End If
        End If

        pis = liTiks.Count - 1 'pis is now the number of the highest tik
        'Draw the tiks and the axis in the order they should be in
        ReDim tiksLoc(pis), tiksVal(pis)
        'Store the tiks and the name of the tiks
        For i = 0 To pis
            tiksLoc(i) = liTiks.Item(i).X
            ' CInt rounds half to even, so a midway label of 6.5 becomes 6 and 7.5 becomes 8.
            tiksVal(i) = CInt(liTiks.Item(i).Y)
        Next
    End Sub

    Friend Sub PlotPipe(groPointer As Graphics, typDataToDraw() As PointData, Optional boolDisplaced As Boolean = False)
        Dim i As Integer, intPreviousType As Integer
        Dim penElas As Pen, penPipe As Pen, penWeak As Pen

        'By using Paths we plot the linear sections connected to one another. With Plot pen a line is drawn
        'from the current point to the next point. When switching from a certain type of section the
        'startFigure command is called this means that the space between two connection of two different
        'types is unbound. This means that a smooth connection will not be made. If the previously drawn
        'datapoint was of the same type no new figure is started. It Is important, however, to start a new
        'figure if for example elastic points where not drawn. In that case a new figure is needed. If
        'the previous figure was of the same type, but no line was drawn the new point should not start a figure.
        'Instead It Is Not necesarry to draw a figure since the endpoint of the section delt with is already
        'the start point of the next section.
        '
        'The special paths for dig fill and excavaton are not defined for elasticity since the program,
        'process now is treated as elastic. These points will be drawn in addition. (too little to teach the
        'programm on them.
        Dim eleElas As GraphicsPath, eleSectionPipe As GraphicsPath, dig As GraphicsPath
        Dim sngSpaceX As Single, sngSpaceY As Single

        If typDataToDraw Is Nothing Then Exit Sub
        EventLogger.LogVerbose("modDraw.PlotPipe()", "G")

        intPreviousType = 0

        eleSectionPipe = New GraphicsPath()
        dig = New GraphicsPath()
        eleElas = New GraphicsPath()

        sngSpaceX = typDataToDraw(0).ScaledX
        sngSpaceY = typDataToDraw(0).ScaledY

        eleElas.StartFigure()
        eleSectionPipe.StartFigure()
        dig.StartFigure()


        With groPointer
            'Perform antialiasing to get a nice line
            .SmoothingMode = SmoothingMode.HighQuality
            For i = 1 To typDataToDraw.GetUpperBound(0)
                With typDataToDraw(i)
                    ' Types 0, 1, 4, 5 and 6 form the pipe path, 2 the elastic path and 3 the dig
                    ' path. Point 0 only supplies the start, and its own type is never read.
                    Select Case .Type
                        Case 0, 1, 4, 5, 6
                            If Options.Elas Then
                                If intPreviousType = 2 Or intPreviousType = 3 Then
                                    ' Starting a new figure leaves the change of type unjoined
                                    ' instead of bridging it with a mitred corner.
                                    eleSectionPipe.StartFigure()
                                End If
                            ElseIf intPreviousType = 3 Then
                                eleSectionPipe.StartFigure()
                            End If
                            ' At pixel magnitudes this threshold only skips points that coincide
                            ' exactly, which avoids zero-length lines.
                            If Math.Abs(.ScaledX - sngSpaceX) > 0.00000000000000001 Or Math.Abs(.ScaledY - sngSpaceY) > 0.00000000000000001 Then
                                eleSectionPipe.AddLine(sngSpaceX, sngSpaceY, .ScaledX, .ScaledY)
                            End If
                            intPreviousType = .Type
                        Case 2
                            If Options.Elas Then
                                If intPreviousType <> 2 Then
                                    eleElas.StartFigure()
                                End If
                                If Math.Abs(.ScaledX - sngSpaceX) > 0.00000000000000001 Or Math.Abs(.ScaledY - sngSpaceY) > 0.00000000000000001 Then
                                    eleElas.AddLine(sngSpaceX, sngSpaceY, .ScaledX, .ScaledY)
                                End If
                            Else
                                If intPreviousType = 3 Then
                                    eleSectionPipe.StartFigure()
                                End If
                                If Math.Abs(.ScaledX - sngSpaceX) > 0.00000000000000001 Or Math.Abs(.ScaledY - sngSpaceY) > 0.00000000000000001 Then
                                    eleSectionPipe.AddLine(sngSpaceX, sngSpaceY, .ScaledX, .ScaledY)
                                End If
                            End If
                            intPreviousType = 2
                        Case 3
                            If intPreviousType <> 3 Then
                                dig.StartFigure()
                            End If
                            If Math.Abs(.ScaledX - sngSpaceX) > 0.00000000000000001 Or Math.Abs(.ScaledY - sngSpaceY) > 0.00000000000000001 Then
                                dig.AddLine(sngSpaceX, sngSpaceY, .ScaledX, .ScaledY)
                            Else
                                ' A dig point that does not move still gets a 2 px dot so it stays
                                ' visible.
                                dig.AddEllipse(.ScaledX - 1, .ScaledY - 1, 2, 2)
                            End If
                            intPreviousType = 3
                    End Select
                    sngSpaceX = .ScaledX
                    sngSpaceY = .ScaledY
                End With
            Next i

            'Make sure that at least something gets filled.
            If eleSectionPipe.PointCount = 0 AndAlso eleElas.PointCount = 0 AndAlso dig.PointCount = 0 Then
                ' If every point coincides, a 1 px dot at the last point keeps the pipe visible.
                eleSectionPipe.AddEllipse(sngSpaceX, sngSpaceY, 1, 1)
            End If

            If boolDisplaced Then
                penElas = [Global].Pens.Displaced
                penPipe = [Global].Pens.Displaced
            Else
                penElas = [Global].Pens.Elas
                penPipe = [Global].Pens.Pipe
            End If

            If Options.Elas Then
                .DrawPath(penElas, eleElas)
            End If
            .DrawPath(penPipe, eleSectionPipe)

            If Options.Weak Then
                penWeak = [Global].Pens.Weak
                .DrawPath(penWeak, dig)
            End If
        End With

        eleElas.Dispose()
        eleSectionPipe.Dispose()
        dig.Dispose()
    End Sub

    Friend Sub PlotGroundWater(groPointer As Graphics, typDataToDraw() As PointData, boolGround As Boolean)
        Dim i As Integer, intPreviousType As Integer

        'Hier gelden kleine variaties op de routine voor de xhtern data
        Dim eleSectionPipe As GraphicsPath
        Dim sngSpaceX As Single, sngSpaceY As Single

        If typDataToDraw Is Nothing Then Exit Sub
        EventLogger.LogVerbose("modDraw.PlotGroundWater()", "G")

        intPreviousType = 0

        eleSectionPipe = New GraphicsPath()

        sngSpaceX = typDataToDraw(0).ScaledX
        sngSpaceY = typDataToDraw(0).ScaledY

        eleSectionPipe.StartFigure()

        With groPointer
            'Tekentollen engine uitzetten
            .SmoothingMode = SmoothingMode.HighQuality
            For i = 1 To typDataToDraw.GetUpperBound(0)
                With typDataToDraw(i)
                    If intPreviousType = 3 Then
                        eleSectionPipe.StartFigure()
                    End If
                    ' Only the segment ending on a type 3 point is left out. The segment leaving
                    ' it starts a new figure and is drawn.
                    If Not (.Type = 3) Then
                        If Math.Abs(.ScaledX - sngSpaceX) > 0.00000000000000001 Or Math.Abs(.ScaledY - sngSpaceY) > 0.00000000000000001 Then
                            eleSectionPipe.AddLine(sngSpaceX, sngSpaceY, .ScaledX, .ScaledY)
                        End If
                    End If
                    sngSpaceX = .ScaledX
                    sngSpaceY = .ScaledY
                    intPreviousType = .Type
                End With
            Next i

            If boolGround Then
                .DrawPath([Global].Pens.Ground, eleSectionPipe)
            Else
                .DrawPath([Global].Pens.Water, eleSectionPipe)
            End If
        End With

        eleSectionPipe.Dispose()

    End Sub

    Friend Sub PlotNodes(groPointer As Graphics, typDataToDraw() As PointData)
        Dim i As Integer
        Dim sbr As SolidBrush
        Dim fnt As Font
        Dim rcz As RectangleF, rczOld As RectangleF

        If typDataToDraw Is Nothing Then Exit Sub
        EventLogger.LogVerbose("modDraw.PlotNodes()", "G")

        'Gebruik een gewone brush om tekst bij de nodes neer te schrijven
        sbr = New SolidBrush(Color.Red)
        'Gebruik de default font
        fnt = New Font(FontFamily.GenericSansSerif, 8.25!, FontStyle.Regular)

        With groPointer
            'Perform antialiasing to get a nice line
            .SmoothingMode = SmoothingMode.HighQuality
            'Text rendering ook
            .TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

            rczOld = New RectangleF
            For i = 0 To typDataToDraw.GetUpperBound(0)
                With typDataToDraw(i)
                    'Spatie kost 1Pixel
                    Dim neg As SizeF
                    neg = groPointer.MeasureString(CStr(.NodeNr), fnt)
                    ' Shrinking the measured box by a pixel each way lets labels whose boxes
                    ' overlap by up to a pixel both be drawn.
                    neg.Width -= 1
                    neg.Height -= 1
                    Dim pnt As PointF
                    pnt = New PointF(.ScaledX - neg.Width / 2, .ScaledY - neg.Height / 2)
                    rcz = New RectangleF(pnt, neg)
                    ' Each label is compared only with the last label actually drawn, and the
                    ' first is always drawn. A label that would overlap is skipped, not moved.
                    If rczOld.IsEmpty OrElse RectangleF.Intersect(rczOld, rcz).IsEmpty Then
                        'x eerste positie offset + 1/2 pixel
                        groPointer.FillEllipse(Brushes.LightPink, CSng(pnt.X + 0.5), CSng(pnt.Y - 0.5), neg.Width, neg.Height)
                        groPointer.DrawString(CStr(.NodeNr), fnt, sbr, pnt.X, pnt.Y)
                        rczOld = rcz
                    End If
                End With
            Next i
        End With
        fnt.Dispose()
        sbr.Dispose()

    End Sub

    Friend Sub PlotElems(groPointer As Graphics, typDataToDraw() As PointData)
        Dim i As Integer
        Dim sbr As SolidBrush
        Dim fnt As Font
        Dim rcz As RectangleF, rczOld As RectangleF

        If typDataToDraw Is Nothing Then Exit Sub
        EventLogger.LogVerbose("modDraw.PlotElems()", "G")

        'Gebruik een gewone brush om tekst bij de elems neer te schrijven
        sbr = New SolidBrush(Color.Blue)
        'Gebruik de default font
        fnt = New Font(FontFamily.GenericSansSerif, 8.25!, FontStyle.Regular)

        With groPointer
            'Perform antialiasing to get a nice line
            .SmoothingMode = SmoothingMode.HighQuality
            'Text rendering ook
            .TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

            'Vanaf de tweede tot de laatste punt, deze zijn geplaats na de element
            For i = 1 To typDataToDraw.GetUpperBound(0)
                With typDataToDraw(i)
                    'Spatie kost 1Pixel
                    Dim neg As SizeF
                    neg = groPointer.MeasureString(CStr(.NodeNr - 1), fnt)
                    neg.Width = neg.Width - 1
                    neg.Height = neg.Height - 1
                    Dim pnt As PointF
                    'Altijd in het midden
                    pnt = New PointF((.ScaledX + typDataToDraw(i - 1).ScaledX - neg.Width) / 2,
                                     (.ScaledY + typDataToDraw(i - 1).ScaledY - neg.Height) / 2)
                    rcz = New RectangleF(pnt, neg)
                    If rczOld.IsEmpty OrElse RectangleF.Intersect(rczOld, rcz).IsEmpty Then
                        groPointer.FillRectangle(Brushes.LightSteelBlue, CSng(pnt.X + 0.5), CSng(pnt.Y - 0.5), neg.Width, neg.Height)
                        groPointer.DrawString(CStr(.NodeNr - 1), fnt, sbr, pnt.X, pnt.Y)
                        rczOld = rcz
                    End If
                End With
            Next i
        End With
        fnt.Dispose()
        sbr.Dispose()
    End Sub

    Friend Sub PlotPoly(groPointer As Graphics)
        Dim i As Integer
        Dim sbr As SolidBrush
        Dim fnt As Font
        Dim pen As Pen
        Dim pth As GraphicsPath
        Dim neg As SizeF
        Dim pnt As PointF
        Dim sngOldX As Single, sngOldY As Single

        If DrawPolygon Is Nothing Then Exit Sub
        EventLogger.LogVerbose("modDraw.PlotPoly()", "G")

        'Het doel van de polygoon is om weten in welke zones men zich moet bevinden om
        'bepaalde coordinaten te verkrijgen.
        'Gebruik een gewone brush om tekst bij de zone neer te schrijven
        sbr = New SolidBrush(Color.Green)
        'Gebruik de default font
        fnt = New Font(FontFamily.GenericSansSerif, 8.25!, FontStyle.Regular)
        'een pen voor de buitenrand
        pen = New Pen(Color.Green)
        'Gebruik een pad om alles te draw
        pth = New GraphicsPath()

        With groPointer
            'Perform antialiasing to get a nice line
            .SmoothingMode = SmoothingMode.HighQuality
            'Text rendering ook
            .TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit


            'In het geval van de bovenliggende bodem plaatst de data
            'elke punt die bij de volgend tabel hoort volledig rechts
            pth.StartFigure()
            sngOldX = DrawPolygon(0).ScaledX
            sngOldY = DrawPolygon(0).ScaledY
            For i = 1 To DrawPolygon.GetUpperBound(0)
                With DrawPolygon(i)
                    'Lijn toevoegen
                    pth.AddLine(sngOldX, sngOldY, .ScaledX, .ScaledY)
                    sngOldX = .ScaledX
                    sngOldY = .ScaledY
                End With
            Next i

            .DrawPath([Global].Pens.Poly, pth)

            ' Vertex labels are drawn after the outline so their filled circles cover the line
            ' ends.
            For i = 0 To DrawPolygon.GetUpperBound(0)
                With DrawPolygon(i)
                    'Spatie kost 1Pixel
                    neg = groPointer.MeasureString(CStr(.NodeNr), fnt)
                    neg.Width -= 1
                    neg.Height -= 1

                    pnt = New PointF(.ScaledX - neg.Width / 2, .ScaledY - neg.Height / 2)
                    groPointer.FillEllipse(Brushes.White, CSng(pnt.X + 0.5), CSng(pnt.Y - 0.5), neg.Width, neg.Height)
                    groPointer.DrawEllipse(pen, CSng(pnt.X + 0.5), CSng(pnt.Y - 0.5), neg.Width, neg.Height)
                    groPointer.DrawString(CStr(.NodeNr), fnt, sbr, pnt.X, pnt.Y)

                End With
            Next i
        End With
        pth.Dispose()
        pen.Dispose()
        fnt.Dispose()
        sbr.Dispose()
    End Sub

    Friend Sub PlotBend(groPointer As Graphics)
        Dim i As Integer
        Dim pen As Pen

        If NoDrawBends() Then Exit Sub
        EventLogger.LogVerbose("modDraw.PlotBend()", "G")

        'Een Pen voor de lijnen
        pen = New Pen(Color.Red)
        'Zet de patroon voor een tekening
        pen.DashPattern = New Single() {2, 5}
        'afwijking de tegenlijnen
        pen.DashStyle = DashStyle.Custom

        With groPointer
            'Tekentollen engine uitzetten
            .SmoothingMode = SmoothingMode.HighQuality


            ' A failure is logged and stops the remaining bends, but the pen is still disposed
            ' because the exception is caught.
            Try
                'Tekenen van bends for displaced data
                For i = 0 To DrawBend.GetUpperBound(0)
                    With DrawBend(i)
                        groPointer.DrawLine(pen, .CenterScaledX, .CenterScaledY, .Tangent1ScaledX, .Tangent1ScaledY)
                        groPointer.DrawLine(pen, .CenterScaledX, .CenterScaledY, .Tangent2ScaledX, .Tangent2ScaledY)
                    End With
                Next i
            Catch ex As Exception
                EventLogger.LogError("modDraw.PlotBend()", "G")
            End Try
        End With
        pen.Dispose()
    End Sub

    Friend Sub PlotAdditional(enmWhat As DrawPoint, groPointer As Graphics, imlImages As ImageList, typDataToDraw() As PointData)
        Dim i As Integer
        Dim sngBeginX As Single
        Dim sngBeginY As Single
        Dim intIndex As Integer
        Dim rctPos As Rectangle


        If typDataToDraw Is Nothing Then Exit Sub
        EventLogger.LogVerbose("modDraw.PlotAdditional()", "G")

        sngBeginX = 0.0!
        sngBeginY = 0.0!

        Select Case enmWhat
            Case DrawPoint.Connects, DrawPoint.Tees, DrawPoint.Joints
                ' For these kinds the DrawPoint value is used directly as the image index. Any
                ' kind not listed keeps index 0 and a 0,0 offset.
                intIndex = CInt(enmWhat)
                sngBeginX = 3
                sngBeginY = -11
            Case DrawPoint.Supports
                intIndex = CInt(enmWhat)
                sngBeginX = -5
                sngBeginY = 0
            Case DrawPoint.EndPoints
                sngBeginX = -10
                sngBeginY = 2
            Case DrawPoint.SISPoints
                sngBeginX = -5
                sngBeginY = -11
        End Select

        Try
            For i = 0 To typDataToDraw.GetUpperBound(0)
                With typDataToDraw(i)
                    'En einde data punten
                    'verschuif het icoontje afhankelijk van de waarde
                    If enmWhat = DrawPoint.EndPoints Then
                        ' The sign of Type is ignored. An end type of 1 gets no icon because of
                        ' the -1 index.
                        Select Case Math.Abs(.Type)
                            Case 1
                                intIndex = -1
                            Case 2
                                intIndex = 5
                            Case Else
                                intIndex = 6
                        End Select
                    ElseIf enmWhat = DrawPoint.SISPoints Then
                        Select Case Math.Abs(.Type)
                            Case 1, 2, 3
                                intIndex = 14
                            Case 4
                                intIndex = 15
                            Case Else
                                intIndex = 2
                        End Select
                    End If
                    If intIndex >= 0 Then
                        ' Icons are drawn 12 by 8 px, shifted from the point by the per-kind
                        ' offset.
                        rctPos = New Rectangle(CInt(.ScaledX + sngBeginX), CInt(.ScaledY + sngBeginY), 12, 8)
                        groPointer.DrawImage(imlImages.Images.Item(intIndex), rctPos)
                    End If
                End With
            Next i
        Catch ex As Exception
            EventLogger.LogError("modDraw.PlotAdditional()", "G")
        End Try
    End Sub

End Module
