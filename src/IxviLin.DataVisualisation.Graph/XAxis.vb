Imports IxviLin.Common.SharedEntities
Imports IxviLin.Common.UserSettings
Imports IxviLin.Common.Utils


Public Class XAxis

    ' event
    Public Event Message(sender As Object, e As MsgEventArgs)

    Public Text As Integer
    Public Tag As Boolean

    ' Flag: auto calculate tiks
    Private _autoTiks As Boolean = True

    ' flags node nr vs element nr when _showCoor is false
    Private _isElements As Boolean = False

    ' flag is integer axis
    Private _isInteger As Boolean = False

    ' flag is dummy (area text)
    Private _isDummy As Boolean = False

    ' determines whether coordinates or node/element numbers are shown
    Private _showCoor As Boolean = False

    ' symbol and number text
    Private _brushText As New SolidBrush(Color.Black)
    Private ReadOnly _brushTextBg As New SolidBrush(Color.White)
    Private _fontText As Font

    ' General
    Private _curveId As Integer = -1        ' identifier for the axis (nodes: -1, elements: 0, 1, ..)
    Private _linkedTo As Integer = -1       ' linked to another chart (0, 1, ..)
    Private _tiksNr() As Integer

    ' Settings (lines)
    Private ReadOnly _penAxis1 As New Pen(Color.Black, 2)
    Private ReadOnly _penAxis2 As New Pen(Color.Black, 2)
    Private ReadOnly _penTik As New Pen(Color.Black, 1)

    ' this panel covers the area actually used
    Private ReadOnly _pnlArea As New Panel

    ' this panel determines print margins etc
    Private ReadOnly _pnlPrint As New Panel

    ' alternative x auto tiks: on click event shows either nr or coor
    Private _pntXAlt() As PointF

    ' Values for auto scaling: maximum and minimum
    Private _dataMax As Single = Single.NaN
    ''' <summary>
    ''' NaN means unset. DetermineScaleFactor then takes the minimum and maximum from the ticks.
    ''' </summary>
    Private _dataMin As Single = Single.NaN

    ' with
    Private _offset As Single = 0 ' pixels
    ''' <summary>
    ''' NaN means use the panel width.
    ''' </summary>
    Private _width As Single = Single.NaN ' pixels

    ' Scale factors
    Private _scaleFactor As Single = 0
    Private _scaledTiks() As Single

    ' Graph tiks (a single X axis)
    Private _tiksCoor() As Single

    ' Labels
    Private _label As String = Nothing

    ' Title
    Private _title As String = Nothing

    ' Type ("Elements", "Nodes", etc)
    Private _type As String = Nothing

    ' Units ("mm", "[kN/m3]", etc)
    Private _units As String = Nothing


    Public Sub New()

        ' Calling InitializeComponent is necessary for Windows Forms Designer.
        InitializeComponent()

        EventLogger.LogInfo("XAxis.New()", "G")

    End Sub


    Private Sub XAxis_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If Not ActuallyRunning Then Exit Sub

        EventLogger.LogVerbose("XAxis.Load", "G")

        ' Resizing repaints the whole control, so the axis is redrawn at the new width.
        Me.ResizeRedraw = True
        Me.DockPadding.All = 1

        ' Axes layout
        _penAxis1.CustomEndCap = ArrowTip()
        ' Inset keeps the 2 px axis line inside the area instead of centred on its edge.
        _penAxis1.Alignment = PenAlignment.Inset
        _penAxis2.Alignment = PenAlignment.Inset

        ' Fonts: use discrete sizes to not screw the postscript fonts from the printer
        _fontText = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Pixel)

    End Sub


    Private Sub XAxis_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        If Not ActuallyRunning Then Exit Sub
        If _isDummy Then Exit Sub

        EventLogger.LogInfo("XAxis.Paint", "G")

        ' Column boundaries
        _pnlArea.Size = Size
        _pnlArea.Location = New Point(0, 0)
        _pnlArea.DockPadding.All = DockPadding.All
        _pnlArea.DockPadding.Bottom = DockPadding.Bottom
        _pnlArea.DockPadding.Top = DockPadding.Top
        _pnlArea.DockPadding.Left = DockPadding.Left
        _pnlArea.DockPadding.Right = DockPadding.Right
        ' Enabled ends up True only on the first screen paint after a print, because Print leaves
        ' Text as "Print"; every later paint sees "Paint" and sets it False.
        _pnlArea.Enabled = Not _pnlArea.Text = "Paint"
        _pnlArea.Text = "Paint"
        ' The area may have changed size, so the scale is rebuilt for it.
        _scaleFactor = 0

        DoPaint(sender, e.Graphics)

    End Sub


    ' Execute resize

    Private Sub XAxis_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        EventLogger.LogVerbose("XAxis.Resize", "G")

        ' Exceptions are discarded here. The next paint recalculates when the factor is below its
        ' threshold or scaled ticks are missing.
        Try
            ReCalculate()

        Catch ex As Exception
            ' nada
        End Try

    End Sub

    Private Sub XAxis_Click(sender As Object, e As EventArgs) Handles MyBase.Click

        ' Bail out if we don't have alternative x tiks
        If _pntXAlt Is Nothing Then Exit Sub

        EventLogger.LogVerbose("XAxis.Click", "G")

        ' Flip the coor/nr flag
        _showCoor = Not _showCoor

        ' The flipped flag only affects auto-calculated ticks, which are rebuilt on every paint.
        ReCalculate()
        Refresh()

    End Sub

    ' Determine the scale factor
    Private Sub DetermineScaleFactor()

        'If we've no tiks there is no point in rescaling
        If _tiksCoor Is Nothing Then Exit Sub

        EventLogger.LogVerbose("XAxis.DetermineScaleFactors()", "G")

        ' Determine global max and min
        ' No data boundaries assigned: use min/max of active data
        If Single.IsNaN(_dataMin) Or Single.IsNaN(_dataMax) Then _
            GetBoundaries()

        ' NaN width means the axis fills the panel. A set width fixes the length, and the offset
        ' only shifts the start.
        If Single.IsNaN(_width) Then
            ' When no width is set, the axis spans the panel less padding and the offset at both
            ' ends. Example: 624 px wide, padding 1+1, offset 20, data 0..100 gives
            ' (624-2-40)/100 = 5.82 px per unit.
            _scaleFactor = (_pnlArea.Width - _pnlArea.DockPadding.Left - _pnlArea.DockPadding.Right - 2 * _offset) / (_dataMax - _dataMin)
        Else
            _scaleFactor = (_width - _pnlArea.DockPadding.Left - _pnlArea.DockPadding.Right) / (_dataMax - _dataMin)
            ' Equal min and max give 0/0 = NaN in Single arithmetic rather than an exception. Zero
            ' is below DoPaint's 1e-17 threshold and forces a recalculation, while NaN would fail
            ' that comparison.
            If Single.IsNaN(_scaleFactor) Then _scaleFactor = 0
        End If


    End Sub


    ' Draw the axis
    Private Sub DoPaint(sender As Object, grpHandle As Graphics)

        If Not ActuallyRunning Then Exit Sub
        If IsDisposed Then Exit Sub

        EventLogger.LogVerbose("XAxis.DoPaint()", "G")

        ' Some pixels used for drawing the ends
        Dim sngY As Single = _pnlArea.Location.Y + ArrowTipHalfWidth(_penAxis1)
        ' Right end of the axis relative to the panel, before room for the arrow tip is taken off.
        Dim sngMaxX As Single = _pnlArea.Width - _offset ' maximum x

        Try
            With grpHandle
                ' An axis shorter than the arrow tip is drawn as one plain line, with no tip space
                ' reserved and no second-colour segment.
                If Single.IsNaN(_width) Then
                    ' Draw axis
                    If _pnlArea.Width - _offset > ArrowTipLength(_penAxis1) Then
                        ' Draw axis
                        .DrawLine(_penAxis1, _pnlArea.Location.X + _offset, sngY,
                                  _pnlArea.Location.X + sngMaxX - ArrowTipLength(_penAxis1), sngY)
                        ' Draw from 20% to 80% in second color
                        .DrawLine(_penAxis2, _pnlArea.Location.X + _offset + CSng(0.2 * _pnlArea.Width), sngY,
                                  _pnlArea.Location.X +
                                  Math.Min(_offset + CSng(0.8 * _pnlArea.Width), sngMaxX - ArrowTipLength(_penAxis1)), sngY)

                    Else
                        ' Draw axis
                        .DrawLine(_penAxis1, _pnlArea.Location.X + _offset, sngY,
                                  _pnlArea.Location.X + sngMaxX, sngY)

                    End If

                Else
                    ' Draw axis
                    sngMaxX = _width + _offset
                    ' The same rule applies with the fixed width in place of the panel width.
                    If _width > ArrowTipLength(_penAxis1) Then
                        ' Draw axis
                        .DrawLine(_penAxis1, _pnlArea.Location.X + _offset, sngY,
                                  _pnlArea.Location.X + sngMaxX - ArrowTipLength(_penAxis1), sngY)
                        ' Draw from 20% to 80% in second color
                        .DrawLine(_penAxis2, _pnlArea.Location.X + _offset + CSng(0.2 * _width), sngY,
                                  _pnlArea.Location.X + Math.Min(_offset + CSng(0.8 * _width), sngMaxX - ArrowTipLength(_penAxis1)), sngY)
                    Else
                        ' Draw axis
                        .DrawLine(_penAxis1, _pnlArea.Location.X + _offset, sngY, _pnlArea.Location.X + sngMaxX, sngY)
                    End If

                End If

                ' Draw tiks
                If _tiksCoor IsNot Nothing Then

                    ' Redo calculation if needed
                    If _scaleFactor < 0.00000000000000001 Or _scaledTiks Is Nothing Then _
                        ReCalculate()

                    ' Write tiks to screen
                    For i As Integer = 0 To _scaledTiks.GetUpperBound(0)
                        ' Ticks hang down from the axis by half the arrow-tip width. Labels start
                        ' 0.5 px right of the tick and 2 px below the line.
                        .DrawLine(_penTik, _scaledTiks(i), sngY, _scaledTiks(i), sngY + ArrowTipHalfWidth(_penAxis1))
                        .DrawString(CStr(_tiksCoor(i)), _fontText, _brushText, _scaledTiks(i) + 0.5F, sngY + 2)
                    Next i

                ElseIf _autoTiks Then

                    ' Calculate scaling factors
                    If _pntXAlt Is Nothing Then
                        ' The usable width subtracts the offset at both ends, as DetermineScaleFactor
                        ' does. The null check after ReCalculate covers the case where no ticks were
                        ' produced.
                        CalculateTiks(_tiksCoor, _dataMin, _dataMax, _
                                      _pnlArea.Width - _pnlArea.DockPadding.Left - _
                                      _pnlArea.DockPadding.Right - 2 * _offset, 75, _isInteger)
                    Else
                        If _showCoor Then
                            ' Coordinates
                            CalculateTiks(_tiksCoor, _dataMin, _dataMax, _
                                        _pnlArea.Width - _pnlArea.DockPadding.Left - _
                                        _pnlArea.DockPadding.Right - 2 * _offset, 75, _isInteger)
                            RaiseEvent Message(Me, New MsgEventArgs("Coordinates"))
                        Else
                            ' Node or Element Numbers
                            CalculateTiks(_tiksCoor, _tiksNr, _pntXAlt, _dataMin, _dataMax,
                                        _pnlArea.Width - _pnlArea.DockPadding.Left - _
                                        _pnlArea.DockPadding.Right - 2 * _offset, _isElements)
                            RaiseEvent Message(Me, New MsgEventArgs("Node/Element numbers"))

                        End If
                    End If

                    ' Scale
                    ReCalculate()

                    ' Write the tiks
                    If (_scaledTiks IsNot Nothing) AndAlso (_tiksCoor IsNot Nothing) Then

                        ' Write tiks to screen
                        For i As Integer = 0 To _scaledTiks.GetUpperBound(0)
                            ' Ticks that scale to NaN, from a NaN coordinate or a NaN factor, are
                            ' skipped instead of drawn.
                            If Not Single.IsNaN(_scaledTiks(i)) Then

                                ' Write tik to screen
                                .DrawLine(_penTik, _scaledTiks(i), sngY, _scaledTiks(i), sngY + ArrowTipHalfWidth(_penAxis1))

                                ' Writes labels
                                If _pntXAlt Is Nothing Or _showCoor Then
                                    .DrawString(CStr(_tiksCoor(i)), _fontText, _brushText, _scaledTiks(i) + 0.5F, sngY + 2)
                                Else
                                    ' Numbers mode draws node or element numbers instead of
                                    ' coordinates.
                                    WriteTikLabel(grpHandle, i, sngY)
                                End If

                            End If
                        Next i

                    End If

                    ' Label tiks deleted on OnPaint, or they will not be calculated afterwards
                    _tiksCoor = Nothing

                End If

                ' Labels and titles
                Dim strLabel As String = Nothing
                ' VB treats a Nothing string as empty in this comparison, so empty units and
                ' Nothing units both give no bracket.
                If _units <> Nothing Then strLabel = "[" & _units & "]"

                If _pntXAlt Is Nothing Then
                    ' Just draw the label
                    If _label <> Nothing Then strLabel = _label & " " & strLabel
                Else
                    If _showCoor Then
                        ' With alternative X values, coordinate mode uses a fixed prefix and
                        ' ignores _label. The number modes drop the units entirely.
                        strLabel = "AX-L " & strLabel
                    ElseIf _isElements Then
                        strLabel = "Elem. nr."
                    Else
                        strLabel = "Node nr."
                    End If

                End If

                If strLabel <> Nothing Then
                    ' Draw solid rectangle and print to avoid
                    ' overlapping with the X axis
                    Dim sizLabel As New SizeF(.MeasureString(strLabel, _fontText))
                    ' The background box is right-aligned to the panel edge and sits 13 px below
                    ' the axis line, so the tick labels at sngY + 2 can run under it.
                    .FillRectangle(_brushTextBg,
                                  _pnlArea.Location.X + _pnlArea.Width - sizLabel.Width, sngY + 13,
                                  sizLabel.Width, sizLabel.Height)
                    .DrawString(strLabel, _fontText, _brushText,
                                _pnlArea.Location.X + _pnlArea.Width - sizLabel.Width, sngY + 13)

                End If

            End With

        Catch ex As OverflowException
            ' Raise an event
            RaiseEvent Message(Me, New MsgEventArgs(CStr(IIf(GlobalSettings.Instance.TestMode, ex.ToString(), ex.Message))))
            ' Write message centered on the fixed panel (a safe place)
            DrawError(grpHandle, _pnlArea.Size, "Zoomed in too far! Please zoom out...")
            ' Only auto-calculated ticks are discarded, so ticks supplied through TikData survive
            ' a failed paint.
            If _autoTiks Then
                'delete the tiks in case they got autocalculated
                _tiksCoor = Nothing
            End If
        Catch ex As Exception
            ' Raise an event
            RaiseEvent Message(Me, New MsgEventArgs(CStr(IIf(GlobalSettings.Instance.TestMode, ex.ToString(), ex.Message))))
            ' Write error message on current graph
            DrawError(grpHandle, _pnlArea.Size, ex.Message)
            If _autoTiks Then
                'delete the tiks in case they got autocalculated
                _tiksCoor = Nothing
            End If

        End Try


    End Sub

    ' Writes one tik label
    Private Sub WriteTikLabel(grpHandle As Graphics, i As Integer, sngY As Single)

        If _isElements Then

            ' An element label is centred between tick i and tick i+1. The last tick has no right
            ' neighbour and gets no label, and negative numbers and coincident ticks are skipped.
            ' Ticks at 100 and 160 with a 20 px label give (100+160-20)/2 = 120, so the label
            ' spans 120..140.
            If i < _scaledTiks.GetUpperBound(0) AndAlso
                    Not (Single.IsNaN(_scaledTiks(i))) AndAlso
                    Not Single.IsNaN(_scaledTiks(i + 1)) AndAlso
                    Not _tiksNr(i) < 0 AndAlso
                    Not MoreMath.IsApproximatelyEqual(_scaledTiks(i), _scaledTiks(i + 1)) Then

                ' Find center of node range and center label
                Dim intCenter As Integer =
                CInt(
                    (_scaledTiks(i) + _scaledTiks(i + 1) - grpHandle.MeasureString(CStr(_tiksNr(i)), _fontText).Width) / 2)
                grpHandle.DrawString(CStr(_tiksNr(i)), _fontText, _brushText, intCenter, sngY + 2)

            End If
        Else
            ' Node numbers sit on their tick, like coordinates.
            grpHandle.DrawString(CStr(_tiksNr(i)), _fontText, _brushText, _scaledTiks(i) + 0.5F, sngY + 2)
        End If

    End Sub

    ' Gets minimum and maximum
    Private Sub GetBoundaries()

        EventLogger.LogVerbose("XAxis.GetBoundaries()", "G")

        ' Initiate values
        _dataMin = Single.MaxValue
        ' Sentinels are replaced by the first tik. An empty array leaves them as they are, and NaN
        ' tiks never win a comparison, so they are ignored.
        _dataMax = Single.MinValue

        ' Check if values exceed current min and max
        For Each sngTik As Single In _tiksCoor
            If sngTik < _dataMin Then _
                _dataMin = sngTik
            If sngTik > _dataMax Then _
                _dataMax = sngTik
        Next sngTik

    End Sub


    ' Printing routine
    Public Sub Print(sender As Object, e As Printing.PrintPageEventArgs, bw As Boolean)

        If _isDummy Then Exit Sub

        EventLogger.LogInfo("XAxis.Print()", "G")

        ' Column boundaries
        _pnlArea.Location = _pnlPrint.Location
        ' The print geometry overwrites the screen geometry here. The next screen paint copies the
        ' control's own size and padding back into the area.
        _pnlArea.Size = _pnlPrint.Size
        _pnlArea.DockPadding.All = _pnlPrint.DockPadding.All
        _pnlArea.DockPadding.Bottom = _pnlPrint.DockPadding.Bottom
        _pnlArea.DockPadding.Top = _pnlPrint.DockPadding.Top
        _pnlArea.DockPadding.Left = _pnlPrint.DockPadding.Left
        _pnlArea.DockPadding.Right = _pnlPrint.DockPadding.Right
        _scaleFactor = 0

        Dim clrBackUp1 As Color      ' backup of color
        Dim dshBackUp1 As Drawing2D.DashStyle  ' backup of dash style

        ' Black and white takes the second pen's colour and a solid line. The restore below runs
        ' only if DoPaint returns normally.
        If bw Then

            ' Keep a backup
            clrBackUp1 = _penAxis1.Color
            dshBackUp1 = _penAxis1.DashStyle

            ' Just print in black
            _penAxis1.Color = _penAxis2.Color
            _penAxis1.DashStyle = Drawing2D.DashStyle.Solid

        End If

        ' This makes the next screen paint see "Print" and enable the area once.
        _pnlArea.Text = "Print"
        _pnlArea.Enabled = True
        DoPaint(sender, e.Graphics)

        If bw Then
            ' Restore ..
            _penAxis1.Color = clrBackUp1
            _penAxis1.DashStyle = dshBackUp1
        End If

    End Sub


    ' Recalculates the scale factor (called on occasion of resize, reassign max/min)
    Public Sub ReCalculate()

        EventLogger.LogVerbose("XAxis.ReCalculate()", "G")

        DetermineScaleFactor()
        ScaleTiks()

    End Sub


    ' Scales the tiks
    Private Sub ScaleTiks()

        If _tiksCoor Is Nothing Then Exit Sub

        EventLogger.LogVerbose("XAxis.ScaleTiks()", "G")

        Dim intTiks As Integer = _tiksCoor.GetUpperBound(0)
        ReDim _scaledTiks(intTiks)
        ' Scale tiks
        For i As Integer = 0 To intTiks
            ' Example: X 0, left padding 1, offset 20, factor 5.82, min 0 and tik 50 give 1 + 20 +
            ' 291 = 312 px.
            _scaledTiks(i) = _pnlArea.Location.X + _
                             _pnlArea.DockPadding.Left + _
                             _offset + _scaleFactor * (_tiksCoor(i) - _dataMin)
        Next i

    End Sub


    ' Alternative X values
    Public Property AlternativeX() As PointF()

        Get

            Return (_pntXAlt)

        End Get

        Set(value As PointF())

            _pntXAlt = value
            ' A zero factor makes the fixed-tick branch of DoPaint call ReCalculate on the next
            ' paint.
            _scaleFactor = 0

        End Set

    End Property

    ' Determines the start of the axis pixel
    Public Property ArrowOffset() As Single
        Get
            Return _offset
        End Get
        Set(value As Single)
            _offset = value
        End Set
    End Property

    ' Determines the length of the axis in pixels
    Public Property ArrowLength() As Single
        Get
            Return _width
        End Get

        Set(value As Single)
            _width = value
        End Set
    End Property

    ' Auto calculate tiks
    Public Property AutoCalcTiks() As Boolean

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

        Set(value As Brush)
            ' Both axis pens get the same brush, so the second-colour segment matches.
            _penAxis1.Brush = value
            _penAxis2.Brush = value
        End Set

    End Property

    Public ReadOnly Property AxisPen() As Pen

        Get
            ' A new width-1 pen is returned on every call, and the caller owns and disposes it.
            Dim pnThis As New Pen(_penAxis1.Brush, 1)
            pnThis.DashStyle = _penAxis1.DashStyle
            If _penAxis1.DashStyle = Drawing2D.DashStyle.Custom Then
                pnThis.DashPattern = _penAxis1.DashPattern
            End If
            Return pnThis
        End Get

    End Property

    ' Defines the axis color 
    Public Property CurveColor() As Color

        Get
            Return (_penAxis1.Color)
        End Get

        Set(value As Color)
            _penAxis1.Color = value
        End Set

    End Property


    ' Defines dash pattern
    Public Property CurveDashPattern() As Single()

        Get
            ' Returns the pattern only at run time; in design mode or for a solid line it returns Nothing.
            If ActuallyRunning AndAlso _penAxis1.DashStyle <> Drawing2D.DashStyle.Solid Then
                Return (_penAxis1.DashPattern)
            Else
                Return Nothing
            End If

        End Get

        Set(value As Single())

            ' Nothing resets the pen to a solid line. Setting a pattern switches the pen to a
            ' custom dash style.
            If value Is Nothing Then
                _penAxis1.DashStyle = Drawing2D.DashStyle.Solid
            Else
                _penAxis1.DashPattern = value
            End If
        End Set

    End Property


    ' Defines dash style
    Public Property CurveDashStyle() As Drawing2D.DashStyle

        Get
            Return (_penAxis1.DashStyle)
        End Get

        Set(value As Drawing2D.DashStyle)
            _penAxis1.DashStyle = value
        End Set

    End Property


    ' Min (optional)
    Public Property DataMinimum() As Single

        Get

            Return (_dataMin)

        End Get

        Set(value As Single)

            _dataMin = value
            ' A zero factor forces the scale to be rebuilt on the next paint.
            _scaleFactor = 0

        End Set

    End Property


    ' Width (optional)
    Public Property DataWidth() As Single

        Get

            Return (_dataMax - _dataMin)

        End Get

        Set(value As Single)

            ' The maximum is stored relative to the current minimum, so set DataMinimum first.
            ' With min 10 and width 50, max becomes 60; setting min to 0 afterwards keeps max 60,
            ' so the width becomes 60.
            _dataMax = value + _dataMin
            _scaleFactor = 0

        End Set

    End Property


    ' Identifier
    Public Property Id() As Integer

        Get

            Return (_curveId)

        End Get

        Set(value As Integer)

            _curveId = value

        End Set

    End Property


    ' is integer
    Public Property IsInteger() As Boolean

        Get

            Return (_isInteger)

        End Get

        Set(value As Boolean)

            _isInteger = value

        End Set

    End Property

    Public ReadOnly Property IsShowingNodeElem() As Boolean

        Get

            ' This is also True when no alternative X values are set.
            Return Not _showCoor

        End Get

    End Property

    ' is dummy
    Public Property IsPlaceholder() As Boolean

        Get

            Return (_isDummy)

        End Get

        Set(value As Boolean)

            _isDummy = value

        End Set

    End Property


    ' Determines the attach point
    Public Property LinkedTo() As Integer

        Get
            Return (_linkedTo)
        End Get

        Set(value As Integer)
            _linkedTo = value
        End Set

    End Property


    ' Labels
    Public Property Label() As String

        Get
            Return (_label)
        End Get

        Set(value As String)
            _label = value
        End Set

    End Property


    ' Print area boundaries
    Public Property PrintOffset() As Point

        Get

            Return (_pnlPrint.Location)

        End Get

        Set(value As Point)

            _pnlPrint.Location = value

        End Set

    End Property

    ' Print area boundaries
    Public Property PrintPadding() As DockPaddingEdges

        Get

            Return (_pnlPrint.DockPadding())

        End Get

        Set(value As DockPaddingEdges)

            _pnlPrint.DockPadding.All = value.All
            _pnlPrint.DockPadding.Bottom = value.Bottom
            _pnlPrint.DockPadding.Left = value.Left
            _pnlPrint.DockPadding.Right = value.Right
            _pnlPrint.DockPadding.Top = value.Top

        End Set

    End Property


    ' Print area boundaries
    Public Property PrintSize() As Size

        Get

            Return (_pnlPrint.Size)

        End Get

        Set(value As Size)

            _pnlPrint.Size = value

        End Set

    End Property

    Public Property TextBrush() As SolidBrush

        Get
            Return _brushText
        End Get

        Set(value As SolidBrush)
            _brushText = value
        End Set

    End Property

    Public Property TextFont() As Font

        Get
            Return (_fontText)
        End Get

        Set(value As Font)
            _fontText = value
        End Set

    End Property

    ' Tiks
    Public Property TikData() As Single()

        Get

            Return (_tiksCoor)

        End Get

        Set(value As Single())

            _tiksCoor = value
            ' Dropping the scaled ticks forces DoPaint to rescale the new ones before drawing.
            _scaledTiks = Nothing

        End Set

    End Property


    ' Title 
    Public Property Title() As String

        Get
            Return (_title)
        End Get

        Set(value As String)
            _title = value
        End Set

    End Property


    ' Type
    Public Property Type() As String

        Get
            Return (_type)
        End Get

        Set(value As String)
            _type = value
            ' Only the exact string "Elements" switches to element labelling. Any other value
            ' means node numbers.
            _isElements = (value = "Elements")
        End Set

    End Property


    ' Unit
    Public Property Unit() As String

        Get
            Return (_units)
        End Get

        Set(value As String)
            ' VB Trim returns an empty string for Nothing, and DoPaint treats that like no unit.
            _units = Trim(value)
        End Set

    End Property


End Class
