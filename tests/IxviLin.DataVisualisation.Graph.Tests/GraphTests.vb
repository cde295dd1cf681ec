Imports System.Drawing.Printing
Imports IxviLin.Common.SharedEntities.Enums

' The graph controls hosted in a shown window, as the graph window hosts them, and rendered into bitmaps.
Public Class GraphTests
    Implements IDisposable

    ''' <summary>
    ''' One host form per test instance. Disposing it also disposes every control the tests add to
    ''' it.
    ''' </summary>
    Private ReadOnly _form As New Form With {.ClientSize = New Size(400, 300)}

    Public Sub New()
        Dim id As New IdDll() ' sets the library running before any graph paints
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Dispose()
    End Sub

    ''' <summary>
    ''' Sizes the control, hosts it and shows the form. DoEvents lets pending layout and paint
    ''' messages run before DrawToBitmap captures the control's own drawing at its full size.
    ''' </summary>
    Private Function Render(ctl As Control, w As Integer, h As Integer) As Bitmap
        ctl.Size = New Size(w, h)
        _form.Controls.Add(ctl)
        _form.Show()
        Application.DoEvents()
        Dim bmp As New Bitmap(w, h)
        ctl.DrawToBitmap(bmp, New Rectangle(0, 0, w, h))
        Return bmp
    End Function

    ' True when a pixel within 1 px of (x, y) has about the given colour.
    Private Shared Function Near(bmp As Bitmap, x As Integer, y As Integer, c As Color) As Boolean
        ' Scans the 3x3 block around (x, y), so callers must stay at least 1 px inside the bitmap
        ' or GetPixel throws. The colour test is the sum of absolute RGB differences below 60. For
        ' example, (20, 20, 235) against pure blue gives 20 + 20 + 20 = 60, which is not near.
        For dx = -1 To 1
            For dy = -1 To 1
                Dim p = bmp.GetPixel(x + dx, y + dy)
                If Math.Abs(p.R - c.R) + Math.Abs(p.G - c.G) + Math.Abs(p.B - c.B) < 60 Then Return True
            Next
        Next
        Return False
    End Function

    Private Shared Function Dark(p As Color) As Boolean
        ' GetBrightness is HSL lightness from 0 (black) to 1 (white). The threshold lets light
        ' anti-aliasing pass while dark strokes fail.
        Return p.GetBrightness() < 0.6
    End Function

    ''' <summary>
    ''' The graph is added to the form before its data is set. The three points lie on one straight
    ''' line.
    ''' </summary>
    Private Function XY(style As Curve) As XYGraph
        Dim g As New XYGraph()
        _form.Controls.Add(g)
        g.NrOfCurves = 1
        g.CurveData(0) = {New PointF(0, 0), New PointF(10, 5), New PointF(20, 10)}
        g.CurveType(0) = style
        Return g
    End Function

    <Fact>
    Public Sub XYCurve_PointsLandWhereTheScalePutsThem()
        ' padding 20: x 0..20 over 360 px, y 0..10 over 260 px
        Dim bmp = Render(XY(Curve.Line), 400, 300)
        ' With 20 px padding, x spreads 360/20 = 18 px a unit and y 260/10 = 26 px a unit. The
        ' point (10, 5) lands at x = 20 + 180 = 200 and y = 280 - 130 = 150.
        Assert.True(Near(bmp, 20, 280, Color.Blue))
        Assert.True(Near(bmp, 200, 150, Color.Blue))
        Assert.True(Near(bmp, 380, 20, Color.Blue))

        ' A weak at x 5 is a red line; cleared, it is gone.
        Dim g = CType(_form.Controls(0), XYGraph)
        g.WeaksData = New List(Of Single) From {5}
        ' ReCalculate must follow a change to WeaksData before the graph draws it. The weak at x 5
        ' is drawn at 20 + 5 * 18 = 110.
        g.ReCalculate()
        Assert.True(Near(Render(g, 400, 300), 110, 100, Color.Red))
        g.WeaksData = Nothing
        g.ReCalculate()
        Assert.False(Near(Render(g, 400, 300), 110, 100, Color.Red))
    End Sub

    <Fact>
    Public Sub XYColumns_LastPointGetsItsColumn()
        Dim bmp = Render(XY(Curve.Columns), 400, 300)
        ' Both sample points lie below the tops of the middle and last columns (y 150 and 20), so
        ' they fall inside the filled bars.
        Assert.True(Near(bmp, 200, 200, Color.Blue))
        Assert.True(Near(bmp, 380, 200, Color.Blue))
    End Sub

    ''' <summary>
    ''' Calls the protected mouse handlers directly to simulate a left-button drag from a to b.
    ''' </summary>
    Private Class DraggedXY
        Inherits XYGraph
        Public Sub Drag(a As Point, b As Point)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, a.X, a.Y, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, b.X, b.Y, 0))
        End Sub
    End Class

    <Fact>
    Public Sub XYZoom_RefusedForOneCurve_LeavesEveryCurveAsItWas()
        Dim g As New DraggedXY()
        Render(g, 400, 300)
        ' The curves are set after the first Render, so ReCalculate is needed before sizes are
        ' read.
        g.NrOfCurves = 2
        g.CurveData(0) = {New PointF(0, 0), New PointF(20, 10)}
        g.CurveData(1) = {New PointF(0, 0), New PointF(20, 10)}
        g.ReCalculate()
        g.CurveSize(1) = New SizeF(20, 0.0001F) ' curve 1 already zoomed in to its limit
        Dim size0 = g.CurveSize(0)
        g.Drag(New Point(100, 100), New Point(200, 200))
        ' The drag is refused because curve 1 cannot zoom further. Curve 0 must keep its size, so
        ' zooming is all or nothing across the curves.
        Assert.Equal(size0, g.CurveSize(0))
    End Sub

    <Fact>
    Public Sub Plan_DrawsEachElementTypeInItsColour()
        Dim g As New DrawGraph()
        _form.Controls.Add(g)
        _form.Show()
        g.DrawElasticElements = True
        g.DrawWeakElements = True
        g.DataWidth = 30
        g.DataHeight = 10
        ' type of a point = type of the element ending there: 0 pipe, 2 elastic, 3 weak
        g.Data = {New PointData With {.X = 0, .Y = 5}, New PointData With {.X = 10, .Y = 5},
                  New PointData With {.X = 20, .Y = 5, .Type = 2}, New PointData With {.X = 30, .Y = 5, .Type = 3}}
        g.NoData = False
        ' 30 x 10 fitted in 360 x 260: 12 px a unit from x = 20, the line y = 5 at 150
        Dim bmp = Render(g, 400, 300)
        Assert.True(Near(bmp, 80, 150, Color.Black))
        Assert.True(Near(bmp, 200, 150, Color.Red))
        Assert.True(Near(bmp, 320, 150, Color.Cyan))
    End Sub

    Private Function Polar(values As Single) As PolarGraph
        Dim g As New PolarGraph()
        _form.Controls.Add(g)
        g.NrOfCurves = 1
        ' 72 points at 5 degree steps cover 0 to 355 degrees with the same value.
        g.CurveData(0) = Enumerable.Range(0, 72).Select(Function(i) New PointF(i * 5, values)).ToArray()
        Return g
    End Function

    <Fact>
    Public Sub PolarCurveOfConstantValue_IsACircle()
        ' 300 x 300, padding 20: centre (150, 150), value 5 of 0..6 at (0.5 + 5/6) * 260/3 px
        Dim bmp = Render(Polar(5), 300, 300)
        ' This gives about 1.333 * 86.67 = 115.6 px. The checks below sample 15 angles and
        ' subtract from y because screen y grows downward.
        Dim r = (0.5 + 5 / 6) * 260 / 3
        For a = 0 To 350 Step 25
            Dim t = a * Math.PI / 180
            Assert.True(Near(bmp, CInt(150 + r * Math.Cos(t)), CInt(150 - r * Math.Sin(t)), Color.Blue), "angle " & a)
        Next
    End Sub

    <Fact>
    Public Sub AllZeroAndOneValueIcons_ShowForSuchData()
        Dim g = XY(Curve.Line)
        ' Every y is zero, so the all-zero icon shows and the one-value icon does not. The polar
        ' curve of constant 5 is the reverse case.
        g.CurveData(0) = {New PointF(0, 0), New PointF(20, 0)}
        Render(g, 400, 300)
        Assert.True(g.Controls("picAllZero").Visible)
        Assert.False(g.Controls("picOneValue").Visible)
        Dim p = Polar(5)
        Render(p, 300, 300)
        Assert.True(p.Controls("picOneValue").Visible)
        Assert.False(p.Controls("picAllZero").Visible)
    End Sub

    <Theory>
    <InlineData(0, 7, 1)>
    <InlineData(0, 12, 2)>
    <InlineData(3, 40, 5)>
    <InlineData(0, 37, 5)>
    Public Sub CalculateTiks_StepsOf1Or2Or5(min As Single, max As Single, stepSize As Single)
        Dim tiks() As Single = Nothing
        ' For example, 0..37 with step 5 gives ticks 0, 5, ..., 35, 37. The ends are exactly min
        ' and max, each end gap is at most one step, and the inner gaps are exactly one step.
        ModDraw.CalculateTiks(tiks, min, max, 600, 75) ' room for 8 ticks
        Assert.Equal(min, tiks.First())
        Assert.Equal(max, tiks.Last())
        Assert.InRange(tiks(1) - min, 0.0001, stepSize)
        Assert.InRange(max - tiks(tiks.Length - 2), 0.0001, stepSize)
        ' Compares the inner gaps to 4 decimals, which absorbs Single rounding.
        For i = 2 To tiks.Length - 2
            Assert.Equal(stepSize, tiks(i) - tiks(i - 1), 4)
        Next
    End Sub

    <Fact>
    Public Sub AxisTicks_StayWithinTheArrow()
        ' With ArrowOffset 20, the last 18 px (382 to 399 on x, 282 to 299 on y) must stay free of
        ' ticks and lines. White text keeps the labels from counting as dark.
        Dim x As New XAxis With {.Size = New Size(400, 32), .ArrowOffset = 20, .DataMinimum = 0, .DataWidth = 100, .TikData = {0, 50, 100},
                                 .TextBrush = New SolidBrush(Color.White)}
        Dim bx = Render(x, 400, 32)
        For px = 382 To 399
            For py = 0 To 31
                Assert.False(Dark(bx.GetPixel(px, py)), $"x axis at {px},{py}")
            Next
        Next
        Dim y As New YAxis With {.Size = New Size(32, 300), .ArrowOffset = 20, .DataMinimum = 0, .DataWidth = 100, .TikData = {0, 50, 100},
                                 .TextBrush = New SolidBrush(Color.White)}
        Dim by = Render(y, 32, 300)
        For py = 282 To 299
            For px = 0 To 31
                Assert.False(Dark(by.GetPixel(px, py)), $"y axis at {px},{py}")
            Next
        Next
    End Sub

    <Fact>
    Public Sub Print_DrawsTheCurveInThePrintArea()
        Dim g = XY(Curve.Line)
        Render(g, 400, 300)
        ' The print box starts at (100, 100) and spans 200 x 100 on the page.
        g.PrintOffset = New Point(100, 100)
        g.PrintSize = New Size(200, 100)
        Using page As New Bitmap(400, 300), gr = Graphics.FromImage(page)
            gr.Clear(Color.White)
            Dim box As New Rectangle(0, 0, 400, 300)
            g.Print(Me, New PrintPageEventArgs(gr, box, box, New PageSettings()))
            ' print padding 0: x 0..20 over 200 px, y 0..10 over 100 px from (100, 100)
            Assert.True(Near(page, 200, 150, Color.Blue))
            ' y 250 lies below the print box's bottom edge at 200, so this checks the curve does
            ' not spill outside it.
            Assert.False(Near(page, 200, 250, Color.Blue))
        End Using
    End Sub
End Class
