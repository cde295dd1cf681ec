Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Imports IxviLin.Common.Utils

''' <summary>
''' Draws a vertical axis line with an arrow tip, plus tick marks with labels. Screen and print
''' output share DoPaint; only the geometry copied into _pnlArea differs.
''' </summary>
Public Class PolarYAxis

#Region "Ctor..."

  Public Sub New()

    '/This call is required by the Windows Form Designer.
    InitializeComponent()
    '/Add any initialization after the InitializeComponent() call

    EventLogger.LogInfo("PolarYAxis.New()", "G")

  End Sub

#End Region

#Region "Property Variables..."

  ''' <summary>
  ''' These fields hide the inherited Text and Tag with other types. Code holding a PolarYAxis
  ''' reference sees these fields; base-typed references still see the originals.
  ''' </summary>
  Public Shadows Text As Int32
  Public Shadows Tag As Boolean

  Private _autoTiks As Boolean = True

  Private _noColor As Boolean = False

  Private _brushText As Brush = Brushes.Black

  Private _fontText As Font

  Private _curveId As Int32 = -1

  'These Pens are for drawing the Axis under XP
  Private ReadOnly _penAxis1A As New Pen(Color.Black, 2.0F)
  Private ReadOnly _penAxis1B As New Pen(Color.Black, 2.0F)
  Private ReadOnly _penAxis2 As New Pen(Color.Black, 2.0F)
  Private ReadOnly _penTik As New Pen(Color.Black, 1.0F)

  'These Panels are for setting the size of the area to paint on, they have their own properties
  Private ReadOnly _pnlArea As New Panel
  Private ReadOnly _pnlPrint As New Panel

  Private _axisLength As Single = 0.0F
  Private _dataMax As Single = Single.NaN
  Private _dataMin As Single = Single.NaN
  Private _scaleFactor As Single = 0.0F

  Private _caledTiks() As Single
  Private _tiks() As Single

  Private _longLabel As String = Nothing
  Private _shortLabel As String = Nothing
  Private _units As String = Nothing

#End Region

#Region "Event Handlers..."

  Private Sub PolarYAxis_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    'Create additional Pens and set any broker properties
    EventLogger.LogVerbose("PolarYAxis.Load", "G")
    Me.ResizeRedraw = True
    Me.DockPadding.Top = 20
    Me.DockPadding.Bottom = 20
    Me.DockPadding.Left = 1
    Me.DockPadding.Right = 1
    ' Only this pen carries the arrow cap, so only the top segment ends in a tip.
    _penAxis1B.CustomEndCap = ArrowTip()                    'Add the arrow tip
    _penAxis1A.Alignment = PenAlignment.Right
    _penAxis1B.Alignment = PenAlignment.Right
    _penAxis2.Alignment = PenAlignment.Right
    _fontText = New Font("Microsoft Sans Serif", 11.0F, FontStyle.Regular, GraphicsUnit.Pixel)

  End Sub

  Private Sub PolarYAxis_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint

    'Draw the axis on screen when it needs redrawing
    If [Global].ActuallyRunning Then
      EventLogger.LogInfo("PolarYAxis.Paint", "G")
      'Set the size and location of the panel presented to DoPaint
      _pnlArea.Size = Me.Size
      _pnlArea.Location = New Point(0, 0)
      'Copy other properties to the panel from Self
      _pnlArea.DockPadding.All = Me.DockPadding.All
      _pnlArea.DockPadding.Bottom = Me.DockPadding.Bottom
      _pnlArea.DockPadding.Top = Me.DockPadding.Top
      _pnlArea.DockPadding.Left = Me.DockPadding.Left
      _pnlArea.DockPadding.Right = Me.DockPadding.Right
      _pnlArea.Enabled = _pnlArea.Text <> "Paint"
      'If So instructed change the Pen colors to render the message in a neutral color
      Dim clrA1, clrA2 As Color
      Dim dashA1 As DashStyle
      ' Temporarily give both end pens the middle pen's colour and a solid style. They are
      ' restored after DoPaint.
      If _noColor Then
        clrA1 = _penAxis1A.Color
        clrA2 = _penAxis1B.Color
        dashA1 = _penAxis1A.DashStyle
        _penAxis1A.Color = _penAxis2.Color
        _penAxis1B.Color = _penAxis2.Color
        _penAxis1A.DashStyle = DashStyle.Solid
        _penAxis1B.DashStyle = DashStyle.Solid
      End If
      'Let DoPaint do the actual work
      _pnlArea.Text = "Paint"
      DoPaint(sender, e.Graphics)
      'Change back the Pen colors
      If _noColor Then
        _penAxis1A.Color = clrA1
        _penAxis1B.Color = clrA2
        _penAxis1A.DashStyle = dashA1
        _penAxis1B.DashStyle = dashA1
      End If
    End If

  End Sub

  Private Sub PolarYAxis_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize

    'Adapt everything to the new size
    EventLogger.LogVerbose("PolarYAxis.Resize", "G")
    ' Any failure here is discarded so a resize never throws. DoPaint recalculates again when the
    ' scale factor is zero or tick positions are missing.
    Try
      ReCalculate()
    Catch ex As Exception
    End Try
    _caledTiks = Nothing

  End Sub

