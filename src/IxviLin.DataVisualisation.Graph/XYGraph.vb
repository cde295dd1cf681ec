' Draws one or more XY curves on a Windows Forms control, with optional bend blocks behind them,
' dashed weak lines, axis lines and reference lines, and supports zooming by dragging a rectangle
' with the mouse and printing to a page. Each curve lives in one GraphData element of _curves, and
' callers set its data and options through the indexed properties. Each Paint or Print copies the
' target geometry into _pnlArea, then DoPaint calls ReCalculate, which fills in missing bounds
' (GetBoundaries), pixel-per-unit factors (DetermineScaleFactors) and pixel coordinates
' (ScaleData) before the style-specific Draw routines run. Bounds stay in CurveMin and CurveMax
' until a zoom or a setter changes them, while Resize, a zoom and the origin and size setters
' clear CurveScale, which forces the next ReCalculate to rescale. NrOfCurves must be set before
' any per-curve property, because those ignore indexes outside the allocated count.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports IxviLin.Common.Utils
Imports IxviLin.Common.SharedEntities
Imports IxviLin.Common.UserSettings
Imports MM = IxviLin.Common.Utils.MoreMath

Public Class XYGraph

#Region "Declarations"

    ''' <summary>
    ''' Raised from MouseUp only after Rescale has accepted the dragged rectangle and replaced the
    ''' bounds of every curve; the EventArgs passed is Nothing.
    ''' </summary>
    <Description("Occurs when the graph boundaries have been altered by the mouse-zoom function"), Category("Action")>
    Public Event ZoomByMouse(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' One element per curve, allocated by SetNrOfCurves; GraphData is a structure, so the code
    ''' changes elements in place through With blocks and ByRef parameters rather than through
    ''' copies.
    ''' </summary>
    Private _curves() As GraphData
    ''' <summary>
    ''' True between a left-button press and its release while mouse zoom is enabled; MouseMove
    ''' tracks the rectangle only while it is set.
    ''' </summary>
    Private _mouseIsDown As Boolean
    Private _mouseZoom As Boolean
    Private _brushBends As Brush
    Private _nrOfCurves As Integer
    Private _penAxes As Pen
    Private ReadOnly _penReference As Pen
    Private ReadOnly _penWeaks As Pen
    ''' <summary>
    ''' Describes the rectangle currently being drawn into: Paint copies the control's size and
    ''' padding into it and Print copies _pnlPrint's, and its Text and Enabled values also record
    ''' whether the last target was the screen or the printer.
    ''' </summary>
    Private ReadOnly _pnlArea As Panel
    ''' <summary>
    ''' Holds only the print location, size and padding set through PrintOffset, PrintSize and
    ''' PrintPadding.
    ''' </summary>
    Private ReadOnly _pnlPrint As Panel
    ''' <summary>
    ''' Two corners of the zoom rectangle in control pixels; the second is (-1,-1) until a corner
    ''' has been recorded after the press.
    ''' </summary>
    Private ReadOnly _pntMouse() As Point
    ''' <summary>
    ''' Bend rectangles in pixels, rebuilt by ScaleBends and left as they were when the bend span
    ''' gives an infinite scale.
    ''' </summary>
    Private _scaledBends() As RectangleF
    ''' <summary>
    ''' Weak X positions in pixels, rebuilt from scratch on every ScaleWeaks call.
    ''' </summary>
    Private _scaledWeaks As List(Of Single)
    Private _modeSmoothing As Drawing2D.SmoothingMode
    ''' <summary>
    ''' _bendMin and _bendMax bound the X range the bend values are mapped across; _bendMax is only
    ''' set through BendXSize.
    ''' </summary>
    Private _bendMin As Single
    Private _bendMax As Single
    Private _bends() As Single
    Private _weaks As List(Of Single)
    Private _showIcons As Common.SharedEntities.Enums.GraphIcons
    Private _noPaint As Boolean

#End Region

#Region "Subs"

    ''' <summary>
    ''' Zoom is on and both icons are allowed by default, and all curve state stays empty until
    ''' NrOfCurves is set; painting does nothing before that because it requires at least one curve.
    ''' </summary>
    Public Sub New()
        MyBase.New
        _mouseIsDown = False
        _mouseZoom = True
        _brushBends = Brushes.LightGray
        _nrOfCurves = 0
        _penAxes = New Pen(Color.Black, 1)
        _penReference = New Pen(Color.Red, 1)
        _penWeaks = New Pen(Color.Red, 1)
        _pnlArea = New Panel
        _pnlPrint = New Panel
        _pntMouse = New Point(1) {}
        _modeSmoothing = Drawing2D.SmoothingMode.Default
        _bendMin = 0
        _showIcons = Enums.GraphIcons.All
        _noPaint = False

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        EventLogger.LogInfo("XYGraph.New()", "G")

        ' Reference lines use a dash-dot pattern and weak lines an even dash, both measured in
        ' multiples of the pen width.
        _penReference.DashPattern = New Single() {8, 4, 2, 4}
        _penWeaks.DashPattern = New Single() {4, 4}
    End Sub

#Region "Events"
    Private Sub XYGraph_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'On Load event set up the draw area and limit paint function calls to Resize event
        EventLogger.LogVerbose("XYGraph.Load#", "G")
        ' ResizeRedraw makes the control invalidate itself on every resize, so the scales cleared
        ' in Resize are rebuilt by the following Paint; the 20-pixel padding is the default margin
        ' between the control edge and the plot.
        ResizeRedraw = True
        DockPadding.All = 20
    End Sub

    Private Sub XYGraph_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles MyBase.MouseDown
        'Start point rubberband selection
        If _mouseZoom Then
            EventLogger.LogVerbose("XYGraph.MouseDown#", "G")
            If e.Button = MouseButtons.Left Then
                _mouseIsDown = True
                ' The press position becomes the fixed corner, and the second corner is reset so
                ' the first MouseMove knows that no earlier rectangle exists.
                _pntMouse(0) = New Point(e.X, e.Y)
                _pntMouse(1) = New Point(-1, -1)
            End If
        End If
    End Sub

    Private Sub XYGraph_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles MyBase.MouseMove
        'Rescale picturebox dimensions
        If _mouseZoom Then
            EventLogger.LogVerbose("XYGraph.MouseMove#", "G")
            If _mouseIsDown Then
                ' Rubberband is called once with the previous corners before BoundaryCheck updates
                ' them from the current mouse position, and once with the new corners; the first
                ' call is skipped while the second corner is still the (-1,-1) marker.
                If _pntMouse(1).X <> -1 Then Rubberband(Me, _pntMouse)
                BoundaryCheck(New Point(e.X, e.Y), _pntMouse, Size)
                Rubberband(Me, _pntMouse)
            End If
        End If
    End Sub

    Private Sub XYGraph_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles MyBase.MouseUp
        'Redraw graph with new boundaries
        If _mouseZoom Then
            EventLogger.LogVerbose("XYGraph.MouseUp#", "G")
            If e.Button = MouseButtons.Left Then
                ' Releasing ends tracking; the previous rectangle gets the same Rubberband call as
                ' in MouseMove, then the release point sets the final corner that Rescale reads.
                _mouseIsDown = False
                If _pntMouse(1).X <> -1 Then Rubberband(Me, _pntMouse)
                BoundaryCheck(New Point(e.X, e.Y), _pntMouse, Size)
                ' Rescale returns False for a zero-width or zero-height drag or for a zoom beyond
                ' its ratio limits, which leaves all bounds unchanged and raises no event.
                If Rescale() Then
                    RaiseEvent ZoomByMouse(Me, Nothing)
                End If
            End If
        End If
    End Sub

    Private Sub XYGraph_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
        'Paint the graph
        If ([Global].ActuallyRunning) AndAlso (_nrOfCurves >= 1) Then
            EventLogger.LogVerbose("XYGraph.Paint#", "G")
            BeginUpdate()
            ' The screen target is the whole control with its current padding; Print overwrites
            ' these values, so they are copied again on every paint.
            _pnlArea.Size = Size
            _pnlArea.Location = New Point(0, 0)
            _pnlArea.DockPadding.All = DockPadding.All
            _pnlArea.DockPadding.Bottom = DockPadding.Bottom
            _pnlArea.DockPadding.Top = DockPadding.Top
            _pnlArea.DockPadding.Left = DockPadding.Left
            _pnlArea.DockPadding.Right = DockPadding.Right
            ' Enabled is True on the first paint after the panel text held anything other than
            ' Paint, such as the initial empty text or Print after a print run, and False on later
            ' paints; ReCalculate then rescales every curve to the screen area once, undoing the
            ' print-area scaling.
            _pnlArea.Enabled = _pnlArea.Text <> "Paint"
            _pnlArea.Text = "Paint"
            DoPaint(sender, e.Graphics)
            EndUpdate()
        End If
    End Sub

    Private Sub XYGraph_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        'Force recalculations of curve bounds and scale factors and ensure
        'picturebox is redrawn with new data
        EventLogger.LogVerbose("XYGraph.Resize#", "G")
        ' Clearing CurveScale to an empty PointF makes the next ReCalculate re-run
        ' DetermineScaleFactors and ScaleData for each curve, so the pixel points follow the new
        ' size while the data bounds stay as they are.
        If _nrOfCurves >= 1 Then
            For intCurve As Integer = 0 To _nrOfCurves - 1
                _curves(intCurve).CurveScale = Nothing
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' BeginUpdate and EndUpdate only set and clear _noPaint; Paint and Print call them around each
    ''' drawing.
    ''' </summary>
    Public Sub BeginUpdate()
        _noPaint = True
    End Sub

    Public Sub EndUpdate()
        _noPaint = False
    End Sub

    ''' <summary>
    ''' Pixels per data unit are the padded plot width or height divided by the current bound span;
    ''' for example a 400-pixel-wide area with 20-pixel side padding and X bounds 0 to 90 gives 360
    ''' / 90 = 4 pixels per unit. A zero X span gives a non-finite factor, and GetBoundaries widens
    ''' constant Y data so that Y does not span zero.
    ''' </summary>
    Private Sub DetermineScaleFactors(ByVal curveNr As Integer)
        'Calculate new graph boundaries and scaling factors
        With _curves(curveNr)
            If .CurveData Is Nothing Then Exit Sub
            EventLogger.LogVerbose("XYGraph.DetermineScaleFactors()", "G")
            ' Missing (NaN) bounds are filled from the data first, so the divisions below work
            ' with real numbers.
            If PointFNaN(.CurveMin) Or PointFNaN(.CurveMax) Then GetBoundaries(curveNr)
            .CurveScale.X = (_pnlArea.Width - _pnlArea.DockPadding.Left - _pnlArea.DockPadding.Right) /
                           (.CurveMax.X - .CurveMin.X)
            .CurveScale.Y = (_pnlArea.Height - _pnlArea.DockPadding.Top - _pnlArea.DockPadding.Bottom) /
                           (.CurveMax.Y - .CurveMin.Y)
        End With
    End Sub

    ''' <summary>
    ''' Drawing order is bends, weaks, then for each curve its axes, reference lines and data, so
    ''' later items paint over earlier ones. An exception ends the drawing of the remaining curves
    ''' and its message is drawn in the plot area instead, and the saved clip is restored in every
    ''' case.
    ''' </summary>
    Private Sub DoPaint(ByVal sender As Object, ByVal grpHandle As Graphics)
        If ([Global].ActuallyRunning) = False Then Exit Sub 'Function is 'corrupting' Design View
        EventLogger.LogVerbose("XYGraph.DoPaint()", "G")
        'Draw the graph according to the received data
        Dim showAllZero As Boolean = False
        Dim showOneValue As Boolean = False

        If _nrOfCurves < 1 Then Exit Sub

        ReCalculate()

        Dim oldRegion As RectangleF

        Try
            grpHandle.SmoothingMode = _modeSmoothing
            ' The old clip is saved so Finally can restore it; the new clip keeps all drawing,
            ' including clamped off-screen coordinates, inside the target rectangle.
            oldRegion = grpHandle.ClipBounds
            grpHandle.SetClip(New RectangleF(_pnlArea.Location.X, _pnlArea.Location.Y, _pnlArea.Size.Width,
                                          _pnlArea.Size.Height))
            'If bends have been supplied then draw these as a background to the graphing area
            If Not _scaledBends Is Nothing AndAlso _scaledBends.Length <> 0 Then
                grpHandle.FillRectangles(_brushBends, _scaledBends)
            End If
            'If weaks have been supplied then draw as red lines
            If Not _scaledWeaks Is Nothing AndAlso _scaledWeaks.Count > 0 Then

                For Each sngValue As Single In _scaledWeaks
                    grpHandle.DrawLine(_penWeaks, sngValue, _pnlArea.Location.Y, sngValue,
                                       _pnlArea.Location.Y + _pnlArea.Height)
                Next
            End If

            For intCurve As Integer = 0 To _nrOfCurves - 1
                With _curves(intCurve)
                    Dim useLineStyle As Curve

                    If .AllZero Then showAllZero = True
                    If .OneValue Then showOneValue = True

                    If .ShowAxes Then
                        'Draw axes crossing at curve minima if within picturebox area
                        Dim sinMark As Single = _pnlArea.DockPadding.Left - .CurveScale.X * .CurveMin.X
                        If Single.IsInfinity(sinMark) Then Throw New ApplicationException("X-axis data too large/small to plot")
                        If sinMark >= 0 And sinMark <= _pnlArea.Width Then
                            grpHandle.DrawLine(_penAxes, _pnlArea.Location.X + sinMark, _pnlArea.Location.Y,
                                               _pnlArea.Location.X + sinMark, _pnlArea.Location.Y + _pnlArea.Height)
                        End If
                        ' The row of Y = 0 is the top padding plus scale times the upper Y bound,
                        ' because screen Y grows downward; for bounds made by GetBoundaries zero
                        ' always lies within the Y bounds, so this row falls inside the padded
                        ' plot.
                        sinMark = _pnlArea.DockPadding.Top + .CurveScale.Y * .CurveMax.Y
                        If Single.IsInfinity(sinMark) Then Throw New ApplicationException("Y-axis data too large/small to plot")

                        If sinMark >= 0 And sinMark <= _pnlArea.Height Then
                            grpHandle.DrawLine(_penAxes, _pnlArea.Location.X, _pnlArea.Location.Y + sinMark,
                                               _pnlArea.Location.X + _pnlArea.Width, _pnlArea.Location.Y + sinMark)
                        End If
                    End If
                    If Not Single.IsNaN(.YReference) Then
                        ' The shared reference pen takes this curve's colour. Two dashed rows are
                        ' drawn, at Y = +YReference and Y = -YReference; with Y bounds 0 to 10, 30
                        ' pixels per unit, top padding 20 and a reference of 2 they land at 20 +
                        ' 30 × 8 = 260 and 20 + 30 × 12 = 380.
                        _penReference.Color = .PenCurve.Color
                        Dim tempRef As Single = _pnlArea.DockPadding.Top + .CurveScale.Y * (.CurveMax.Y - .YReference)

                        grpHandle.DrawLine(_penReference, _pnlArea.Location.X, _pnlArea.Location.Y + tempRef,
                                           _pnlArea.Location.X + _pnlArea.Width, _pnlArea.Location.Y + tempRef)
                        tempRef = _pnlArea.DockPadding.Top + .CurveScale.Y * (.CurveMax.Y + .YReference)

                        grpHandle.DrawLine(_penReference, _pnlArea.Location.X, _pnlArea.Location.Y + tempRef,
                                           _pnlArea.Location.X + _pnlArea.Width, _pnlArea.Location.Y + tempRef)
                    End If

                    ' If there are enough data points then draw the curve according to the desired style
                    If .ScaledData.Length > 0 Then
                        ' Styles are compared for exact equality, including the listed
                        ' combinations with Curve.Elem; any other value, such as an unlisted
                        ' combination, is passed to DrawError with the unsupported-style message
                        ' in place of the curve.
                        useLineStyle = .LineStyle

                        If useLineStyle = Curve.Spline Then
                            grpHandle.DrawCurve(.PenCurve, .ScaledData)
                        ElseIf useLineStyle = Curve.Line Then
                            grpHandle.DrawLines(.PenCurve, .ScaledData)
                        ElseIf useLineStyle = Curve.BrokenLine Or useLineStyle = (Curve.Line Or Curve.Elem) _
                               Or useLineStyle = (Curve.BrokenLine Or Curve.Elem) Then
                            DrawBrokenLine(.PenCurve, .ScaledData, grpHandle)
                        ElseIf useLineStyle = Curve.Reduced Then
                            DrawReducedLine(_curves(intCurve), grpHandle)
                        ElseIf useLineStyle = Curve.Columns Then
                            ' Each valid point gets a vertical line from its pixel to the row of Y
                            ' = 0; points whose source data are NaN are skipped.
                            For i As Integer = 0 To .ScaledData.GetUpperBound(0)
                                If Not PointFNaN(.CurveData(i)) Then
                                    grpHandle.DrawLine(.PenCurve, .ScaledData(i),
                                                       New PointF(.ScaledData(i).X, _pnlArea.Location.Y +
                                                                  _pnlArea.DockPadding.Top + .CurveScale.Y *
                                                                  .CurveMax.Y))
                                End If
                            Next
                        ElseIf useLineStyle = Curve.Boxes Then
                            ' tempRef is the row of Y = 0 relative to the panel top; the box
                            ' routines add the panel's Y location themselves and use this row as
                            ' the base of each box.
                            Dim tempRef As Single = _pnlArea.DockPadding.Top + .CurveScale.Y * .CurveMax.Y
                            DrawBoxes(_curves(intCurve), tempRef, grpHandle)
                        ElseIf useLineStyle = (Curve.Boxes Or Curve.Elem) Then
                            Dim tempRef As Single = _pnlArea.DockPadding.Top + .CurveScale.Y * .CurveMax.Y
                            ' For boxed element data, a global setting chooses between flat-topped
                            ' boxes spanning each step and boxes centred on each point.
                            If GlobalSettings.Instance.LimitedDataAsFlat Then
                                DrawFlatBoxes(_curves(intCurve), tempRef, grpHandle)
                            Else
                                DrawBoxesElem(_curves(intCurve), tempRef, grpHandle)
                            End If

                        ElseIf useLineStyle = (Curve.Stairs Or Curve.Elem) Then
                            DrawStairs(_curves(intCurve), grpHandle)
                        Else
                            DrawError(grpHandle, _pnlArea.Size, "Unsupported line style")
                        End If
                    End If
                End With
            Next

            ' set all-zero/one-value pictures of xygraph control IAW parameter XYGraph.ShowIcons
            DoShowIcons(showAllZero, showOneValue)

        Catch e1 As OverflowException
            ' An OverflowException raised while drawing gets a fixed zoom-out message instead of
            ' its own text.
            DrawError(grpHandle, _pnlArea.Size, "Zoomed in too far!" & vbCrLf & "Please zoom out...")
        Catch ex1 As Exception
            DrawError(grpHandle, _pnlArea.Size, ex1.Message)
        Finally
            grpHandle.SetClip(oldRegion)
        End Try
    End Sub

    ''' <summary>
    ''' ShowIcons filters which flags may show: None hides both, OneValue suppresses the all-zero
    ''' picture and AllZero suppresses the one-value picture. When both flags remain True only
    ''' picBoth is shown, otherwise each single picture follows its flag, and visibility is written
    ''' only when it differs from the wanted state.
    ''' </summary>
    Private Sub DoShowIcons(ByVal showAllZero As Boolean, ByVal showOneValue As Boolean)
        If _showIcons = Enums.GraphIcons.None Or _showIcons = Enums.GraphIcons.OneValue Then showAllZero = False
        If _showIcons = Enums.GraphIcons.None Or _showIcons = Enums.GraphIcons.AllZero Then showOneValue = False
        If picAllZero.Visible = showAllZero And picOneValue.Visible = showOneValue And picBoth.Visible = (showAllZero And showOneValue) Then
            ' nothing to do
        Else
            If showAllZero And showOneValue Then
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
    ''' Draws, for each point with valid source data, a four-sided outline from that point to the
    ''' next one and straight to the base row ref, or a single vertical line to the base when the
    ''' next point is invalid or missing. The base moves one pixel beyond the panel when the upper Y
    ''' bound is positive and ref exceeds the panel height (below the bottom), or when that bound is
    ''' not positive and ref is negative (above the top). Fewer than two points draw nothing.
    ''' </summary>
    Private Sub DrawBoxes(ByRef curve As GraphData, ByVal ref As Single, ByVal graphHandle As Graphics)
        'Draw boxes instead of simple lines
        Dim arrBox(3) As PointF

        If curve.ScaledData.GetUpperBound(0) < 1 Then Exit Sub
        For intAxis As Integer = 0 To curve.ScaledData.GetUpperBound(0)
            If Not PointFNaN(curve.CurveData(intAxis)) Then
                If intAxis < curve.ScaledData.GetUpperBound(0) _
                    AndAlso Not PointFNaN(curve.CurveData(intAxis + 1)) Then
                    ReDim arrBox(3)
                    arrBox(0) = curve.ScaledData(intAxis)
                    arrBox(1) = curve.ScaledData(intAxis + 1)
                    If curve.CurveMax.Y > 0 Then
                        If ref > _pnlArea.Height Then
                            arrBox(2) = New PointF(curve.ScaledData(intAxis + 1).X,
                                                   _pnlArea.Location.Y + _pnlArea.Height + 1)
                            arrBox(3) = New PointF(curve.ScaledData(intAxis).X,
                                                   _pnlArea.Location.Y + _pnlArea.Height + 1)
                        Else
                            arrBox(2) = New PointF(curve.ScaledData(intAxis + 1).X,
                                                   _pnlArea.Location.Y + ref)
                            arrBox(3) = New PointF(curve.ScaledData(intAxis).X, _pnlArea.Location.Y + ref)
                        End If
                    ElseIf ref < 0 Then
                        arrBox(2) = New PointF(curve.ScaledData(intAxis + 1).X, _pnlArea.Location.Y - 1)
                        arrBox(3) = New PointF(curve.ScaledData(intAxis).X, _pnlArea.Location.Y - 1)
                    Else
                        arrBox(2) = New PointF(curve.ScaledData(intAxis + 1).X,
                                               _pnlArea.Location.Y + ref)
                        arrBox(3) = New PointF(curve.ScaledData(intAxis).X, _pnlArea.Location.Y + ref)
                    End If
                    graphHandle.DrawPolygon(curve.PenCurve, arrBox)
                Else
                    Dim ref1 As PointF
                    If curve.CurveMax.Y > 0 Then
                        If ref > _pnlArea.Height Then
                            ref1 = New PointF(curve.ScaledData(intAxis).X,
                                              _pnlArea.Location.Y + _pnlArea.Height + 1)
                        Else
                            ref1 = New PointF(curve.ScaledData(intAxis).X,
                                              _pnlArea.Location.Y + ref)
                        End If
                    ElseIf ref < 0 Then
                        ref1 = New PointF(curve.ScaledData(intAxis).X, _pnlArea.Location.Y - 1)
                    Else
                        ref1 = New PointF(curve.ScaledData(intAxis).X,
                                          _pnlArea.Location.Y + ref)
                    End If
                    graphHandle.DrawLine(curve.PenCurve, curve.ScaledData(intAxis), ref1)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splits the pixel points at NaN entries and draws each run of consecutive valid points as one
    ''' polyline; a run of a single point becomes a 1-pixel horizontal stub because DrawLines needs
    ''' at least two points. For points A, B, NaN, C, NaN, D, E the runs drawn are A-B, the stub at
    ''' C, then D-E; NaN in the source data stays NaN after ScaleData, which is what makes these
    ''' gaps.
    ''' </summary>
    Private Sub DrawBrokenLine(ByVal usePen As Pen, ByVal useData() As PointF,
                               ByVal useHandle As Graphics)
        'Draw a broken curve as a set of lines based on the supplied data
        Dim intStart, intEnd As Integer

        EventLogger.LogVerbose("XYGraph.DrawBrokenLine()", "G")
        ' A single point or an empty array draws nothing.
        If useData.GetUpperBound(0) <= 0 Then Exit Sub
        intEnd = 0
        Do
            ' An infinite coordinate where a scan starts aborts the whole paint through DoPaint's
            ' error handler.
            If PointFInfinity(useData(intEnd)) Then Throw New ApplicationException("Curve data too large/small to plot")
            ' Leading NaN points are skipped, stopping at the last index so the read stays inside
            ' the array.
            Do While PointFNaN(useData(intEnd)) And intEnd < useData.GetUpperBound(0)
                intEnd += 1
            Loop
            intStart = intEnd

            Do While intEnd <= useData.GetUpperBound(0) AndAlso Not PointFNaN(useData(intEnd))
                intEnd += 1

            Loop
            ' intEnd is one past the run, so len is the offset of the run's last point and len + 1
            ' points are copied.
            If intEnd > intStart Then
                Dim len As Integer = intEnd - intStart - 1
                If len = 0 Then
                    useHandle.DrawLine(usePen, useData(intStart).X, useData(intStart).Y,
                                       useData(intStart).X + 1, useData(intStart).Y)
                Else
                    Dim tempArray(len) As PointF
                    Array.Copy(useData, intStart, tempArray, 0, len + 1)
                    useHandle.DrawLines(usePen, tempArray)
                End If
            End If
        Loop While intEnd < useData.GetUpperBound(0)
    End Sub

    ''' <summary>
    ''' Joins each point that has valid source data to the previous valid point with a dotted line,
    ''' so NaN gaps are bridged rather than left open. The dot style is set on the curve's own pen
    ''' and stays on it for all later drawing with that pen.
    ''' </summary>
    Private Sub DrawReducedLine(ByRef curve As GraphData, ByRef useHandle As Graphics)
        'Draw a reduced curve as a set of lines based on the amended scale factors
        Dim intStart As Integer
        If curve.ScaledData.GetUpperBound(0) < 1 Then Exit Sub
        curve.PenCurve.DashStyle = Drawing2D.DashStyle.Dot
        intStart = -1
        For intAxis As Integer = 0 To curve.ScaledData.GetUpperBound(0)
            If Not PointFNaN(curve.CurveData(intAxis)) Then
                If intStart >= 0 Then
                    useHandle.DrawLine(curve.PenCurve, curve.ScaledData(intStart), curve.ScaledData(intAxis))
                End If
                intStart = intAxis
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each valid point i, draws a horizontal step at its height to the X of point i+1, then a
    ''' riser to point i+1. When point i+1 has no Y, the riser goes to point i+2 instead if that
    ''' point has a Y and the X values of i+1 and i+2 pass the MM.IsApproximatelyEqual test;
    ''' validity of i is judged on the source data, of i+1 and i+2 on the scaled Y.
    ''' </summary>
    Private Sub DrawStairs(ByRef curve As GraphData, ByRef useHandle As Graphics)
        'Draw a stepped curve as a set of perpendicular lines based on the supplied data

        For intAxis As Integer = 0 To curve.ScaledData.GetUpperBound(0) - 1
            If Not PointFNaN(curve.CurveData(intAxis)) Then
                useHandle.DrawLine(curve.PenCurve, curve.ScaledData(intAxis),
                                   New PointF(curve.ScaledData(intAxis + 1).X,
                                              curve.ScaledData(intAxis).Y))
                If Not Single.IsNaN(curve.ScaledData(intAxis + 1).Y) Then
                    useHandle.DrawLine(curve.PenCurve, New PointF(curve.ScaledData(intAxis + 1).X,
                                                                  curve.ScaledData(intAxis).Y), curve.ScaledData(intAxis + 1))
                ElseIf (intAxis + 1 < curve.ScaledData.GetUpperBound(0)) AndAlso
                    (Not Single.IsNaN(curve.ScaledData(intAxis + 2).Y)) AndAlso
                    (MM.IsApproximatelyEqual(CDbl(curve.ScaledData(intAxis + 1).X), CDbl(curve.ScaledData(intAxis + 2).X))) Then
                    useHandle.DrawLine(curve.PenCurve,
                                       New PointF(curve.ScaledData(intAxis + 1).X, curve.ScaledData(intAxis).Y),
                                       curve.ScaledData(intAxis + 2))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Like DrawBoxes, but the top of each box is horizontal at point i's height from its X to the
    ''' next point's X, so each value is shown held until the next sample. The base-row rules are
    ''' the same as in DrawBoxes; the last point gets no shape of its own, and when the next point's
    ''' source X is NaN only a vertical line to the base is drawn.
    ''' </summary>
    Private Sub DrawFlatBoxes(ByRef curve As GraphData, ByVal ref As Single, ByVal graphHandle As Graphics)
        'Draw "flat" boxes instead of lines for plotting limited range variables
        Dim arrBox(3) As PointF
        Dim ref1 As PointF

        If curve.ScaledData.GetUpperBound(0) < 1 Then Exit Sub
        For intAxis As Integer = 0 To curve.ScaledData.GetUpperBound(0) - 1
            If Not PointFNaN(curve.CurveData(intAxis)) Then
                If Not Single.IsNaN(curve.CurveData(intAxis + 1).X) Then
                    ReDim arrBox(3)
                    arrBox(0) = curve.ScaledData(intAxis) 'First Point
                    arrBox(1) = New PointF(curve.ScaledData(intAxis + 1).X,
                                           curve.ScaledData(intAxis).Y)
                    If curve.CurveMax.Y > 0 Then
                        If ref > _pnlArea.Height Then
                            arrBox(2) = New PointF(curve.ScaledData(intAxis + 1).X,
                                                   _pnlArea.Location.Y + _pnlArea.Height + 1)
                            arrBox(3) = New PointF(curve.ScaledData(intAxis).X,
                                                   _pnlArea.Location.Y + _pnlArea.Height + 1)
                        Else
                            arrBox(2) = New PointF(curve.ScaledData(intAxis + 1).X,
                                                   _pnlArea.Location.Y + ref)
                            arrBox(3) = New PointF(curve.ScaledData(intAxis).X, _pnlArea.Location.Y + ref)
                        End If
                    ElseIf ref < 0 Then
                        arrBox(2) = New PointF(curve.ScaledData(intAxis + 1).X, _pnlArea.Location.Y - 1)
                        arrBox(3) = New PointF(curve.ScaledData(intAxis).X, _pnlArea.Location.Y - 1)
                    Else
                        arrBox(2) = New PointF(curve.ScaledData(intAxis + 1).X,
                                               _pnlArea.Location.Y + ref)
                        arrBox(3) = New PointF(curve.ScaledData(intAxis).X, _pnlArea.Location.Y + ref)
                    End If
                    graphHandle.DrawPolygon(curve.PenCurve, arrBox)
                Else
                    If curve.CurveMax.Y > 0 Then
                        If ref > _pnlArea.Height Then
                            ref1 = New PointF(curve.ScaledData(intAxis).X,
                                              _pnlArea.Location.Y + _pnlArea.Height + 1)
                        Else
                            ref1 = New PointF(curve.ScaledData(intAxis).X,
                                              _pnlArea.Location.Y + ref)
                        End If
                    ElseIf ref < 0 Then
                        ref1 = New PointF(curve.ScaledData(intAxis).X, _pnlArea.Location.Y - 1)
                    Else
                        ref1 = New PointF(curve.ScaledData(intAxis).X,
                                          _pnlArea.Location.Y + ref)
                    End If
                    graphHandle.DrawLine(curve.PenCurve, curve.ScaledData(intAxis), ref1)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Places each box between midpoints of neighbouring pixel X values: the left edge halfway
    ''' between points i and i+1, the right edge halfway between i+1 and i+2, with a top sloping
    ''' from point i's height to point i+1's. With pixel X values 100, 120 and 140 the box spans 110
    ''' to 130. When point i+2 does not exist or point i+1 is invalid, only a vertical line at the
    ''' i/i+1 midpoint is drawn; base-row rules match DrawBoxes.
    ''' </summary>
    Private Sub DrawBoxesElem(ByRef curve As GraphData, ByVal ref As Single, ByVal graphHandle As Graphics)
        'Draw boxes for limited range variables symmetrically around the data points
        Dim arrBox(3) As PointF
        Dim ref1 As PointF
        Dim curveMid As Single

        If curve.ScaledData.GetUpperBound(0) < 1 Then Exit Sub
        For intAxis As Integer = 0 To curve.ScaledData.GetUpperBound(0) - 1
            If Not PointFNaN(curve.CurveData(intAxis)) Then
                If (intAxis < curve.ScaledData.GetUpperBound(0) - 1) _
                    AndAlso Not PointFNaN(curve.CurveData(intAxis + 1)) Then
                    ReDim arrBox(3)
                    arrBox(0) = New PointF((curve.ScaledData(intAxis).X +
                                            curve.ScaledData(intAxis + 1).X) / 2,
                                           curve.ScaledData(intAxis).Y)
                    arrBox(1) = New PointF((curve.ScaledData(intAxis + 1).X +
                                            curve.ScaledData(intAxis + 2).X) / 2,
                                           curve.ScaledData(intAxis + 1).Y)
                    If curve.CurveMax.Y > 0 Then
                        If ref > _pnlArea.Height Then
                            arrBox(2) = New PointF(arrBox(1).X, _pnlArea.Location.Y + _pnlArea.Height + 1)
                            arrBox(3) = New PointF(arrBox(0).X, _pnlArea.Location.Y + _pnlArea.Height + 1)
                        Else
                            arrBox(2) = New PointF(arrBox(1).X, _pnlArea.Location.Y + ref)
                            arrBox(3) = New PointF(arrBox(0).X, _pnlArea.Location.Y + ref)
                        End If
                    ElseIf ref < 0 Then
                        arrBox(2) = New PointF(arrBox(1).X, _pnlArea.Location.Y - 1)
                        arrBox(3) = New PointF(arrBox(0).X, _pnlArea.Location.Y - 1)
                    Else
                        arrBox(2) = New PointF(arrBox(1).X, _pnlArea.Location.Y + ref)
                        arrBox(3) = New PointF(arrBox(0).X, _pnlArea.Location.Y + ref)
                    End If
                    graphHandle.DrawPolygon(curve.PenCurve, arrBox)
                Else
                    curveMid = ((curve.ScaledData(intAxis).X +
                                 curve.ScaledData(intAxis + 1).X) / 2)
                    If curve.CurveMax.Y > 0 Then
                        If ref > _pnlArea.Height Then
                            ref1 = New PointF(curveMid, _pnlArea.Location.Y + _pnlArea.Height + 1)
                        Else
                            ref1 = New PointF(curveMid, _pnlArea.Location.Y + ref)
                        End If
                    ElseIf ref < 0 Then
                        ref1 = New PointF(curveMid, _pnlArea.Location.Y - 1)
                    Else
                        ref1 = New PointF(curveMid, _pnlArea.Location.Y + ref)
                    End If
                    graphHandle.DrawLine(curve.PenCurve, New PointF(curveMid,
                                                                    curve.ScaledData(intAxis).Y), ref1)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' NaN coordinates fail every comparison in the scan and so never become bounds. The raw
    ''' extremes are kept in CurveDataMin and CurveDataMax for the zoom limit in Rescale, while the
    ''' display bounds CurveMin and CurveMax are then widened for constant data and stretched to
    ''' include Y = 0.
    ''' </summary>
    Private Sub GetBoundaries(ByVal curveNr As Integer)
        'Work out the maximum and minimum values of the X and Y axis from the supplied data table
        With _curves(curveNr)
            If .CurveData Is Nothing Then Exit Sub
            EventLogger.LogVerbose("XYGraph.GetBoundaries()", "G")
            .CurveMin.X = Single.MaxValue
            .CurveMax.X = Single.MinValue
            .CurveMin.Y = Single.MaxValue
            .CurveMax.Y = Single.MinValue

            For Each pointTemp As PointF In .CurveData
                If pointTemp.X < .CurveMin.X Then .CurveMin.X = pointTemp.X
                If pointTemp.X > .CurveMax.X Then .CurveMax.X = pointTemp.X
                If pointTemp.Y < .CurveMin.Y Then .CurveMin.Y = pointTemp.Y
                If pointTemp.Y > .CurveMax.Y Then .CurveMax.Y = pointTemp.Y
            Next

            .CurveDataMin = New PointF(.CurveMin.X, .CurveMin.Y)
            .CurveDataMax = New PointF(.CurveMax.X, .CurveMax.Y)
            .AllZero = False
            ' AllZero needs both Y extremes to lie within 1e-40 of zero.
            If (Math.Abs(.CurveMax.Y) <= 1.0E-40F) AndAlso
               (Math.Abs(.CurveMin.Y) <= 1.0E-40F) Then
                .AllZero = True
            End If
            .OneValue = False
            ' With no valid points the extremes stay at Single.MaxValue and Single.MinValue, their
            ' difference overflows to negative infinity and OneValue stays False; the widening
            ' below then gives Y bounds of -1 to 1.
            If (.CurveMax.Y - .CurveMin.Y) <= 1.0E-40F Then
                ' flag constant y-value
                If Not .AllZero AndAlso Not Single.IsNegativeInfinity(.CurveMax.Y - .CurveMin.Y) Then
                    .OneValue = True
                End If
                ' A curve of constant y-value would have a minimum and maximum
                ' the same and therefore no curve plot would be seen. If this
                ' is the case then the boundaries have to be modified around
                ' a mid-point of the original value. This gives a minimum-maximum
                ' spacing of 2 with the constant y-value in the middle.
                .CurveMin.Y = (.CurveMax.Y + .CurveMin.Y) / 2 - 1
                ' For a constant Y of 5 the bounds become 4 and 6, and the step below then lowers
                ' the minimum to 0.
                .CurveMax.Y = .CurveMin.Y + 2
            End If
            ' Ensure y-axes are always displayed while preserving as much of the data as possible
            If (.CurveMax.Y > 0) And (.CurveMin.Y > 0) Then
                ' Y data from 3 to 8 are shown from 0 to 8, and data from -8 to -3 are shown from
                ' -8 to 0.
                .CurveMin.Y = 0
            End If
            If (.CurveMax.Y < 0) And (.CurveMin.Y < 0) Then
                .CurveMax.Y = 0
            End If

        End With
    End Sub


    ''' <summary>
    ''' Renders all curves into the rectangle given by PrintOffset, PrintSize and PrintPadding on
    ''' the page's Graphics. The print geometry replaces _pnlArea's and Enabled is forced True so
    ''' ReCalculate rescales every curve to it; the Text value Print then makes the next screen
    ''' Paint rescale back to the control. Nothing is printed without curves.
    ''' </summary>
    Public Sub Print(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        'Given a panel of the same size within the form, draw the given curve within this area
        If _nrOfCurves < 1 Then Exit Sub
        EventLogger.LogInfo("XYGraph.Print()", "G")
        BeginUpdate()
        _pnlArea.Location = _pnlPrint.Location
        _pnlArea.Size = _pnlPrint.Size
        _pnlArea.DockPadding.All = _pnlPrint.DockPadding.All
        _pnlArea.DockPadding.Bottom = _pnlPrint.DockPadding.Bottom
        _pnlArea.DockPadding.Top = _pnlPrint.DockPadding.Top
        _pnlArea.DockPadding.Left = _pnlPrint.DockPadding.Left
        _pnlArea.DockPadding.Right = _pnlPrint.DockPadding.Right
        _pnlArea.Text = "Print"
        _pnlArea.Enabled = True
        ReCalculate()
        DoPaint(sender, e.Graphics)
        EndUpdate()
    End Sub

    ''' <summary>
    ''' Curves with NaN bounds get bounds, scales and pixel points; curves with an empty scale, or
    ''' every curve when _pnlArea.Enabled marks a change of drawing target, get new scales and pixel
    ''' points; curves whose pixel array was cleared, for example by the CurveData setter, are
    ''' rescaled with their current factors. Weaks are scaled last because ScaleWeaks reads curve
    ''' 0's bounds and scale.
    ''' </summary>
    Public Sub ReCalculate()
        'Force recalculation of graph data and boundaries
        Dim intCurve As Integer
        EventLogger.LogVerbose("XYGraph.ReCalculate()", "G")
        ScaleBends()
        If _nrOfCurves > 0 Then
            For intCurve = 0 To _nrOfCurves - 1
                With _curves(intCurve)
                    If PointFNaN(.CurveMin) Or PointFNaN(.CurveMax) Then
                        GetBoundaries(intCurve)
                        DetermineScaleFactors(intCurve)
                        ScaleData(intCurve)
                    End If

                    ' XYGraph.CurveScale(n) is < 0 when a control is copied, brought in
                    ' from the toolbox or added in the Form Designer. I don't know exactly
                    ' why that negative value is given, but in this case the CurveScales
                    ' get re-determined via the following code:
                    If .CurveScale.IsEmpty Or (_pnlArea.Enabled) Then
                        DetermineScaleFactors(intCurve)
                        ScaleData(intCurve)
                    End If
                    ' this is called only when a form is loaded by tabbing from a hidden one
                    ' see Redmine #3053
                    If .ScaledData Is Nothing Then
                        ScaleData(intCurve)
                    End If
                End With
            Next
            ScaleWeaks()
        End If
    End Sub

    ''' <summary>
    ''' Maps the pixel corners of the dragged rectangle back to data values with the inverse scale.
    ''' With control width 400, side padding 20 and X bounds 0 to 90 there are 0.25 units per pixel,
    ''' so corners at X 110 and 200 become bounds 22.5 and 45. Y is measured down from the upper
    ''' bound because screen rows grow downward, so the upper corner sets the new maximum.
    ''' </summary>
    Private Function Rescale() As Boolean
        'Rescale the graph given the rubberband the user has drawn with the mouse
        EventLogger.LogVerbose("XYGraph.Rescale()", "G")
        If _nrOfCurves < 1 Then Return False
        If _pntMouse(0).X - _pntMouse(1).X = 0 Then Return False
        If _pntMouse(0).Y - _pntMouse(1).Y = 0 Then Return False

        ' Array.Clone copies the GraphData structures by value, while the data arrays and pens
        ' inside them stay shared with the original; a False return for any curve therefore leaves
        ' every curve's bounds untouched.
        Dim zoomed() As GraphData = CType(_curves.Clone(), GraphData())
        For intCurve As Integer = 0 To _nrOfCurves - 1
            With zoomed(intCurve)
                Dim scaleX, scaleY As Double
                Dim curveMax As New PointF
                Dim curveMin As New PointF
                Dim deltaX, deltaY As Double

                deltaX = .CurveMax.X - .CurveMin.X
                deltaY = .CurveMax.Y - .CurveMin.Y
                scaleX = deltaX / (Width - DockPadding.Left - DockPadding.Right)
                curveMax.X = CSng(.CurveMin.X + scaleX * (Math.Max(_pntMouse(0).X, _pntMouse(1).X) - DockPadding.Left))
                curveMin.X = CSng(.CurveMin.X + scaleX * (Math.Min(_pntMouse(0).X, _pntMouse(1).X) - DockPadding.Left))
                scaleY = deltaY / (Height - DockPadding.Top - DockPadding.Bottom)
                curveMax.Y = CSng(.CurveMax.Y - scaleY * (Math.Min(_pntMouse(0).Y, _pntMouse(1).Y) - DockPadding.Top))
                curveMin.Y = CSng(.CurveMax.Y - scaleY * (Math.Max(_pntMouse(0).Y, _pntMouse(1).Y) - DockPadding.Top))
                ' A (too) large zoom-in renders the drawing into the illegibility, so limit it somehow.
                ' A violent throbbing of the displayed curves while double-zooming resulted in ZoomRatio<100000 (Redmine #2747)
                If (_curves(intCurve).CurveDataMax.Y - _curves(intCurve).CurveDataMin.Y) / (curveMax.Y - curveMin.Y) > 10000 Then Return False
                ' The preceding test caps the Y zoom: when the raw Y data span 100, a new Y range
                ' below 0.01 is refused.
                If curveMax.Y - curveMin.Y < 0.000000000000001 Then Return False
                ' The X cap is ten times looser: when the raw X data span 1000, a new X range
                ' below 0.01 is refused.
                If (_curves(intCurve).CurveDataMax.X - _curves(intCurve).CurveDataMin.X) / (curveMax.X - curveMin.X) > 100000 Then Return False
                If curveMax.X - curveMin.X < 0.000000000000001 Then Return False

                ' New bounds plus a cleared scale make the next ReCalculate derive fresh factors
                ' and pixel points from them.
                .CurveMax = curveMax
                .CurveMin = curveMin
                .CurveScale = Nothing
            End With
        Next
        ' Reached only when every curve passed the checks, so a zoom applies to all curves or to
        ' none.
        _curves = zoomed
        Return True
    End Function

    ''' <summary>
    ''' Reads _bends as start/end pairs and turns each pair into a full-height rectangle across the
    ''' panel, mapping values from _bendMin with the padded width divided by the bend span. An odd
    ''' count drops the last value: 5 values give pairs (0,1) and (2,3), 6 values give three pairs,
    ''' and 1 value gives none. Each edge is clamped to 100 pixels beyond either control edge, and
    ''' the rectangle starts at the smaller edge so its width is not negative.
    ''' </summary>
    Private Sub ScaleBends()
        'Scale the bends so that they are plotted correctly on the graph
        If _bends Is Nothing Then Exit Sub
        EventLogger.LogVerbose("XYGraph.ScaleBends()", "G")
        Dim intLast As Integer = _bends.GetUpperBound(0) \ 2
        Dim sinScale As Single = (_pnlArea.Width - _pnlArea.DockPadding.Left - _pnlArea.DockPadding.Right) /
                               (_bendMax - _bendMin)
        ' A zero bend span with a non-zero plot width gives an infinite scale, and the previous
        ' rectangles are then kept.
        If Single.IsInfinity(sinScale) Then Exit Sub
        If _bends.GetUpperBound(0) Mod 2 = 0 Then intLast -= 1
        If intLast < 0 Then Exit Sub
        ReDim _scaledBends(intLast)
        For intCounter As Integer = 0 To intLast
            Dim sinFirst As Single = _pnlArea.DockPadding.Left + (sinScale * (_bends(2 * intCounter) - _bendMin))
            Dim sinSecond As Single = _pnlArea.DockPadding.Left + (sinScale * (_bends(2 * intCounter + 1) - _bendMin))
            If sinFirst < -100 Then _
                sinFirst = -100
            If sinFirst > Width + 100 Then _
                sinFirst = Width + 100
            If sinSecond < -100 Then _
                sinSecond = -100
            If sinSecond > Width + 100 Then _
                sinSecond = Width + 100
            _scaledBends(intCounter).Height = _pnlArea.Height
            If sinFirst < sinSecond Then
                _scaledBends(intCounter).Location = New PointF(_pnlArea.Location.X + sinFirst, _pnlArea.Location.Y)
                _scaledBends(intCounter).Width = sinSecond - sinFirst
            Else
                _scaledBends(intCounter).Location = New PointF(_pnlArea.Location.X + sinSecond, _pnlArea.Location.Y)
                _scaledBends(intCounter).Width = sinFirst - sinSecond
            End If
        Next
    End Sub

    ''' <summary>
    ''' X is measured rightward from the lower X bound and Y downward from the upper Y bound, both
    ''' offset by the panel location and padding. With the panel at (0,0), padding 20, 4 pixels per
    ''' X unit, lower X bound 0 and data X 10, the pixel X is 20 + 40 = 60. NaN source values stay
    ''' NaN because the clamps below compare false, which the drawing routines rely on to find gaps.
    ''' </summary>
    Private Sub ScaleData(ByVal curveNr As Integer)
        'Scale the data and store these scaled values in the scaled array
        With _curves(curveNr)
            If .CurveData Is Nothing Then Exit Sub
            EventLogger.LogVerbose("XYGraph.ScaleData()", "G")
            ' Results are clamped to between -5 and 6 times the plot's pixel span, for example
            ' -1500 to 1800 for a plot 300 pixels high, so points far outside a zoomed window keep
            ' bounded coordinates.
            Dim maxY As Single = 6 * .CurveScale.Y * (.CurveMax.Y - .CurveMin.Y)
            Dim minY As Single = -5 * .CurveScale.Y * (.CurveMax.Y - .CurveMin.Y)
            Dim maxX As Single = 6 * .CurveScale.X * (.CurveMax.X - .CurveMin.X)
            Dim minX As Single = -5 * .CurveScale.X * (.CurveMax.X - .CurveMin.X)
            Dim lastPoint As Integer = .CurveData.GetUpperBound(0)
            ReDim .ScaledData(lastPoint)
            For intAxis As Integer = 0 To lastPoint
                ' For line styles that pass this bit test, every point but the last takes the X
                ' midway between its own data X and the next point's; the last point keeps its own
                ' X.
                If intAxis < lastPoint AndAlso (CInt(.LineStyle) And 1095) > 1024 Then
                    ' may be overflowed
                    .ScaledData(intAxis).X = _pnlArea.Location.X + _pnlArea.DockPadding.Left +
                                             .CurveScale.X * (((.CurveData(intAxis).X + .CurveData(intAxis + 1).X) / 2) - .CurveMin.X)
                    .ScaledData(intAxis).Y = _pnlArea.Location.Y + _pnlArea.DockPadding.Top +
                                             .CurveScale.Y * (.CurveMax.Y - .CurveData(intAxis).Y)
                Else
                    .ScaledData(intAxis).X = _pnlArea.Location.X + _pnlArea.DockPadding.Left +
                                             .CurveScale.X * (.CurveData(intAxis).X - .CurveMin.X)
                    .ScaledData(intAxis).Y = _pnlArea.Location.Y + _pnlArea.DockPadding.Top +
                                             .CurveScale.Y * (.CurveMax.Y - .CurveData(intAxis).Y)
                End If
                ' overflow-check Y
                If .ScaledData(intAxis).Y > maxY Then
                    .ScaledData(intAxis).Y = maxY
                ElseIf .ScaledData(intAxis).Y < minY Then
                    .ScaledData(intAxis).Y = minY
                End If
                ' overflow-check X
                If .ScaledData(intAxis).X > maxX Then
                    .ScaledData(intAxis).X = maxX
                ElseIf .ScaledData(intAxis).X < minX Then
                    .ScaledData(intAxis).X = minX
                End If
            Next
        End With
    End Sub

    Private Sub ScaleWeaks()
        ' The list is replaced before the checks, so without weaks or without a positive scale on
        ' curve 0 no weak lines are drawn.
        _scaledWeaks = New List(Of Single)
        If _weaks Is Nothing Then Exit Sub
        If _weaks.Count() < 1 Then Exit Sub
        EventLogger.LogVerbose("XYGraph.ScaleWeaks()", "G")
        If _curves Is Nothing OrElse _curves.Length < 1 OrElse _curves(0).CurveScale.IsEmpty OrElse
           (_curves(0).CurveScale.X <= 0) Then Exit Sub
        ' Weak positions use curve 0's bounds and scale, and are clamped the same way ScaleData
        ' clamps X.
        Dim maxX As Single = 6 * _curves(0).CurveScale.X * (_curves(0).CurveMax.X - _curves(0).CurveMin.X)
        Dim minX As Single = -5 * _curves(0).CurveScale.X * (_curves(0).CurveMax.X - _curves(0).CurveMin.X)
        For Each sngValue As Single In _weaks
            Dim sngScaled As Single = _pnlArea.Location.X + _pnlArea.DockPadding.Left +
                                  _curves(0).CurveScale.X * (sngValue - _curves(0).CurveMin.X)
            ' overflow-check
            If sngScaled > maxX Then
                sngScaled = maxX
            ElseIf sngScaled < minX Then
                sngScaled = minX
            End If
            _scaledWeaks.Add(sngScaled)
        Next
    End Sub

    ''' <summary>
    ''' Keeps the window's width and height: bounds (0,0) to (100,10) moved to origin (50,-5) become
    ''' (50,-5) to (150,5).
    ''' </summary>
    Private Sub SetGraphOrigin(ByVal value As PointF, ByVal curveNr As Integer)
        'Move the graph origins and maximums an equal distance so that a graph starts
        'at a given value
        EventLogger.LogVerbose("XYGraph.SetGraphOrigin()", "G")
        With _curves(curveNr)
            Dim oldOrigin As PointF = .CurveMin
            .CurveMin = value
            .CurveMax.X = .CurveMax.X + (.CurveMin.X - oldOrigin.X)
            .CurveMax.Y = .CurveMax.Y + (.CurveMin.Y - oldOrigin.Y)
        End With
    End Sub

    ''' <summary>
    ''' Replaces the whole curve array, discarding the data and settings of existing curves; counts
    ''' below 1 are ignored. New curves start as plain lines without axes, with a pen chosen by
    ''' ModGeneral.SetCurvePen from the index, NaN bounds so the first ReCalculate computes them
    ''' from the data, and a NaN YReference so no reference lines are drawn.
    ''' </summary>
    Private Sub SetNrOfCurves(ByVal intNrGraphs As Integer)
        'Sets up the array to hold the supplied number of graphs
        If Not [Global].ActuallyRunning Then Exit Sub 'Function is 'corrupting' Design View
        EventLogger.LogVerbose("XYGraph.SetNrOfCurves()", "G")
        If intNrGraphs >= 1 Then
            ReDim _curves(intNrGraphs - 1)
            For intCurve As Integer = 0 To intNrGraphs - 1
                _curves(intCurve).ShowAxes = False
                _curves(intCurve).IsIntegerX = False
                _curves(intCurve).LineStyle = Curve.Line
                _curves(intCurve).PenCurve = ModGeneral.SetCurvePen(intCurve)
                _curves(intCurve).CurveMax = New PointF(Single.NaN, Single.NaN)
                _curves(intCurve).CurveMin = New PointF(Single.NaN, Single.NaN)
                _curves(intCurve).CurveScale = New PointF
                _curves(intCurve).YReference = Single.NaN
                _curves(intCurve).XCoords = Nothing
            Next
            _nrOfCurves = intNrGraphs
        End If
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' CurveDataMin and CurveDataMax hold the raw data extremes, while CurveMin and CurveMax are
    ''' the displayed window that zooming and the origin and size properties change. CurveScale
    ''' holds pixels per data unit for X and Y, with an empty value meaning it must be recomputed,
    ''' and ScaledData holds pixel points in step with CurveData.
    ''' </summary>
    Private Structure GraphData
        'A structure holds the parameters for the graph lines on the picturebox. This
        'enables multi-line plots to be displayed on one graph.
        Friend AllZero As Boolean
        Friend ShowAxes As Boolean
        Friend OneValue As Boolean
        Friend IsIntegerX As Boolean
        Friend LineStyle As Curve
        Friend PenCurve As Pen
        Friend CurveData() As PointF
        Friend CurveDataMax As PointF
        Friend CurveDataMin As PointF
        Friend CurveMax As PointF
        Friend CurveMin As PointF
        Friend CurveScale As PointF
        Friend ScaledData() As PointF
        Friend YReference As Single
        Friend XCoords() As Single
    End Structure

    ''' <summary>
    ''' Indexes outside 0 to NrOfCurves - 1 read as Nothing and are ignored on write. Setting new
    ''' data clears the pixel points so ReCalculate rescales them, but it keeps the bounds, so new
    ''' data are drawn in the old window unless the bounds are NaN.
    ''' </summary>
    <Description("Next line is a Point,Point array"), Category("XY Graph")>
    Public Property CurveData(ByVal i As Integer) As PointF()
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).CurveData
            End If
        End Get
        Set(ByVal Value() As PointF)
            If i >= 0 And i < _nrOfCurves Then
                _curves(i).CurveData = Value
                _curves(i).ScaledData = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property holding the curve's XCoords array, with the same index rules as
    ''' CurveData.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Always)>
    Default Public Property AlternativeX(ByVal i As Integer) As Single()
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).XCoords
            End If
        End Get
        Set(ByVal Value() As Single)
            If i >= 0 And i < _nrOfCurves Then _curves(i).XCoords = Value
        End Set
    End Property

    <Description("Smoothing mode of graph envisaged"), Category("Appearance")>
    Public Property AntiAliasing() As Drawing2D.SmoothingMode
        Get
            Return _modeSmoothing
        End Get
        Set(ByVal Value As Drawing2D.SmoothingMode)
            _modeSmoothing = Value
        End Set
    End Property

    ''' <summary>
    ''' Turns the X = 0 and Y = 0 axis lines on or off for one curve; they are drawn with AxesPen.
    ''' </summary>
    <Description("The sample deviation allowed between data points of the curve"), Category("Appearance")>
    Public Property AxesDraw(ByVal i As Integer) As Boolean
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return False
            Else
                Return _curves(i).ShowAxes
            End If
        End Get
        Set(ByVal Value As Boolean)
            If i >= 0 And i < _nrOfCurves Then _curves(i).ShowAxes = Value
        End Set
    End Property

    <Description("Pen to draw the X and Y axes"), Category("Appearance")>
    Public Property AxesPen() As Pen
        Get
            Return _penAxes
        End Get
        Set(ByVal Value As Pen)
            _penAxes = Value
        End Set
    End Property

    <Description("Brush to fill the bend blocks"), Category("XY Graph")>
    Public Property BendBrush() As Brush
        Get
            Return _brushBends
        End Get
        Set(ByVal Value As Brush)
            _brushBends = Value
        End Set
    End Property

    ''' <summary>
    ''' ScaleBends reads the values as start/end pairs, and a new array takes effect at the next
    ''' ReCalculate.
    ''' </summary>
    <Description("Scalars for every changing radius of curvature in the rails"), Category("XY Graph")>
    Public Property BendData() As Single()
        Get
            Return _bends
        End Get
        Set(ByVal Value() As Single)
            _bends = Value
        End Set
    End Property

    <Description("First meterage in BendData"), Category("XY Graph")>
    Public Property BendXOrigin() As Single
        Get
            Return _bendMin
        End Get
        Set(ByVal Value As Single)
            _bendMin = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as an end value relative to the current origin, so BendXOrigin must be set first;
    ''' changing the origin afterwards changes the size rather than moving the range.
    ''' </summary>
    <Description("Distance in meters between the first and last meterage in BendData"), Category("XY Graph")>
    Public Property BendXSize() As Single
        Get
            Return _bendMax - _bendMin
        End Get
        Set(ByVal Value As Single)
            _bendMax = _bendMin + Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the lower bounds of the displayed window; writing shifts the whole window to start
    ''' there and clears the scale so the next paint rescales. An out-of-range index reads as an
    ''' empty PointF.
    ''' </summary>
    <Description("The data to be displayed by the graph"), Category("Data")>
    Public Property CurveOrigin(ByVal i As Integer) As PointF
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).CurveMin
            End If
        End Get
        Set(ByVal Value As PointF)
            If i >= 0 And i < _nrOfCurves Then
                SetGraphOrigin(Value, i)
                _curves(i).CurveScale = Nothing
            End If
        End Set
    End Property

    <Description("The sample deviation allowed between data points of the curve"), Category("Appearance")>
    Public Property CurvePen(ByVal i As Integer) As Pen
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).PenCurve
            End If
        End Get
        Set(ByVal Value As Pen)
            If i >= 0 And i < _nrOfCurves Then _curves(i).PenCurve = Value
        End Set
    End Property

    ''' <summary>
    ''' A NaN value, the default, draws no reference lines; an out-of-range index reads as 0.
    ''' </summary>
    <Description("The sample deviation allowed between data points of the curve"), Category("Appearance")>
    Public Property CurveReference(ByVal i As Integer) As Single
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).YReference
            End If
        End Get
        Set(ByVal Value As Single)
            If i >= 0 And i < _nrOfCurves Then _curves(i).YReference = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the span of the displayed window; writing sets the upper bounds relative to the
    ''' current lower bounds, and an empty size sets them to (0,0). Either way the scale is cleared
    ''' for the next ReCalculate.
    ''' </summary>
    <Description("Next line is a Width,Height array)"), Category("Data")>
    Public Property CurveSize(ByVal i As Integer) As SizeF
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return New SizeF(_curves(i).CurveMax.X - _curves(i).CurveMin.X,
                               _curves(i).CurveMax.Y - _curves(i).CurveMin.Y)
            End If
        End Get
        Set(ByVal Value As SizeF)
            If i >= 0 And i < _nrOfCurves Then
                If Value.IsEmpty Then
                    _curves(i).CurveMax = Nothing
                Else
                    _curves(i).CurveMax = New PointF(_curves(i).CurveMin.X + Value.Width,
                                                   _curves(i).CurveMin.Y + Value.Height)
                End If
                _curves(i).CurveScale = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' DoPaint draws only the styles and Elem combinations it lists; any other value gets the
    ''' unsupported-style message.
    ''' </summary>
    <Description("The sample deviation allowed between data points of the curve"), Category("Appearance")>
    Public Property CurveType(ByVal i As Integer) As Curve
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return Nothing
            Else
                Return _curves(i).LineStyle
            End If
        End Get
        Set(ByVal Value As Curve)
            If i >= 0 And i < _nrOfCurves Then _curves(i).LineStyle = Value
        End Set
    End Property

    <Description("Rescale image by user mouse drag"), Category("Behavior")>
    Public Property EnableMouseZoom() As Boolean
        Get
            Return _mouseZoom
        End Get
        Set(ByVal Value As Boolean)
            _mouseZoom = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored in [Global] rather than in this control, so the value is shared by all code that
    ''' reads [Global].LineWidth.
    ''' </summary>
    <Description("Width of curves and bend boxes (line width appears X times wider due to preservation of mouse setting)"), Category("Appearance")>
    Public Property LineWidth() As Single
        Get
            Return [Global].LineWidth
        End Get
        Set(ByVal Value As Single)
            [Global].LineWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting reallocates every curve through SetNrOfCurves, so it must come before any indexed
    ''' property.
    ''' </summary>
    <Description("The number of curves to be drawn on the graph"), Category("Data")>
    Public Property NrOfCurves() As Integer
        Get
            Return _nrOfCurves
        End Get
        Set(ByVal Value As Integer)
            SetNrOfCurves(Value)
        End Set
    End Property

    <Description("Offset to where the printed graph will start on the page"), Category("Behavior")>
    Public Property PrintOffset() As Point
        Get
            Return _pnlPrint.Location
        End Get
        Set(ByVal Value As Point)
            _pnlPrint.Location = Value
        End Set
    End Property

    <Description("Spacing around the printed graph area"), Category("Behavior")>
    Public Property PrintPadding() As DockPaddingEdges
        Get
            Return _pnlPrint.DockPadding
        End Get
        Set(ByVal Value As DockPaddingEdges)
            ' The edges are copied into _pnlPrint's own padding rather than keeping the passed
            ' object.
            _pnlPrint.DockPadding.All = Value.All
            _pnlPrint.DockPadding.Bottom = Value.Bottom
            _pnlPrint.DockPadding.Left = Value.Left
            _pnlPrint.DockPadding.Right = Value.Right
            _pnlPrint.DockPadding.Top = Value.Top
        End Set
    End Property

    <Description("Size of the printed graph area"), Category("Behavior")>
    Public Property PrintSize() As Size
        Get
            Return _pnlPrint.Size
        End Get
        Set(ByVal Value As Size)
            _pnlPrint.Size = Value
        End Set
    End Property

    <Description("Can show the All-Zero and/or the One-Value icon assigned to the graph"), Category("Behavior")>
    Public Property ShowIcons() As Common.SharedEntities.Enums.GraphIcons
        Get
            Return _showIcons
        End Get
        Set(ByVal value As Common.SharedEntities.Enums.GraphIcons)
            _showIcons = value
        End Set
    End Property

    ''' <summary>
    ''' ScaleWeaks reads the list on each ReCalculate, so changes to it show at the next paint.
    ''' </summary>
    <Description("Points that should be remarked as weak vehicle locations"), Category("XY Graph")>
    Public Property WeaksData() As List(Of Single)
        Get
            Return _weaks
        End Get
        Set(ByVal Value As List(Of Single))
            _weaks = Value
        End Set
    End Property

    <Description("Draws the x axis with integers at selected intervals"), Category("Appearance")>
    Public Property XIsInteger(ByVal i As Integer) As Boolean
        Get
            If i < 0 Or i >= _nrOfCurves Then
                Return False
            Else
                Return _curves(i).IsIntegerX
            End If
        End Get
        Set(ByVal Value As Boolean)
            If i >= 0 And i < _nrOfCurves Then _curves(i).IsIntegerX = Value
        End Set
    End Property

#End Region

End Class
