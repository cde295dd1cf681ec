' Draws one or more data series as a polar plot in a Windows Forms control, reading each point's X
' as an angle in degrees and its Y as a value that sets the radius. Curves live in an array of
' GraphData structures sized by NrOfCurves. Indexed properties read and write these structures and
' clear cached bounds, scales or screen points, so that the next ReCalculate rebuilds them in the
' order GetBoundaries, DetermineScaleFactors, ScaleData. Paint and Print each load a geometry into
' the private _pnlArea panel, whose Text and Enabled values carry state between calls; DoPaint
' then draws the curves, zero and reference circles, a dashed grid and angle labels. NrOfCurves
' must be set before any per-curve property has an effect.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports IxviLin.Common.SharedEntities
Imports IxviLin.Common.SharedEntities.Enums
Imports IxviLin.Common.Utils

Partial Public Class PolarGraph

    ''' <summary>
    ''' Raised from DetermineScaleFactors each time a curve's scale is recomputed, with Nothing as
    ''' the event arguments.
    ''' </summary>
    Public Event ScaleChanged(ByVal sender As Object, ByVal e As EventArgs)

    ' Constructor for Windows Forms
    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        EventLogger.LogInfo("PolarGraph.New()", "G")
    End Sub

    ' Internal on-screen constants
    Private _curves() As GraphData
    ''' <summary>
    ''' Number of valid entries in _curves. Every indexed property checks its index against this
    ''' count, so reads outside 0.._nrOfCurves-1 return a default and writes are ignored.
    ''' </summary>
    Private _nrOfCurves As Integer = 0
    ''' <summary>
    ''' Only stored and returned through ElementNr; nothing in this class reads it.
    ''' </summary>
    Private _elementNr As Integer = 0
    ''' <summary>
    ''' When True, GetBoundaries stretches each curve's value range to include zero.
    ''' </summary>
    Private _limitedZero As Boolean = True

    ' Internal printing data
    Private _pntOrigin As PointF
    ''' <summary>
    ''' Shared by the zero-level circles and the grid. DoPaint changes its dash settings while
    ''' drawing the grid and then sets it back to solid.
    ''' </summary>
    Private _penAxes As New Pen(Color.Black, 1)
    Private ReadOnly _penReference As New Pen(Color.Red, 1)

    ' Private controls
    Private ReadOnly _pnlArea As New Panel
    ''' <summary>
    ''' _pnlArea is never drawn. It holds the geometry of the current target (screen or page), plus
    ''' a state marker in Text and a rescale flag in Enabled. _pnlPrint only holds the page geometry
    ''' that Print copies into _pnlArea.
    ''' </summary>
    Private ReadOnly _pnlPrint As New Panel
    ''' <summary>
    ''' Applied to the Graphics object at the start of each DoPaint.
    ''' </summary>
    Private _modeSmoothing As SmoothingMode = Drawing2D.SmoothingMode.Default
    Private _showIcons As GraphIcons = GraphIcons.All

    ' Public properties used by the interface
    Public Property AntiAliasing() As SmoothingMode
        Get
            Return _modeSmoothing
        End Get
        Set(ByVal Value As SmoothingMode)
            _modeSmoothing = Value
        End Set
    End Property
    ''' <summary>
    ''' Default indexer. Controls whether the zero-level circle of curve i is outlined.
    ''' </summary>
    Default Public Property AxesDraw(ByVal i As Integer) As Boolean
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return False
            Else
                Return _curves(i).ShowAxes
            End If
        End Get
        Set(ByVal Value As Boolean)
            If i >= 0 And i < _nrOfCurves Then
                _curves(i).ShowAxes = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The pen object is stored as given, so DoPaint's dash changes also affect the caller's pen.
    ''' </summary>
    Public Property AxesPen() As Pen
        Get
            Return _penAxes
        End Get
        Set(ByVal Value As Pen)
            _penAxes = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting new data clears ScaledData, so the next ReCalculate converts it to screen points.
    ''' Bounds are not reset here, so the previous min/max stay in force.
    ''' </summary>
    Public Property CurveData(ByVal i As Integer) As PointF()
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).CurveData
            End If
        End Get
        Set(ByVal Value As PointF())
            If i >= 0 And i < _nrOfCurves Then
                _curves(i).CurveData = Value
                _curves(i).ScaledData = Nothing
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter returns only the Y of CurveMin. The setter shifts the range through
    ''' SetGraphOrigin and clears CurveScale to force a rescale.
    ''' </summary>
    Public Property CurveOrigin(ByVal i As Integer) As PointF
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return New PointF(0, _curves(i).CurveMin.Y)
            End If
        End Get
        Set(ByVal Value As PointF)
            If i >= 0 And i < _nrOfCurves Then
                SetGraphOrigin(Value, i)
                _curves(i).CurveScale = Nothing
            End If
        End Set
    End Property
    ''' <summary>
    ''' An out-of-range getter returns Nothing, which becomes 0 for Single. Storing NaN switches the
    ''' red reference circle off.
    ''' </summary>
    Public Property CurveReference(ByVal i As Integer) As Single
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).YReference
            End If
        End Get
        Set(ByVal Value As Single)
            If i >= 0 And i < _nrOfCurves Then
                _curves(i).YReference = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only Height is used; it sets CurveMax.Y = CurveMin.Y + Height. An empty size sets CurveMax
    ''' to the default point (0,0), not to NaN.
    ''' </summary>
    Public Property CurveSize(ByVal i As Integer) As SizeF
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return New SizeF(0, _curves(i).CurveMax.Y - _curves(i).CurveMin.Y)
            End If
        End Get
        Set(ByVal Value As SizeF)
            If i >= 0 And i < _nrOfCurves Then
                If Value.IsEmpty Then
                    _curves(i).CurveMax = Nothing
                Else
                    _curves(i).CurveMax = New PointF(_curves(i).CurveMax.X, _curves(i).CurveMin.Y + Value.Height)
                End If
                _curves(i).CurveScale = Nothing
            End If
        End Set
    End Property
    Public Property CurvePen(ByVal i As Integer) As Pen
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).PenCurve
            End If
        End Get
        Set(ByVal Value As Pen)
            If i >= 0 And i < _nrOfCurves Then
                _curves(i).PenCurve = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The classification comes from GetCurveRange, which works on the current min/max of the
    ''' curve.
    ''' </summary>
    Public ReadOnly Property CurveRange(ByVal i As Integer) As DataRange
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return DataRange.Undefined
            Else
                Return GetCurveRange(i)
            End If
        End Get
    End Property
    Public Property CurveType(ByVal i As Integer) As Curve
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).LineStyle
            End If
        End Get
        Set(ByVal Value As Curve)
            If i >= 0 And i < _nrOfCurves Then
                _curves(i).LineStyle = Value
            End If
        End Set
    End Property
    Public Property ElementNr() As Integer
        Get
            Return _elementNr
        End Get
        Set(ByVal Value As Integer)
            _elementNr = Value
        End Set
    End Property
    Public Property LimitedZero() As Boolean
        Get
            Return _limitedZero
        End Get
        Set(ByVal Value As Boolean)
            _limitedZero = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the shared [Global].LineWidth rather than a field of this control.
    ''' </summary>
    Public Property LineWidth() As Single
        Get
            Return [Global].LineWidth
        End Get
        Set(ByVal Value As Single)
            [Global].LineWidth = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns CurveScale.X, the pixel length of one third of the drawing square, not a difference
    ''' of data values. It is 0 until the curve has been scaled.
    ''' </summary>
    Public ReadOnly Property MinMaxDiff(ByVal i As Integer) As Single
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).CurveScale.X
            End If
        End Get
    End Property
    ''' <summary>
    ''' Setting this value rebuilds every curve through SetNrOfCurves, which discards existing data.
    ''' </summary>
    Public Property NrOfCurves() As Integer
        Get
            Return _nrOfCurves
        End Get
        Set(ByVal Value As Integer)
            SetNrOfCurves(Value)
        End Set
    End Property
    Public Property PrintOffset() As Point
        Get
            Return _pnlPrint.Location
        End Get
        Set(ByVal Value As Point)
            _pnlPrint.Location = Value
        End Set
    End Property
    Public Property PrintPadding() As ScrollableControl.DockPaddingEdges
        Get
            Return _pnlPrint.DockPadding
        End Get
        Set(ByVal Value As ScrollableControl.DockPaddingEdges)
            ' All is copied first because it overwrites every edge; the four edge assignments that
            ' follow then restore the individual values.
            _pnlPrint.DockPadding.All = Value.All
            _pnlPrint.DockPadding.Bottom = Value.Bottom
            _pnlPrint.DockPadding.Left = Value.Left
            _pnlPrint.DockPadding.Right = Value.Right
            _pnlPrint.DockPadding.Top = Value.Top
        End Set
    End Property
    Public Property PrintSize() As Size
        Get
            Return _pnlPrint.Size
        End Get
        Set(ByVal Value As Size)
            _pnlPrint.Size = Value
        End Set
    End Property
    Public Property ShowIcons() As GraphIcons
        Get
            Return _showIcons
        End Get
        Set(ByVal Value As GraphIcons)
            _showIcons = Value
        End Set
    End Property

    ' Proper Windows Forms handling
    Private Sub PolarGraph_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Setup is skipped while [Global].ActuallyRunning is False.
        If Not [Global].ActuallyRunning Then
            Exit Sub
        End If

        EventLogger.LogInfo("PolarGraph.Load#", "G")

        ' Determine default padding
        Me.ResizeRedraw = True
        ' Default 20-pixel margin around the square plot. ResizeRedraw makes every resize repaint
        ' the whole control.
        Me.DockPadding.All = 20
    End Sub
    Private Sub PolarGraph_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
        ' Nothing is drawn until NrOfCurves has created at least one curve.
        If _nrOfCurves < 1 Then
            Exit Sub
        End If

        EventLogger.LogVerbose("PolarGraph.Paint#", "G")
        ' Determine subcontrol boundaries
        _pnlArea.Size = Me.Size
        ' Screen painting places the area at the control's own origin and copies the control's
        ' padding, in the same All-then-edges order as PrintPadding.
        _pnlArea.Location = New Point(0, 0)
        _pnlArea.DockPadding.All = Me.DockPadding.All
        _pnlArea.DockPadding.Bottom = Me.DockPadding.Bottom
        _pnlArea.DockPadding.Top = Me.DockPadding.Top
        _pnlArea.DockPadding.Left = Me.DockPadding.Left
        _pnlArea.DockPadding.Right = Me.DockPadding.Right
        ' Enabled becomes True only when the previous operation was not a paint (first paint,
        ' after Resize or after Print). ReCalculate reads this flag as an order to rescale every
        ' curve; consecutive paints reuse the cached screen points.
        _pnlArea.Enabled = _pnlArea.Text <> "Paint"
        _pnlArea.Text = "Paint"

        DoPaint(sender, e.Graphics)
    End Sub
    Private Sub PolarGraph_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Clearing CurveScale makes CurveScale.IsEmpty true in ReCalculate, so every curve is
        ' rescaled on the next paint. The "Resize" marker also sets Enabled on that paint.
        If _nrOfCurves < 1 Then
            Exit Sub
        End If

        EventLogger.LogVerbose("PolarGraph.Resize#", "G")
        ' Determining the new margins will automatically happen during repaint!
        ' Recalculate and rescale curve data upon next Paint
        Dim i As Integer
        For i = 0 To _nrOfCurves - 1
            _curves(i).CurveScale = Nothing
        Next i
        _pnlArea.Text = "Resize"
    End Sub

    ' Internal subs/functions
    Private Sub DetermineScaleFactors(ByVal curveNr As Integer)
        ' Given the curve ranges and the screen/paper dimensions,
        ' this sub determines x- and y-scalings (in pixels per unit and
        ' units per pixel respectively)

        Dim nAreaWidth As Integer = _pnlArea.Width - _pnlArea.DockPadding.Left - _pnlArea.DockPadding.Right
        ' Usable drawing size inside the padding. For example, a 400×300 area with 20 px padding
        ' on each side gives 360×260.
        Dim nAreaHeight As Integer = _pnlArea.Height - _pnlArea.DockPadding.Top - _pnlArea.DockPadding.Bottom

        ' With on an array element of a structure works on the stored element itself, so the
        ' assignments below persist.
        With _curves(curveNr)
            ' Without data the scale stays empty, and ScaleData will also produce nothing.
            If .CurveData Is Nothing Then Exit Sub

            EventLogger.LogVerbose("PolarGraph.DetermineScaleFactors()", "G")

            ' NaN bounds mean the curve has never been measured, as after SetNrOfCurves.
            If PointFNaN(.CurveMin) Or PointFNaN(.CurveMax) Then
                ' Determine boundaries for all curves in advance
                GetBoundaries(curveNr)
            End If

            ' Make origin displacement available globally
            _pntOrigin = Nothing

            ' Determine origin displacement given empty margins or wide screen
            If nAreaWidth > nAreaHeight Then
                ' Wide screen so take height as ruling dimension
                _pntOrigin.X = CSng((_pnlArea.Width - _pnlArea.Height) / 2) + _pnlArea.DockPadding.Left
                ' The plot is a square whose side is the smaller usable dimension. _pntOrigin is
                ' its top-left corner, shared by all curves. In the 360×260 example, the side is
                ' 260, so CurveScale.X = 260/3 ≈ 86.7 and the outer circle has radius 1.5×86.7 =
                ' 130.
                _pntOrigin.Y = _pnlArea.DockPadding.Top
                ' CurveScale.X is one third of the square's side. Data are mapped between radius
                ' 0.5 and 1.5 of this length.
                .CurveScale.X = CSng(nAreaHeight / 3)
            Else
                ' Tall (height >= width) so take width as ruling dimension
                _pntOrigin.X = _pnlArea.DockPadding.Left
                _pntOrigin.Y = CSng((_pnlArea.Height - _pnlArea.Width) / 2) + _pnlArea.DockPadding.Top
                .CurveScale.X = CSng(nAreaWidth / 3)
            End If
            ' CurveScale.Y holds the value range (max − min). ScaleData divides by it to normalise
            ' values.
            .CurveScale.Y = .CurveMax.Y - .CurveMin.Y

            ' Notify possible subscribers the scale has changed
            RaiseEvent ScaleChanged(Me, Nothing)
        End With
    End Sub
    ''' <summary>
    ''' Draws into any Graphics using the geometry currently in _pnlArea, so the same code serves
    ''' screen and printer. Errors are caught and shown as text in the area instead of propagating.
    ''' </summary>
    Private Sub DoPaint(ByVal sender As Object, ByVal grpHandle As Graphics)

        EventLogger.LogVerbose("PolarGraph.DoPaint()", "G")

        Dim SupportAllZero As Boolean = False
        Dim SupportOneValue As Boolean = False
        Dim AxesBrush As New SolidBrush(Color.Black)
        Dim AxesFont As New Font(FontFamily.GenericSansSerif, 8.25, FontStyle.Regular)
        Dim dblCurveDrawn As Double
        Dim rect, rectAxes, clipbefore As RectangleF
        ' Dash pattern of 5 units drawn and 5 units skipped, used for the grid circles.
        Dim grayRectangle As Single() = {5, 5}

        If _nrOfCurves < 1 Then Exit Sub
        ' Brings bounds, scales and screen points up to date before anything is drawn.
        ReCalculate()
        Try
            With grpHandle
                .SmoothingMode = _modeSmoothing

                ' Set clipping rectangle to old padding and margin
                clipbefore = .ClipBounds
                ' The clip covers the area plus 6 pixels above and 4 below it; the original clip
                ' is restored in Finally.
                .SetClip(New RectangleF(_pnlArea.Location.X, _pnlArea.Location.Y - 6, _pnlArea.Size.Width, _pnlArea.Size.Height + 10))

                ' Initialize rectangles
                rectAxes = New RectangleF(_pnlArea.Location.X + _pntOrigin.X,
                                          _pnlArea.Location.Y + _pntOrigin.Y, 3 * _curves(0).CurveScale.X, 3 * _curves(0).CurveScale.X)

                ' Draw all curves
                For curveNr As Integer = 0 To NrOfCurves - 1
                    ' Any curve flagged AllZero or OneValue switches on the matching icon after
                    ' the loop.
                    With _curves(curveNr)
                        If .AllZero Then SupportAllZero = True
                        If .OneValue Then SupportOneValue = True

                        ' Drawing range and clip region
                        dblCurveDrawn = .CurveScale.X * (.CurveMax.Y / .CurveScale.Y)
                        ' dblCurveDrawn is the inset of the circle where the value is zero: its
                        ' radius 1.5s − s·max/range equals the radius ScaleData gives to value 0.
                        ' For min 0, max 10, s 100, the inset is 100 and the radius is 50. When
                        ' zero lies inside the inner limit (for example min 10, max 20 gives
                        ' max/range = 2), the inset is capped so the circle keeps a 2-pixel
                        ' diameter.
                        If dblCurveDrawn > 1.5 * .CurveScale.X Then dblCurveDrawn = 1.5 * .CurveScale.X - 1
                        rect = New RectangleF(_pnlArea.Location.X + _pntOrigin.X + dblCurveDrawn,
                                                _pnlArea.Location.Y + _pntOrigin.Y + dblCurveDrawn,
                                                3 * .CurveScale.X - 2 * dblCurveDrawn,
                                                3 * .CurveScale.X - 2 * dblCurveDrawn)

                        ' Draw one curve
                        Select Case .LineStyle
                            ' Splits the curve at NaN points so that gaps stay empty.
                            Case Curve.Line
                                DrawBrokenLine(.ScaledData, .PenCurve, grpHandle)
                            ' DrawCurve passes NaN points straight through and does not split at
                            ' them.
                            Case Curve.Spline
                                ' Tension left at default
                                grpHandle.DrawCurve(.PenCurve, .ScaledData)
                            ' Draws an error message and then continues with the axes and the
                            ' remaining curves.
                            Case Curve.Boxes
                                DrawError(grpHandle, _pnlArea.Size, "Boxes-linetype not allowed with polar plots")
                            ' Two fills: blue where the curve lies outside the zero circle, and
                            ' gold where the zero circle is not covered by the curve (negative
                            ' values).
                            Case Curve.Filled
                                ' Set region to entire curve shape
                                Dim arrTypes(.ScaledData.GetUpperBound(0)) As Byte
                                ' Path point types are start (0), line (1) and
                                ' line-plus-close-subpath (&H81). Five scaled points give
                                ' {0,1,1,1,&H81}.
                                arrTypes(0) = &H0
                                For i As Integer = 1 To .ScaledData.GetUpperBound(0) - 1
                                    arrTypes(i) = &H1
                                Next i
                                arrTypes(.ScaledData.GetUpperBound(0)) = &H81
                                ' Replace invalid points (NaN's) with a different value temporarily
                                ' to enable the path to draw the graph in a contiguous way
                                Dim scaledDataTemp(.ScaledData.GetUpperBound(0)) As PointF
                                Array.Copy(.ScaledData, scaledDataTemp, .ScaledData.Length)
                                For i As Integer = 0 To .ScaledData.GetUpperBound(0)
                                    ' NaN points are pulled to the centre, so a gap drops the
                                    ' outer fill to the middle instead of breaking the path.
                                    If (PointFNaN(scaledDataTemp(i))) Then scaledDataTemp(i) = New PointF(rectAxes.X + 0.5 * rectAxes.Width, _
                                                                                                          rectAxes.Y + 0.5 * rectAxes.Height)
                                Next
                                ' The curve region minus the zero-level circle leaves only the
                                ' part above zero.
                                Dim pathCurve As New GraphicsPath(scaledDataTemp, arrTypes)
                                Dim rgnCurveFill As Region = New Region(pathCurve)
                                pathCurve.Dispose()
                                ' Now exclude shape above the zero level
                                Dim pathOrigin As New GraphicsPath
                                pathOrigin.AddEllipse(rect)
                                rgnCurveFill.Exclude(pathOrigin)
                                ' Now draw the lot
                                If _pnlArea.Text = "Print" Then
                                    ' A flat blue is used when printing; on screen a PolarBrush
                                    ' gradient from white to blue covers the whole area.
                                    grpHandle.FillRegion(Brushes.Blue, rgnCurveFill)
                                Else
                                    ' Color on-screen
                                    Using brushFill As Brush = PolarBrush(New RectangleF(0, 0, _pnlArea.Width, _pnlArea.Height), Color.White, Color.Blue)
                                        grpHandle.FillRegion(brushFill, rgnCurveFill)
                                    End Using
                                End If

                                ' Replace invalid points (NaN's) with a different value temporarily
                                ' to enable the path to draw the inverted graph in a contiguous way
                                Array.Copy(.ScaledData, scaledDataTemp, .ScaledData.Length)
                                ' For the second fill, NaN points are pushed outward instead. The
                                ' curve shape then covers the zero circle at each gap, so no gold
                                ' is drawn there.
                                For i As Integer = 0 To .ScaledData.GetUpperBound(0)
                                    If (PointFNaN(scaledDataTemp(i))) Then
                                        ' Put the point on the periphery of the big circle
                                        Dim angle As Double = (2 * Math.PI * i / (.ScaledData.Length - 1))
                                        ' The angle comes from the index over Length − 1 (which
                                        ' includes the closing point). With 37 scaled points,
                                        ' index 9 gives 90°. The radius Width + Height = 6s is
                                        ' twice the outer diameter, far outside the plot.
                                        Dim x As Double = rectAxes.X + 0.5 * rectAxes.Width + Math.Cos(angle) * (rectAxes.Width + rectAxes.Height)
                                        Dim y As Double = rectAxes.Y + 0.5 * rectAxes.Height - Math.Sin(angle) * (rectAxes.Width + rectAxes.Height)
                                        scaledDataTemp(i) = New PointF(x, y)
                                    End If
                                Next
                                ' Draw the part beneath the zero level
                                rgnCurveFill.Dispose()
                                ' The zero circle minus the curve shape is the area where the
                                ' curve runs below zero.
                                rgnCurveFill = New Region(pathOrigin)
                                pathCurve = New GraphicsPath(scaledDataTemp, arrTypes)
                                rgnCurveFill.Exclude(pathCurve)
                                pathCurve.Dispose()
                                If _pnlArea.Text = "Print" Then
                                    grpHandle.FillRegion(Brushes.Gold, rgnCurveFill)
                                Else
                                    ' Color on-screen
                                    Using brushFill As Brush = PolarBrush(rect, Color.Gold, Color.FromArgb(255, 255, 128))
                                        grpHandle.FillRegion(brushFill, rgnCurveFill)
                                    End Using
                                End If
                                pathOrigin.Dispose()
                                rgnCurveFill.Dispose()
                            ' Any other style shows an error message and drawing continues.
                            Case Else
                                DrawError(grpHandle, _pnlArea.Size, "Unsupported line style")
                        End Select

                        ' The zero-level circle from above is outlined with the axes pen.
                        If .ShowAxes Then
                            grpHandle.DrawEllipse(_penAxes, rect)
                        End If

                        ' Draw line at designated reference value
                        If Not Single.IsNaN(.YReference) Then
                            ' Drawing range and clip region
                            dblCurveDrawn = .CurveScale.X * ((.CurveMax.Y - .YReference) / (.CurveMax.Y - .CurveMin.Y))
                            ' Same inset formula as the zero circle, but measured from the
                            ' reference value. With min 0, max 10, s 100 and reference 5, the
                            ' inset is 50 and the radius 100.
                            If dblCurveDrawn > 1.5 * .CurveScale.X Then dblCurveDrawn = 1.5 * .CurveScale.X - 1
                            grpHandle.DrawEllipse(_penReference,
                                                    CSng(_pnlArea.Location.X + _pntOrigin.X + dblCurveDrawn),
                                                    CSng(_pnlArea.Location.Y + _pntOrigin.Y + dblCurveDrawn),
                                                    CSng(3 * .CurveScale.X - 2 * dblCurveDrawn),
                                                    CSng(3 * .CurveScale.X - 2 * dblCurveDrawn))
                        End If
                    End With

                Next curveNr
                ' Draw the grid using the scale of the first curve
                Dim f, Left, Right, Top As Single
                ' The grid uses only curve 0's scale: a dashed outer circle (radius 1.5s, value
                ' max) and an inner circle (radius 0.5s, value min).
                _penAxes.DashPattern = grayRectangle
                _penAxes.DashStyle = Drawing2D.DashStyle.Custom
                grpHandle.DrawEllipse(_penAxes, rectAxes)
                grpHandle.DrawEllipse(_penAxes, _pnlArea.Location.X + _pntOrigin.X + _curves(0).CurveScale.X, _pnlArea.Location.Y + _pntOrigin.Y + _curves(0).CurveScale.X, _curves(0).CurveScale.X, _curves(0).CurveScale.X)
                ' The pen is returned to solid so the next curve outlines on later paints are not
                ' dashed.
                _penAxes.DashStyle = Drawing2D.DashStyle.Solid

                ' Draw axes descriptions
                Top = rectAxes.Height / 2
                ' Half width and half height of the axes square, used to centre the labels on its
                ' edges.
                Left = rectAxes.Width / 2

                ' X
                f = CSng(.MeasureString("0°", AxesFont).Height / 2)
                ' 0° sits right of the square and 180° left of it; both are centred vertically by
                ' half the text height.
                grpHandle.DrawString("0°", AxesFont, AxesBrush, rectAxes.Left + rectAxes.Width, rectAxes.Top + Top - f)
                Right = CSng(.MeasureString("180°", AxesFont).Width)
                grpHandle.DrawString("180°", AxesFont, AxesBrush, rectAxes.Left - Right, rectAxes.Top + Top - f)

                ' Y
                Right = CSng(.MeasureString("90°", AxesFont).Width / 2)
                f = CSng(.MeasureString("90°", AxesFont).Height)
                grpHandle.DrawString("90°", AxesFont, AxesBrush, rectAxes.Left + Left - Right, rectAxes.Top - f)
                Right = CSng(.MeasureString("270°", AxesFont).Width / 2)
                grpHandle.DrawString("270°", AxesFont, AxesBrush, rectAxes.Left + Left - Right, rectAxes.Top + rectAxes.Height)


                ' Determine whether icons need to be shown
                DoShowIcons(SupportAllZero, SupportOneValue)

            End With
        Catch ex As OverflowException
            ' An OverflowException gets a zoom hint. Any other exception, including the one from
            ' DrawBrokenLine, shows its message.
            DrawError(grpHandle, _pnlArea.Size, "Zoomed in too far!" & Chr(13) & Chr(10) & "Please zoom out...")
        Catch ex As Exception
            DrawError(grpHandle, _pnlArea.Size, ex.Message)
        Finally
            ' Reset clipping rectangle back to original
            grpHandle.SetClip(clipbefore)
            ' The clip is restored before the brush and font are disposed, whether or not drawing
            ' failed.
            AxesBrush.Dispose()
            AxesFont.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Maps the curves' AllZero/OneValue flags to three icon controls; when both conditions apply,
    ''' only the combined icon is shown.
    ''' </summary>
    Private Sub DoShowIcons(ByVal showAllZero As Boolean, ByVal showOneValue As Boolean)
        ' The ShowIcons setting filters the flags first: None hides both, OneValue hides the
        ' all-zero icon, AllZero hides the one-value icon. Visibility is written only when it
        ' differs from what is wanted.
        If (_showIcons = GraphIcons.None Or _showIcons = GraphIcons.OneValue) Then showAllZero = False
        If (_showIcons = GraphIcons.None Or _showIcons = GraphIcons.AllZero) Then showOneValue = False

        ' Visibility is only changed when it differs from the current icons.
        If (picAllZero.Visible <> showAllZero) Or (picOneValue.Visible <> showOneValue) Or (picBoth.Visible <> (showAllZero And showOneValue)) Then
            ' Adjust icon show status
            If (showAllZero And showOneValue) Then
                ' Both conditions together show only the combined icon, never the two single ones.
                picBoth.Visible = True
                picOneValue.Visible = False
                picAllZero.Visible = False
            Else
                picBoth.Visible = False
                picOneValue.Visible = showOneValue
                picAllZero.Visible = showAllZero
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws consecutive runs of valid points as separate polylines, skipping NaN points. For
    ''' [A,B,NaN,C,D,E] it draws A–B and then C–D–E.
    ''' </summary>
    Private Sub DrawBrokenLine(ByRef arrData() As PointF, ByVal penToUse As Pen, ByVal grpWhere As Graphics)
        EventLogger.LogVerbose("PolarGraph.DrawBrokenLine()", "G")

        ' An array with no points or one point draws nothing.
        If arrData.GetUpperBound(0) <= 0 Then Exit Sub

        Dim nrLeft, nrRight As Integer

        nrLeft = 0
        Do
            ' Only the first point of each run is checked for infinity. The exception is caught by
            ' DoPaint and shown as an error text.
            If PointFInfinity(arrData(nrLeft)) Then
                ' Do NOT handle them "gracefully" >> do NOT draw
                Throw New ApplicationException("Curve data too large/small to plot")
            End If

            ' Skips leading NaN points but stops at the last index, so nrLeft never goes past the
            ' array.
            While PointFNaN(arrData(nrLeft)) And nrLeft < arrData.GetUpperBound(0)
                nrLeft += 1
            End While
            nrRight = nrLeft
            ' AndAlso keeps the NaN test from reading beyond the last element once nrRight passes
            ' the upper bound.
            While nrRight <= arrData.GetUpperBound(0) AndAlso Not PointFNaN(arrData(nrRight))
                nrRight += 1
            End While

            ' A run needs at least two points for DrawLines; single isolated points are dropped.
            If nrRight > nrLeft + 1 Then
                Dim arrPart(nrRight - nrLeft - 1) As PointF
                Array.Copy(arrData, nrLeft, arrPart, 0, arrPart.GetLength(0))
                grpWhere.DrawLines(penToUse, arrPart)
            End If
            ' The next search starts at the NaN that ended this run. The loop stops once a run
            ' reaches the last index.
            nrLeft = nrRight
        Loop While nrRight < arrData.GetUpperBound(0)
    End Sub
    ''' <summary>
    ''' Finds min and max Y (with the X where each occurs), sets the AllZero and OneValue flags, and
    ''' widens degenerate or zero-excluding ranges so that ScaleData never divides by zero.
    ''' </summary>
    Private Sub GetBoundaries(ByVal curveNr As Integer)
        With _curves(curveNr)
            If .CurveData Is Nothing Then Exit Sub

            EventLogger.LogVerbose("PolarGraph.GetBoundaries()", "G")

            ' Boundaries in Max()-world
            .CurveMin.X = 0
            .CurveMax.X = 0
            ' The search starts from opposite extremes. NaN values fail both comparisons and are
            ' ignored.
            .CurveMin.Y = Single.MaxValue
            .CurveMax.Y = Single.MinValue

            ' Other info
            For Each pnt As PointF In .CurveData
                ' Max()
                If pnt.Y < .CurveMin.Y Then
                    .CurveMin.Y = pnt.Y
                    .CurveMin.X = pnt.X
                End If
                If pnt.Y > .CurveMax.Y Then
                    .CurveMax.Y = pnt.Y
                    .CurveMax.X = pnt.X
                End If
            Next
            ' A curve counts as all zero when both extremes are within 1E-40 of zero.
            .AllZero = False
            If Math.Abs(.CurveMax.Y) <= 1.0E-40F AndAlso Math.Abs(.CurveMin.Y) <= 1.0E-40F Then
                .AllZero = True
            End If
            .OneValue = False
            ' A range this small is widened to ±1 around its mean: all values 5 give 4..6 with
            ' OneValue set, and all zeros give −1..1 with only AllZero set. Empty data leaves
            ' MaxValue/MinValue, whose mean is 0, so it becomes −1..1 and is flagged OneValue.
            If .CurveMax.Y - .CurveMin.Y <= 1.0E-40F Then
                .CurveMin.Y = (.CurveMax.Y + .CurveMin.Y) / 2 - 1
                .CurveMax.Y = .CurveMin.Y + 2
                If Not .AllZero Then
                    .OneValue = True
                End If
            End If
            ' This forces zero into the range. Data from 4 to 6 become 0..6, so zero sits on the
            ' inner circle.
            If _limitedZero Then
                If .CurveMin.Y > 0 Then .CurveMin.Y = 0
                If .CurveMax.Y < 0 Then .CurveMax.Y = 0
            End If
        End With
    End Sub
    ''' <summary>
    ''' Order matters: sign tests come first, and NaN bounds fail all of them before the NaN test.
    ''' Bounds of −1..1, as GetBoundaries produces for all-zero data, are reported as FullRange.
    ''' </summary>
    Private Function GetCurveRange(ByVal curveNr As Integer) As DataRange
        EventLogger.LogVerbose("PolarGraph.GetCurveRange()", "G")

        With _curves(curveNr)
            If .CurveMin.Y < 0 And .CurveMax.Y > 0 Then
                Return DataRange.FullRange
            ElseIf .CurveMin.Y > 0 And .CurveMax.Y > 0 Then
                Return DataRange.AllPositive
            ElseIf .CurveMin.Y < 0 And .CurveMax.Y < 0 Then
                Return DataRange.AllNegative
            ElseIf Single.IsNaN(.CurveMin.Y) Or Single.IsNaN(.CurveMax.Y) Then
                Return DataRange.Undefined
            ElseIf Math.Abs(.CurveMin.Y - 0) < 10 ^ -17 And Math.Abs(.CurveMax.Y - 0) < 10 ^ -17 Then
                Return DataRange.AllZero
            Else
                Return DataRange.Undefined
            End If
        End With
    End Function
    ''' <summary>
    ''' Points the shared area at the page geometry and marks it "Print", so that DoPaint uses flat
    ''' brushes. The next screen Paint sees a marker other than "Paint" and rescales back to screen
    ''' size.
    ''' </summary>
    Public Sub Print(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        EventLogger.LogInfo("PolarGraph.Print()", "G")

        If _nrOfCurves < 1 Then Exit Sub

        ' Copies location, size and padding in the same All-then-edges order used for the screen.
        _pnlArea.Location = _pnlPrint.Location
        _pnlArea.Size = _pnlPrint.Size
        _pnlArea.DockPadding.All = _pnlPrint.DockPadding.All
        _pnlArea.DockPadding.Bottom = _pnlPrint.DockPadding.Bottom
        _pnlArea.DockPadding.Top = _pnlPrint.DockPadding.Top
        _pnlArea.DockPadding.Left = _pnlPrint.DockPadding.Left
        _pnlArea.DockPadding.Right = _pnlPrint.DockPadding.Right
        _pnlArea.Text = "Print"
        _pnlArea.Enabled = True

        ' Enabled is True here, so every curve is rescaled for the page. DoPaint then runs
        ' ReCalculate again with the same result.
        ReCalculate()
        DoPaint(sender, e.Graphics)
    End Sub
    ''' <summary>
    ''' Brings each curve up to date in dependency order: bounds before scale factors, and scale
    ''' factors before screen points. Each step runs only when its cached value is missing or a
    ''' rescale is requested.
    ''' </summary>
    Public Sub ReCalculate()
        EventLogger.LogVerbose("PolarGraph.ReCalculate()", "G")

        If _nrOfCurves <= 0 Then Exit Sub

        ' Recalculate parameters
        For curveNr As Integer = 0 To _nrOfCurves - 1
            With _curves(curveNr)
                ' NaN bounds (after SetNrOfCurves) trigger a full rebuild of this curve.
                If PointFNaN(.CurveMin) Or PointFNaN(.CurveMax) Then
                    ' Determine boundaries for this curve
                    GetBoundaries(curveNr)
                    DetermineScaleFactors(curveNr)
                    ScaleData(curveNr)
                End If
                ' An empty scale (after Resize, or after the CurveOrigin or CurveSize setters) or
                ' the Enabled flag set by Paint or Print forces a new scale and new screen points.
                If .CurveScale.IsEmpty Or _pnlArea.Enabled Then
                    ' First time called: determine x- and y-scalings
                    DetermineScaleFactors(curveNr)
                    ScaleData(curveNr)
                End If

                ' Covers new data from the CurveData setter when the scale itself is still valid.
                If .ScaledData Is Nothing Then
                    ' First time called: transform to scaled data
                    ScaleData(curveNr)
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Converts (angle in degrees, value) pairs into screen points around the centre of the square,
    ''' using the current _pntOrigin and CurveScale.
    ''' </summary>
    Private Sub ScaleData(ByVal curveNr As Integer)
        EventLogger.LogVerbose("PolarGraph.ScaleData()", "G")

        With _curves(curveNr)
            Dim arraydummy, rad As Double

            If .CurveData Is Nothing Then Exit Sub

            ' ScaledData gets one extra slot beyond the data, used for the closing point.
            Dim lngSize As Integer = .CurveData.GetUpperBound(0)

            EventLogger.LogVerbose("PolarGraph.ScaleData()", "G")

            ' Redimension scaled data accordingly
            ReDim .ScaledData(lngSize + 1)

            ' Transform "normalized" data to fit the rectangle
            For i As Integer = 0 To lngSize
                ' Normalised radius: min maps to 0.5 and max to 1.5 times CurveScale.X. NaN values
                ' stay NaN, which later drawing treats as gaps.
                rad = 0.5 + (.CurveData(i).Y - .CurveMin.Y) / .CurveScale.Y
                ' Values below CurveMin (possible after CurveOrigin or CurveSize changes) are
                ' clamped to the centre rather than mirrored through it.
                If rad < 0 Then rad = 0
                ' Worked example: s = 100, min 0, max 10, point (90°, 5) gives rad = 1.0, x =
                ' 100·(1.5 + 0) = 150 and y = 100·(1.5 − 1) = 50, so the point is 100 px above the
                ' centre.
                arraydummy = .CurveScale.X * (1.5 + Math.Cos(Math.PI * .CurveData(i).X / 180) * rad)
                .ScaledData(i).X = CSng(_pnlArea.Location.X + _pntOrigin.X + arraydummy)
                ' Y is subtracted because screen Y grows downward; angles therefore run
                ' counter-clockwise, with 90° at the top.
                arraydummy = .CurveScale.X * (1.5 - Math.Sin(Math.PI * .CurveData(i).X / 180) * rad)
                .ScaledData(i).Y = CSng(_pnlArea.Location.Y + _pntOrigin.Y + arraydummy)
            Next i

            ' To end at the same point as it began
            .ScaledData(lngSize + 1).X = .ScaledData(0).X
            ' The closing point makes line and filled paths return to where they started.
            .ScaledData(lngSize + 1).Y = .ScaledData(0).Y
        End With
    End Sub
    ''' <summary>
    ''' Moves the lower bound to value.Y and moves the upper bound by the same amount, so the range
    ''' used as CurveScale.Y does not change. Min 0 and max 10 set to origin 2 become 2..12.
    ''' </summary>
    Private Sub SetGraphOrigin(ByVal value As PointF, ByVal curveNr As Integer)
        EventLogger.LogVerbose("PolarGraph.SetGraphOrigin()", "G")

        With _curves(curveNr)
            Dim tempPoint As PointF = .CurveMin
            ' The old minimum is kept in tempPoint so the shift can be applied to the maximum.
            .CurveMin = New PointF(.CurveMin.X, value.Y)
            ' Change maximum for circular graphs otherwise width will change!!!
            .CurveMax.Y = .CurveMax.Y + (.CurveMin.Y - tempPoint.Y)

        End With
    End Sub
    ''' <summary>
    ''' Recreates the curve array. Counts below 1, or calls while [Global].ActuallyRunning is False,
    ''' leave the current curves unchanged.
    ''' </summary>
    Private Sub SetNrOfCurves(ByVal nrGraphs As Integer)

        If Not [Global].ActuallyRunning Then
            Exit Sub
        End If

        EventLogger.LogVerbose("PolarGraph.SetNrOfCurves()", "G")

        ' Sets internal variable nr of curves and redimensions accordingly
        If nrGraphs < 1 Then
            Exit Sub
        End If

        ' First set internal variables to DEFAULTS to avoid strange artifacts on screen
        ReDim _curves(nrGraphs - 1)

        ' ReDim without Preserve has cleared all previous data, pens and settings, so each curve
        ' is given defaults here.
        For i As Integer = 0 To nrGraphs - 1
            ' Set internal structures, properties, bounds etc to default
            _curves(i).ShowAxes = False

            _curves(i).LineStyle = Curve.Line
            _curves(i).PenCurve = SetCurvePen(i)

            ' NaN bounds make ReCalculate call GetBoundaries before the first draw.
            _curves(i).CurveMax = New PointF(Single.NaN, Single.NaN)
            _curves(i).CurveMin = New PointF(Single.NaN, Single.NaN)
            _curves(i).OneValue = False
            _curves(i).AllZero = False
            _curves(i).CurveScale = Nothing

            ' NaN means no reference circle is drawn.
            _curves(i).YReference = Single.NaN
        Next
        ' Set new number of curves
        _nrOfCurves = nrGraphs
    End Sub

    ' Subtypes
    Private Structure GraphData
        ' Curve-specific structures
        Friend AllZero, ShowAxes, OneValue As Boolean

        Friend LineStyle As Curve
        Friend PenCurve As Pen

        ''' <summary>
        ''' Raw input: X is an angle in degrees, Y is the plotted value.
        ''' </summary>
        Friend CurveData() As PointF
        ''' <summary>
        ''' CurveMax and CurveMin hold the Y extremes with the X at which each occurred. NaN means
        ''' the bounds have not been measured.
        ''' </summary>
        Friend CurveMax As PointF
        Friend CurveMin As PointF
        ''' <summary>
        ''' As used by DetermineScaleFactors and ScaleData, X is one third of the square's side in
        ''' pixels and Y is the value range max − min; Nothing (empty) means the curve must be
        ''' rescaled.
        ''' </summary>
        Friend CurveScale As PointF '(pixels per unit, units per pixels)
        ''' <summary>
        ''' Screen points produced by ScaleData, one per data point plus a closing copy of the
        ''' first; Nothing means they must be rebuilt.
        ''' </summary>
        Friend ScaledData() As PointF

        ''' <summary>
        ''' A red circle is drawn at the radius of this value unless it is NaN.
        ''' </summary>
        Friend YReference As Single '(IsNaN(YReference)=FALSE>>draw)
    End Structure
End Class