#End Region

#Region "Subroutines  private..."

  Private Sub DetermineScaleFactor()

    'Calculate rate of change between difference between pixels of graph and length of plot data
    If Not _tiks Is Nothing Then
      EventLogger.LogVerbose("PolarYAxis.DetermineScaleFactors()", "G")
      If Single.IsNaN(_dataMin) Or Single.IsNaN(_dataMax) Then GetBoundaries()                       'Determine the boundaries
      ' Pixels per data unit. For example, a length of 400 with data from 0 to 100 gives 4. If min
      ' equals max, Single division gives Infinity or NaN, not an exception.
      _scaleFactor = _axisLength / (_dataMax - _dataMin)
    End If

  End Sub

  Private Sub DoPaint(ByVal sender As Object, ByVal grpHandle As Graphics)

    If [Global].ActuallyRunning AndAlso Not Me.IsDisposed Then            'During runtime we sometimes get a Device Context too late,

      EventLogger.LogVerbose("PolarYAxis.DoPaint()", "G")
      'Determine various useful coordinats
      Dim X As Single = _pnlArea.Location.X + _pnlArea.DockPadding.Left + ArrowTipHalfWidth(_penAxis1B)
      Dim Y As Single = _pnlArea.Location.Y + _pnlArea.DockPadding.Top + CSng((_pnlArea.Height - _pnlArea.DockPadding.Top - _pnlArea.DockPadding.Bottom - _axisLength) / 2)
      Try
        Dim grpYAxis As Graphics = grpHandle
        'Draw the axis line
        grpYAxis.DrawLine(_penAxis1A, X, Y, X, CSng(Y - 0.2 * _axisLength))
        grpYAxis.DrawLine(_penAxis2, X, CSng(Y - 0.2 * _axisLength), X, CSng(Y - 0.8 * _axisLength))
        grpYAxis.DrawLine(_penAxis1B, X, CSng(Y - 0.8 * _axisLength), X, Y - _axisLength)
        'Draw tiks
        If Not _tiks Is Nothing Then                 'if ticks are passed as a parameter always calculate them
          ' Property setters reset the scale factor to zero. This check makes the next paint
          ' rebuild it.
          If _scaleFactor < 1.0E-17 Or _caledTiks Is Nothing Then ReCalculate()                                                          'Make sure we do not use a rounded to zero scalefactor
          For i As Int32 = 0 To _caledTiks.GetUpperBound(0)
            If Not Single.IsNaN(_caledTiks(i)) Then
              ' Labels are in scientific form, so 1234 shows as "1.2E+03".
              Dim lab As String = Format(_tiks(i), "0.0E+00")
              grpYAxis.DrawLine(_penTik, X + ArrowTipHalfWidth(_penAxis2), _caledTiks(i), X, _caledTiks(i))
              grpYAxis.DrawString(lab, _fontText, _brushText, X + ArrowTipHalfWidth(_penAxis2) + 2, _caledTiks(i) - 6)
            End If
          Next
        ElseIf _autoTiks Then                        ' If we have no direct list then check if we can and want to calculate a list, only in the first run.
          CalculateTiks(_tiks, _dataMin, _dataMax, CSng(_pnlArea.Height - _pnlArea.DockPadding.Top - _pnlArea.DockPadding.Bottom), 50, False)
          ReCalculate()
          For i As Int32 = 0 To _caledTiks.GetUpperBound(0)
            If Not Single.IsNaN(_caledTiks(i)) Then
              Dim lab As String = Format(_tiks(i), "0.0E+00")
              grpYAxis.DrawLine(_penTik, X + ArrowTipHalfWidth(_penAxis2), _caledTiks(i), X, _caledTiks(i))
              grpYAxis.DrawString(lab, _fontText, _brushText, X + ArrowTipHalfWidth(_penAxis2) + 2, _caledTiks(i) - 6)
            End If
          Next
          ' Clearing the list means every later paint takes this branch again, so ticks follow the
          ' current size and range.
          _tiks = Nothing
        End If
        'Draw Text
        If _units <> Nothing Then grpYAxis.DrawString("[" & _units & "]", _fontText, _brushText, _pnlArea.Location.X, _pnlArea.Location.Y)
        grpYAxis = Nothing
      Catch ex As Exception
        ' Errors are drawn into the control instead of being thrown from the paint handler.
        DrawError(grpHandle, _pnlArea.Size, ex.Message)
      End Try
    End If

  End Sub

  Private Sub GetBoundaries()

    'Determine X Axis boundaries
    EventLogger.LogVerbose("PolarYAxis.GetBoundaries()", "G")
    ' With an empty list, min stays at MaxValue and max at MinValue. With a single tick, min
    ' equals max.
    _dataMin = Single.MaxValue
    _dataMax = Single.MinValue
    For Each yv As Single In _tiks
      If yv < _dataMin Then _dataMin = yv
      If yv > _dataMax Then _dataMax = yv
    Next

  End Sub

