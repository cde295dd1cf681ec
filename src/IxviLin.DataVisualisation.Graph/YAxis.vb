' Draws a vertical value axis as a Windows Forms control, either on screen through Paint or onto a
' printed page through Print. Both paths load the shared _pnlArea with the geometry to draw in,
' zero the scale factor and call DoPaint. DoPaint draws the arrowed axis line, tick marks with
' labels, optional reference marks and the units text. Tick positions come from ReCalculate, which
' first finds pixels per data unit from the data range and then maps each tick value to a y
' coordinate. Ticks are either supplied through TikData or, with AutoCalcTiks, generated again on
' every paint.
Imports IxviLin.Common.SharedEntities
Imports IxviLin.Common.Utils

Public Class YAxis
#Region "Declarations"
    '
    Inherits System.Windows.Forms.UserControl
    '
    ' Local variables
    '
    Public Text As Integer
    Public Tag As Boolean
    '
    Private _autoTiks As Boolean = True
    ''' <summary>
    ''' When set, Paint and Print return without drawing anything.
    ''' </summary>
    Private _isDummy As Boolean = False
    Private _noColor As Boolean = False
    Private _brushText As Brush = Brushes.Black
    '
    Private _fontText As Font
    '
    Private _curveId As Integer = -1
    ''' <summary>
    ''' Both ids default to -1, and this control only stores them.
    ''' </summary>
    Private _linkedTo As Integer = -1
    '
    Private ReadOnly _penAxis1 As New Pen(Color.Black, 1.9)
    Private ReadOnly _penAxis2 As New Pen(Color.Black, 1.9)
    Private ReadOnly _penTik As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Geometry that DoPaint draws into, loaded from the control on screen or from _pnlPrint when
    ''' printing; its Text ("Paint" or "Print") tells DoPaint which mode it is in.
    ''' </summary>
    Private ReadOnly _pnlArea As New Panel
    Private ReadOnly _pnlPrint As New Panel
    '
    Private _dataMax As Single = Single.NaN
    Private _dataMin As Single = Single.NaN
    '
    Private _offset As Single = 0
    '
    Private _yReference As Single = Single.NaN
    ''' <summary>
    ''' NaN lets the axis use the control height; a number fixes the axis length in pixels.
    ''' </summary>
    Private _width As Single = Single.NaN
    '
    Private _scaleFactor As Single = 0
    '
    Private _scaledTiks() As Single
    Private _tiks() As Single
    '
    Private _longLabel As String = Nothing
    Private _shortLabel As String = Nothing
    '
    Private _title As String = Nothing
    Private _units As String = Nothing
#End Region

#Region "Properties"
    Public Property ArrowOffset As Single
        Get
            Return _offset
        End Get
        Set(value As Single)
            _offset = value
        End Set
    End Property
    Public Property ArrowLength As Single
        Get
            Return _width
        End Get
        Set(value As Single)
            _width = value
        End Set
    End Property
    Public Property AutoCalcTiks As Boolean
        Get
            Return _autoTiks
        End Get
        Set(value As Boolean)
            _autoTiks = value
        End Set
    End Property
    Public Property AxisBrush() As Brush
        Get
            Return _penAxis1.Brush
        End Get
        Set(ByVal Value As Brush)
            _penAxis1.Brush = Value
            _penAxis2.Brush = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns a new 1-pixel pen with the axis brush and dash style, copying the pattern only for
    ''' Custom style so it can outline items that belong to this axis.
    ''' </summary>
    Public ReadOnly Property AxisPen() As Pen
        Get
            Dim objPen As New Pen(_penAxis1.Brush, 1)

            objPen.DashStyle = _penAxis1.DashStyle
            If _penAxis1.DashStyle = Drawing2D.DashStyle.Custom Then objPen.DashPattern = _penAxis1.DashPattern
            Return objPen
        End Get
    End Property
    Public Property CurveColor() As System.Drawing.Color
        Get
            Return _penAxis1.Color
        End Get
        Set(ByVal Value As Drawing.Color)
            _penAxis1.Color = Value
        End Set
    End Property
    Public Property CurveDashPattern() As Single()
        Get
            ' Outside run time, or for solid lines, the getter reports no pattern.
            If ActuallyRunning AndAlso _penAxis1.DashStyle <> Drawing2D.DashStyle.Solid Then
                Return _penAxis1.DashPattern
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value() As Single)
            If Value Is Nothing Then
                _penAxis1.DashStyle = Drawing2D.DashStyle.Solid
            Else
                _penAxis1.DashPattern = Value
            End If
        End Set
    End Property
    Public Property CurveDashStyle() As Drawing2D.DashStyle
        Get
            Return _penAxis1.DashStyle
        End Get
        Set(ByVal Value As Drawing2D.DashStyle)
            _penAxis1.DashStyle = Value
        End Set
    End Property
    Public Property DataMinimum As Single
        Get
            Return _dataMin
        End Get
        Set(value As Single)
            ' Zeroing the factor forces DoPaint to rescale the ticks on the next paint.
            _dataMin = value
            _scaleFactor = 0
        End Set
    End Property
    Public Property DataReference As Single
        Get
            Return _yReference
        End Get
        Set(value As Single)
            _yReference = value
        End Set
    End Property
    Public Property DataWidth As Single
        Get
            Return _dataMax - _dataMin
        End Get
        Set(value As Single)
            ' The width is stored as a maximum, so set DataMinimum first: with min 2 and width 10,
            ' max becomes 12, and a later min of 5 leaves max 12, so the width is 7.
            _dataMax = value + _dataMin
            _scaleFactor = 0
        End Set
    End Property
    Public Property Id As Integer
        Get
            Return _curveId
        End Get
        Set(value As Integer)
            _curveId = value
        End Set
    End Property
    Public Property IsPlaceholder As Boolean
        Get
            Return _isDummy
        End Get
        Set(value As Boolean)
            _isDummy = value
        End Set
    End Property
    Public Property LinkedTo As Integer
        Get
            Return _linkedTo
        End Get
        Set(value As Integer)
            _linkedTo = value
        End Set
    End Property
    Public Property LongLabel As String
        Get
            Return _longLabel
        End Get
        Set(value As String)
            _longLabel = value
        End Set
    End Property
    Public Property NoColor As Boolean
        Get
            Return _noColor
        End Get
        Set(value As Boolean)
            _noColor = value
        End Set
    End Property
    Public Property ShortLabel As String
        Get
            Return _shortLabel
        End Get
        Set(value As String)
            _shortLabel = value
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
            ' All is copied first so the individual edges that follow override it.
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
    Public Property TextBrush() As Brush
        Get
            Return _brushText
        End Get
        Set(ByVal Value As Brush)
            _brushText = Value
        End Set
    End Property
    Public Property TextFont As Font
        Get
            Return _fontText
        End Get
        Set(value As Font)
            _fontText = value
        End Set
    End Property
    Public Property TikData As Single()
        Get
            Return _tiks
        End Get
        Set(value As Single())
            _tiks = value
            _scaledTiks = Nothing
        End Set
    End Property
    Public Property Title As String
        Get
            Return _title
        End Get
        Set(value As String)
            _title = value
        End Set
    End Property
    Public Property Unit As String
        Get
            Return _units
        End Get
        Set(value As String)
            _units = value
        End Set
    End Property
#End Region

#Region "Private Functions"
    Public Sub New()
        InitializeComponent()
        LogInfo("YAxis.New()", "G")
    End Sub

    Private Sub YAxis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Designer-time loads skip setup, so the pens get no arrow cap and no font in the
        ' designer.
        If Not ActuallyRunning Then Exit Sub
        '
        LogVerbose("YAxis.Load", "G")
        ResizeRedraw = True
        DockPadding.All = 1
        '
        _penAxis1.CustomEndCap = ArrowTip()
        _penAxis1.Alignment = Drawing2D.PenAlignment.Left
        _penAxis2.Alignment = Drawing2D.PenAlignment.Left
        '
        _fontText = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Pixel)
    End Sub
    Private Sub YAxis_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim clColor As Color
        Dim dsStyle As Drawing2D.DashStyle
        If Not ActuallyRunning Then Exit Sub
        If _isDummy Then Exit Sub
        '
        LogInfo("YAxis.Paint", "G")
        _pnlArea.Size = Me.Size
        _pnlArea.Location = New Point(0, 0)
        _pnlArea.DockPadding.All = DockPadding.All
        _pnlArea.DockPadding.Bottom = DockPadding.Bottom
        _pnlArea.DockPadding.Top = DockPadding.Top
        _pnlArea.DockPadding.Left = DockPadding.Left
        _pnlArea.DockPadding.Right = DockPadding.Right
        ' Disabled after the first screen paint and re-enabled by Print.
        _pnlArea.Enabled = _pnlArea.Text <> "Paint"
        ' NoColor draws the axis in the overlay colour and solid, and the pen is restored after
        ' painting.
        If _noColor Then
            clColor = _penAxis1.Color
            dsStyle = _penAxis1.DashStyle
            _penAxis1.Color = _penAxis2.Color
            _penAxis1.DashStyle = Drawing2D.DashStyle.Solid
        End If
        _pnlArea.Text = "Paint"
        ' The area may have changed size, so the scale is rebuilt for it.
        _scaleFactor = 0
        DoPaint(sender, e.Graphics)
        If _noColor Then
            _penAxis1.Color = clColor
            _penAxis1.DashStyle = dsStyle
        End If
    End Sub
    Private Sub YAxis_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        LogVerbose("YAxis.Resize", "G")
        Try
            ' Errors are ignored here; Paint zeroes the scale factor, so the next paint recomputes
            ' anyway.
            ReCalculate()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub DetermineScaleFactor()
        ' Without ticks the factor stays as it is, and DoPaint then skips the tick drawing.
        If _tiks Is Nothing Then Exit Sub
        '
        LogVerbose("YAxis.DetermineScaleFactors()", "G")
        If (Single.IsNaN(_dataMin)) Or (Single.IsNaN(_dataMax)) Then GetBoundaries()
        '
        If Single.IsNaN(_width) Then
            ' Example: height 200, padding 1 top and bottom, offset 10 and data 0 to 10 give
            ' (200-2-20)/10 = 17.8 pixels per unit.
            _scaleFactor = (_pnlArea.Height - _pnlArea.DockPadding.Top - _pnlArea.DockPadding.Bottom - 2 * _offset) / (_dataMax - _dataMin)
        Else
            _scaleFactor = (_width - _pnlArea.DockPadding.Top - _pnlArea.DockPadding.Bottom) / (_dataMax - _dataMin)
            ' A 0/0 result is turned into 0 so it reads as stale, not as NaN.
            If Single.IsNaN(_scaleFactor) Then _scaleFactor = 0
        End If
    End Sub
    Private Sub DoPaint(ByVal sender As Object, ByVal grpHandle As Graphics)
        If Not ActuallyRunning Then Exit Sub
        If Me.IsDisposed Then Exit Sub
        '
        LogVerbose("YAxis.DoPaint()", "G")
        '
        Dim sngXRight As Single = _pnlArea.Location.X + _pnlArea.Width - ArrowTipHalfWidth(_penAxis1)
        ' Despite its name this is the bottom end of the axis, where the line starts.
        Dim sngTop As Single = _pnlArea.Location.Y + _pnlArea.Height - _offset
        Dim yThis As Single
        Dim strText As String
        '
        Try
            With grpHandle
                If Single.IsNaN(_width) Then
                    ' If there is room for the arrowhead, the full line is drawn with the arrow
                    ' pen, and its 20%–80% middle is then overdrawn with the plain pen.
                    If _pnlArea.Height - _offset > ArrowTipLength(_penAxis1) Then
                        .DrawLine(_penAxis1, sngXRight, sngTop, sngXRight, _pnlArea.Location.Y + ArrowTipLength(_penAxis1))
                        .DrawLine(_penAxis2, sngXRight, _pnlArea.Location.Y + _offset + CInt(0.8 * _pnlArea.Height), sngXRight,
                                  _pnlArea.Location.Y + _offset + Math.Max(CInt(0.2 * _pnlArea.Height), ArrowTipLength(_penAxis1)))
                    ElseIf _pnlArea.Text = "Paint" Then
                        ' Too short for an arrow: the screen still uses the arrow pen, while
                        ' printing uses the plain pen with no arrowhead.
                        .DrawLine(_penAxis1, sngXRight, sngTop, sngXRight, _pnlArea.Location.Y)
                    Else
                        .DrawLine(_penAxis2, sngXRight, sngTop, sngXRight, _pnlArea.Location.Y)
                    End If
                Else
                    ' With a fixed ArrowLength the axis spans from offset to offset plus that
                    ' length, no matter how tall the control is.
                    sngTop = _width + _offset
                    If _width > ArrowTipLength(_penAxis1) Then
                        .DrawLine(_penAxis1, sngXRight, _pnlArea.Location.Y + sngTop, sngXRight, _pnlArea.Location.Y + _offset + ArrowTipLength(_penAxis1))
                        .DrawLine(_penAxis2, sngXRight, _pnlArea.Location.Y + _offset + CSng(0.8 * _width), sngXRight, _pnlArea.Location.Y + _offset + Math.Max(CSng(0.2 * _width), ArrowTipLength(_penAxis1)))
                    ElseIf _pnlArea.Text = "Paint" Then
                        .DrawLine(_penAxis1, sngXRight, _pnlArea.Location.Y + sngTop, sngXRight, _pnlArea.Location.Y + _offset)
                    Else
                        .DrawLine(_penAxis2, sngXRight, _pnlArea.Location.Y + sngTop, sngXRight, _pnlArea.Location.Y + _offset)
                    End If
                End If
                If _tiks IsNot Nothing Then
                    ' A factor below the threshold counts as zero, meaning stale, so ticks are
                    ' rescaled before drawing.
                    If _scaleFactor < 0.00000000000000001 Or _scaledTiks Is Nothing Then ReCalculate()
                    For n = 0 To _scaledTiks.GetUpperBound(0)
                        If Not Single.IsNaN(_scaledTiks(n)) Then
                            ' Labels are in scientific notation, so 1234 prints as 1.2E+03.
                            strText = Format(_tiks(n), "0.0E+00")
                            .DrawLine(_penTik, sngXRight - ArrowTipHalfWidth(_penAxis1), _scaledTiks(n), sngXRight, _scaledTiks(n))
                            ' Each label sits right-aligned 2 pixels left of the axis and 2 pixels
                            ' below its tick; ticks hidden as NaN by ScaleTiks get neither mark
                            ' nor label.
                            .DrawString(strText, _fontText, _brushText, sngXRight - .MeasureString(strText, _fontText).Width - 2,
                                        _scaledTiks(n) + 2)
                        End If
                    Next
                ElseIf _autoTiks Then
                    ' Usable height is the area minus padding and both offsets, the same span that
                    ' DetermineScaleFactor uses.
                    CalculateTiks(_tiks, _dataMin, _dataMax, _pnlArea.Height - _pnlArea.DockPadding.Top - _pnlArea.DockPadding.Bottom - 2 * _offset, 40, False)
                    ReCalculate()
                    For n = 0 To _scaledTiks.GetUpperBound(0)
                        If Not Single.IsNaN(_scaledTiks(n)) Then
                            strText = Format(_tiks(n), "0.0E+00")
                            .DrawLine(_penTik, sngXRight - ArrowTipHalfWidth(_penAxis1), _scaledTiks(n), sngXRight, _scaledTiks(n))
                            .DrawString(strText, _fontText, _brushText, sngXRight - .MeasureString(strText, _fontText).Width - 2,
                                        _scaledTiks(n) + 2)
                        End If
                    Next
                    ' Generated ticks are dropped so every paint builds them again for the current
                    ' range and size; TikData therefore reads Nothing after an automatic paint.
                    _tiks = Nothing
                End If
                If Not Single.IsNaN(_yReference) Then
                    ' Only values strictly inside the range get a mark, drawn to the right of the
                    ' axis; the mirrored value -reference is checked too.
                    If (_yReference > _dataMin) And (_yReference < _dataMax) Then
                        ' Example: top 0, padding 1, offset 10, factor 17.8, max 10 and reference
                        ' 4 place the mark at 11 + 17.8·6 = 117.8.
                        yThis = _pnlArea.Location.Y + _pnlArea.DockPadding.Top + _offset + _scaleFactor * (_dataMax - _yReference)
                        .DrawLine(_penTik, sngXRight + ArrowTipHalfWidth(_penAxis1) - 2, yThis, sngXRight, yThis)
                    End If
                    If (-_yReference > _dataMin) And (-_yReference < _dataMax) Then
                        yThis = _pnlArea.Location.Y + _pnlArea.DockPadding.Top + _offset + _scaleFactor * (_dataMax + _yReference)
                        .DrawLine(_penTik, sngXRight + ArrowTipHalfWidth(_penAxis1) - 2, yThis, sngXRight, yThis)
                    End If
                End If
                ' VB compares a string with Nothing as empty, so an empty unit string is also
                ' skipped.
                If _units <> Nothing Then .DrawString("[" & _units & "]", _fontText, _brushText, _pnlArea.Location.X, _pnlArea.Location.Y)
            End With
        Catch OvrEx As System.OverflowException
            ' Overflow is reported as a zoom message inside the area, and other errors show their
            ' message; automatic ticks are cleared so the next paint rebuilds them.
            DrawError(grpHandle, _pnlArea.Size, "Zoomed" & vbCrLf & "in too" & vbCrLf & "far!" & vbCrLf & "Please" & vbCrLf & "zoom" & vbCrLf & "out...")
            If _autoTiks Then _tiks = Nothing
        Catch LocEx As Exception
            DrawError(grpHandle, _pnlArea.Size, LocEx.Message)
            If _autoTiks Then _tiks = Nothing
        End Try
    End Sub
    Private Sub GetBoundaries()
        LogVerbose("YAxis.GetBoundaries()", "G")
        ' Starts from the extreme opposite values; an empty tick array leaves min at
        ' Single.MaxValue and max at Single.MinValue, and a single tick gives a zero range.
        _dataMin = Single.MaxValue
        _dataMax = Single.MinValue
        For Each sngTik In _tiks
            If sngTik < _dataMin Then _dataMin = sngTik
            If sngTik > _dataMax Then _dataMax = sngTik
        Next
    End Sub
    Public Sub Print(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        If _isDummy Then Exit Sub
        '
        'Print axis
        '---------------------------------
        LogInfo("YAxis.Print()", "G")
        Dim objColor As Color
        Dim objDashStyle As Drawing2D.DashStyle
        Dim sngDashStyle() As Single = Nothing
        '
        _pnlArea.Location = _pnlPrint.Location
        _pnlArea.Size = _pnlPrint.Size
        _pnlArea.DockPadding.All = _pnlPrint.DockPadding.All
        _pnlArea.DockPadding.Bottom = _pnlPrint.DockPadding.Bottom
        _pnlArea.DockPadding.Top = _pnlPrint.DockPadding.Top
        _pnlArea.DockPadding.Left = _pnlPrint.DockPadding.Left
        _pnlArea.DockPadding.Right = _pnlPrint.DockPadding.Right
        '
        objColor = _penAxis1.Color
        objDashStyle = _penAxis1.DashStyle
        ' A custom pattern is cloned so it can be put back once printing has changed the pen.
        If objDashStyle = Drawing2D.DashStyle.Custom Then sngDashStyle = DirectCast(_penAxis1.DashPattern.Clone, Single())
        ' Printing always uses the overlay colour with a solid line.
        _penAxis1.Color = _penAxis2.Color
        _penAxis1.DashStyle = Drawing2D.DashStyle.Solid
        _pnlArea.Text = "Print"
        _pnlArea.Enabled = True
        ' A zero factor makes DoPaint rescale the ticks for the print geometry.
        _scaleFactor = 0
        DoPaint(sender, e.Graphics)
        ' Zeroed again so the next screen paint rescales for the screen geometry.
        _scaleFactor = 0
        _penAxis1.Color = objColor
        _penAxis1.DashStyle = objDashStyle
        If objDashStyle = Drawing2D.DashStyle.Custom Then _penAxis1.DashPattern = sngDashStyle
    End Sub
#End Region

#Region "Public Methods"
    Public Sub ReCalculate()
        LogVerbose("YAxis.ReCalculate()", "G")
        '
        DetermineScaleFactor()
        ScaleTiks()
    End Sub
    Private Sub ScaleTiks()
        If _tiks Is Nothing Then Exit Sub
        '
        LogVerbose("YAxis.ScaleTiks()", "G")
        Dim iMax As Integer = _tiks.GetUpperBound(0)
        ReDim _scaledTiks(iMax)
        For n = 0 To iMax
            ' The maximum maps to the top: with top 0, padding 1, offset 10, factor 17.8 and max
            ' 10, ticks 10, 5 and 0 land at 11, 100 and 189.
            _scaledTiks(n) = _pnlArea.Location.Y + _pnlArea.DockPadding.Top + _offset + _scaleFactor * (_dataMax - _tiks(n))
        Next
        '
        If iMax > 0 Then
            ' Crowded end labels are thinned by hiding the inner neighbour, so both end ticks
            ' stay; with only two ticks the second is hidden, and the NaN makes the next test
            ' false, so the first stays.
            If Math.Abs(_scaledTiks(0) - _scaledTiks(1)) < (_fontText.Height + 2) Then _scaledTiks(1) = Single.NaN
            If Math.Abs(_scaledTiks(iMax) - _scaledTiks(iMax - 1)) < (_fontText.Height + 2) Then _scaledTiks(iMax - 1) = Single.NaN
        End If
    End Sub
#End Region

End Class