#End Region

#Region "Methods...: Print"

  Public Sub Print(ByVal sender As Object, ByVal e As PrintPageEventArgs)

    EventLogger.LogInfo("PolarYAxis.Print()", "G")
    'Set the size and location of the panel presented to DoPaint
    _pnlArea.Location = _pnlPrint.Location
    _pnlArea.Size = _pnlPrint.Size
    'Copy other properties to the panel from Self
    _pnlArea.DockPadding.All = _pnlPrint.DockPadding.All
    _pnlArea.DockPadding.Bottom = _pnlPrint.DockPadding.Bottom
    _pnlArea.DockPadding.Top = _pnlPrint.DockPadding.Top
    _pnlArea.DockPadding.Left = _pnlPrint.DockPadding.Left
    _pnlArea.DockPadding.Right = _pnlPrint.DockPadding.Right
    'Change the Pen colors to render the message in a neutral color
    Dim clrA1, clrA2 As Color
    Dim dashA1 As DashStyle
    clrA1 = _penAxis1A.Color
    clrA2 = _penAxis1B.Color
    dashA1 = _penAxis1A.DashStyle
    ' Printing always uses the neutral colour and a solid line, whatever NoColor says.
    _penAxis1A.Color = _penAxis2.Color
    _penAxis1B.Color = _penAxis2.Color
    _penAxis1A.DashStyle = DashStyle.Solid
    _penAxis1B.DashStyle = DashStyle.Solid
    'Let DoPaint do the actual work
    _pnlArea.Text = "Print"
    _pnlArea.Enabled = True
    _caledTiks = Nothing
    ' This overwrites _pnlArea with print geometry. The next screen paint copies the control's own
    ' size back.
    DoPaint(sender, e.Graphics)
    _caledTiks = Nothing
    'Change back the Pen colors
    _penAxis1A.Color = clrA1
    _penAxis1B.Color = clrA2
    _penAxis1A.DashStyle = dashA1
    _penAxis1B.DashStyle = dashA1

  End Sub

  Public Sub ReCalculate()

    'Recalculate all scaling factors and derived variables
    EventLogger.LogVerbose("PolarYAxis.ReCalculate()", "G")
    DetermineScaleFactor()
    ScaleTiks()

  End Sub

#End Region

#Region "Subroutines  private..."

  Private Sub ScaleTiks()

    'Calculate the graphical positions for the tiks
    If Not _tiks Is Nothing Then
      EventLogger.LogVerbose("PolarYAxis.ScaleTiks()", "G")
      Dim max As Int32 = _tiks.GetUpperBound(0)
      ReDim _caledTiks(max)
      Dim p1 As Double = _pnlArea.Location.Y + _pnlArea.DockPadding.Top + CSng((_pnlArea.Height - _pnlArea.DockPadding.Top - _pnlArea.DockPadding.Bottom - _axisLength) / 2)
      For i As Int32 = 0 To max
        ' The lowest value lands at p1 and higher values move up the screen. With p1 = 84, a scale
        ' of 4 and a min of 0, a value of 10 lands at 44.
        _caledTiks(i) = CSng(p1 - _scaleFactor * (_tiks(i) - _dataMin))
      Next
      'If ticks at either end are too close together, don't show the inner one
      If max > 0 Then
        ' End ticks closer than the font height plus 2 pixels hide the inner tick. NaN makes the
        ' draw loops skip it. With only two ticks, the second check compares against NaN and is
        ' false, so tick 0 stays.
        Dim hit As Boolean = Math.Abs(_caledTiks(0) - _caledTiks(1)) < _fontText.Height + 2
        If hit Then _caledTiks(1) = Single.NaN
        hit = Math.Abs(_caledTiks(max) - _caledTiks(max - 1)) < _fontText.Height + 2
        If hit Then _caledTiks(max - 1) = Single.NaN
      End If
    End If

  End Sub

#End Region

#Region "Properties  public..."

  Public Property AutoCalcTiks As Boolean
    Get
      Return _autoTiks
    End Get
    Set(ByVal Value As Boolean)
      _autoTiks = Value
    End Set
  End Property

  Public Property AxisBrush As Brush
    Get
      Return _penAxis2.Brush
    End Get
    Set(ByVal Value As Brush)
      _penAxis1A.Brush = Value
      _penAxis1B.Brush = Value
      _penAxis2.Brush = Value
    End Set
  End Property

  Public ReadOnly Property AxisPen As Pen
    Get
      ' A new Pen is built on every call, so the caller must dispose it.
      Return New Pen(_penAxis1B.Brush, _penAxis1B.Width)
    End Get
  End Property

  Public Property AxisLengthF As Single
    Get
      Return _axisLength
    End Get
    Set(ByVal Value As Single)
      _axisLength = Value
      ' Zeroing the scale factor forces a recalculation on the next paint.
      _scaleFactor = 0.0F
      Refresh()
    End Set
  End Property

  Public Property CurveColor As Color
    Get
      Return _penAxis1A.Color
    End Get
    Set(ByVal Value As Color)
      _penAxis1A.Color = Value
      _penAxis1B.Color = Value
    End Set
  End Property

  Public Property CurveColor2 As Color
    Get
      Return _penAxis1B.Color
    End Get
    Set(ByVal Value As Color)
      _penAxis1B.Color = Value
    End Set
  End Property

  Public Property CurveDashPattern As Single()
    Get
      Return _penAxis1A.DashPattern
    End Get
    Set(ByVal Value As Single())
      ' An empty array is ignored. Nothing throws here because Length is read first.
      If Value.Length > 0 Then
        _penAxis1A.DashPattern = Value
        _penAxis1B.DashPattern = Value
      End If
    End Set
  End Property

  Public Property CurveDashStyle As DashStyle
    Get
      Return _penAxis1A.DashStyle
    End Get
    Set(ByVal Value As DashStyle)
      _penAxis1A.DashStyle = Value
      _penAxis1B.DashStyle = Value
    End Set
  End Property

  Public Property DataMinimum As Single
    Get
      Return _dataMin
    End Get
    Set(ByVal Value As Single)
      _dataMin = Value
      _scaleFactor = 0.0F
    End Set
  End Property

  Public Property DataWidth As Single
    Get
      Return _dataMax - _dataMin
    End Get
    Set(ByVal Value As Single)
      ' This uses the current minimum, so set DataMinimum first. A minimum of 10 and a width of 50
      ' give a maximum of 60.
      _dataMax = Value + _dataMin
      _scaleFactor = 0.0F
    End Set
  End Property

  Public Property Id As Int32
    Get
      Id = _curveId
    End Get
    Set(ByVal Value As Int32)
      _curveId = Value
    End Set
  End Property

  Public Property LongLabel As String
    Get
      Return _longLabel
    End Get
    Set(ByVal Value As String)
      _longLabel = Value
    End Set
  End Property

  Public Property NoColor As Boolean
    Get
      Return _noColor
    End Get
    Set(ByVal Value As Boolean)
      _noColor = Value
    End Set
  End Property

  Public Property ShortLabel As String
    Get
      Return _shortLabel
    End Get
    Set(ByVal Value As String)
      _shortLabel = Value
    End Set
  End Property

  Public Property PrintOffset As Point
    Get
      Return _pnlPrint.Location
    End Get
    Set(ByVal Value As Point)
      _pnlPrint.Location = Value
    End Set
  End Property

  Public Property PrintPadding() As DockPaddingEdges
    Get
      Return _pnlPrint.DockPadding
    End Get
    Set(ByVal Value As DockPaddingEdges)
      ' All must be set before the single edges, or it would overwrite them.
      _pnlPrint.DockPadding.All = Value.All
      _pnlPrint.DockPadding.Bottom = Value.Bottom
      _pnlPrint.DockPadding.Left = Value.Left
      _pnlPrint.DockPadding.Right = Value.Right
      _pnlPrint.DockPadding.Top = Value.Top
    End Set
  End Property

  Public Property PrintSize As Size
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

  Public Property TextFont() As Font
    Get
      Return _fontText
    End Get
    Set(ByVal Value As Font)
      ' Dispose disposes this font, so the control takes ownership of it. A font set before Load
      ' is replaced by the one created in Load.
      _fontText = Value
    End Set
  End Property

  Public Property TikData As Single()
    Get
      Return _tiks
    End Get
    Set(ByVal Value As Single())
      _tiks = Value
      ' Dropping the old positions makes DoPaint call ReCalculate for the new ticks.
      _caledTiks = Nothing
    End Set
  End Property

  Public Property Unit As String
    Get
      Return _units
    End Get
    Set(ByVal Value As String)
      _units = Value
    End Set
  End Property

#End Region

End Class
