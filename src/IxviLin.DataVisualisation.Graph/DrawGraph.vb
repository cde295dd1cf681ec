' A Windows Forms control that scales pipe-model point data to fit its client area, paints the
' enabled layers, prints the same picture and lets the user zoom by dragging a rectangle with the
' left mouse button. Callers fill the Data... properties and the model origin and extent, usually
' between BeginUpdate and EndUpdate. DoPaint then works out one zoom and anchor, passes every
' enabled array through ScalePoints and plots the layers in a fixed order. The pixel offset and
' size of the model rectangle are saved during painting, and Rescale uses them to turn a dragged
' rectangle back into a new origin and extent. Layer switches and the bend, polygon, ground and
' water arrays live in [Global], so they are shared with other code that uses it.
Imports IxviLin.Common.SharedEntities
Imports IxviLin.Common.Utils
Imports IxviLin.Common.UserSettings

Public Class DrawGraph

#Region "Constructors"

    Public Sub New()

        ' This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        EventLogger.LogInfo("DrawGraph.New()", "G")
    End Sub

#End Region

#Region "Local Variables"

    'Mouse forces a recalculation of the drawing when released
    Private _mouseIsDown As Boolean = False
    ''' <summary>
    ''' Raised only from MouseUp, after Rescale has accepted the dragged rectangle and has already
    ''' changed the origin and extent; the EventArgs passed is Nothing, so handlers must not read
    ''' it.
    ''' </summary>
    Public Event ZoomByMouse(ByVal sender As Object, ByVal e As System.EventArgs)

    'Prevents multiple updates
    Private _isUpdating As Boolean = False
    ''' <summary>
    ''' Guards DrawGraph_Paint against re-entry: a Paint that arrives while DoPaint is still running
    ''' is ignored rather than nested.
    ''' </summary>
    Private _isPainting As Boolean = False

    'Origin of axis coordinates
    Private _xMin As Double
    ''' <summary>
    ''' Model-space origin passed to every ScalePoints call; Rescale moves it to the corner of the
    ''' dragged rectangle.
    ''' </summary>
    Private _yMin As Double

    'Width and height of model
    Private _drawingWidth As Double
    Private _drawingHeight As Double
    ''' <summary>
    ''' Ratio of the scaled model width to the scaled model height, kept between 0.01 and 100 by
    ''' CalcAspectRatio; DoPaint compares it with the padded drawing area's ratio to decide whether
    ''' width or height limits the zoom.
    ''' </summary>
    Private _aspectRatio As Double

    'Scaling factors
    Private _displFact As Double
    ''' <summary>
    ''' _xFact and _yFact stretch the model separately in each direction before the fit-to-window
    ''' zoom is applied; all three factors are reset to 1 on load.
    ''' </summary>
    Private _xFact As Double
    Private _yFact As Double

    'Drawing region
    Private ReadOnly _pnlArea As New Panel 'The drawing area
    ''' <summary>
    ''' _pnlArea holds geometry and mode rather than content: Paint or Print copy size, location and
    ''' padding into it, and DoPaint reads its padding, BackColor and its Text, "Paint" or "Print",
    ''' from it.
    ''' </summary>
    Private ReadOnly _pnlPrint As New Panel 'The print area
    ''' <summary>
    ''' Index 0 is the corner where the left button went down and index 1 the opposite corner; an X
    ''' of -1 in index 1 means no rubberband is on screen yet, so there is nothing to erase.
    ''' </summary>
    Private ReadOnly _pntMouse() As Point = New Point(1) {} 'The rubberband points
    ''' <summary>
    ''' Last clip rectangle given to DoPaint; Rescale uses its Height to turn screen y, which grows
    ''' downwards, into model y, which grows upwards.
    ''' </summary>
    Private _drawArea As Rectangle 'Origin of axis coodinates and scaling factor
    Private _modeSmoothing As Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.Default
    ''' <summary>
    ''' Left and top of the white model rectangle relative to the clip origin, and its size in
    ''' pixels, saved by DoPaint; Rescale divides mouse offsets by these to recover model
    ''' coordinates.
    ''' </summary>
    Private _offsetX As Single
    Private _offsetY As Single
    Private _widthX As Single
    Private _widthY As Single

#End Region

#Region "Public properties"

    'Smoothing
    Public Property AntiAliasing() As Drawing2D.SmoothingMode
        Get
            Return _modeSmoothing
        End Get
        Set(ByVal Value As Drawing2D.SmoothingMode)
            _modeSmoothing = Value
        End Set
    End Property

    ''' <summary>
    ''' Main point array; besides the pipe itself it supplies the positions for node and element
    ''' numbers, so DoPaint scales it even when only the displaced pipe is shown.
    ''' </summary>
    Public Property Data() As PointData()
        Get
            Return _drawData
        End Get
        Set(ByVal value As PointData())
            _drawData = value
        End Set
    End Property
    Private _drawData As PointData()

    Public ReadOnly Property DataAspectRatio() As Double
        Get
            Return _aspectRatio
        End Get
    End Property

    ''' <summary>
    ''' The bend, polygon, ground and water arrays are kept in [Global] rather than in this control,
    ''' so other code using [Global] reads and replaces the same arrays.
    ''' </summary>
    Public Property DataBend() As BendData()
        Get
            Return [Global].DrawBend
        End Get
        Set(ByVal value As BendData())
            [Global].DrawBend = value
        End Set
    End Property
    Public Property DataConnect() As PointData()
        Get
            Return _drawConnect(0)
        End Get
        Set(ByVal value As PointData())
            _drawConnect(0) = value
        End Set
    End Property
    ''' <summary>
    ''' Each paired field holds two arrays: slot 0 for the undisplaced layout and slot 1 for the
    ''' displaced one; the plain and Displaced properties read and write those two slots.
    ''' </summary>
    Private ReadOnly _drawConnect As PointData()() = New PointData(1)() {}

    Public Property DataConnectDisplaced() As PointData()
        Get
            Return _drawConnect(1)
        End Get
        Set(ByVal value As PointData())
            _drawConnect(1) = value
        End Set
    End Property
    Public Property DataDisplaced() As PointData()
        Get
            Return _drawDisplaced
        End Get
        Set(ByVal value As PointData())
            _drawDisplaced = value
        End Set
    End Property
    Private _drawDisplaced() As PointData
    Public Property DataEndPoint() As PointData()
        Get
            Return _drawEndPoint(0)
        End Get
        Set(ByVal value As PointData())
            _drawEndPoint(0) = value
        End Set
    End Property
    Private ReadOnly _drawEndPoint As PointData()() = New PointData(1)() {}

    Public Property DataEndPointDisplaced() As PointData()
        Get
            Return _drawEndPoint(1)
        End Get
        Set(ByVal value As PointData())
            _drawEndPoint(1) = value
        End Set
    End Property
    Public Property DataGround() As PointData()
        Get
            Return [Global].DrawGround
        End Get
        Set(ByVal value As PointData())
            [Global].DrawGround = value
        End Set
    End Property
    ''' <summary>
    ''' Setting either extent recomputes the aspect ratio at once, so width and height can be set in
    ''' either order; no repaint is requested.
    ''' </summary>
    Public Property DataHeight() As Double
        Get
            Return _drawingHeight
        End Get
        Set(ByVal value As Double)
            _drawingHeight = value
            CalcAspectRatio()
        End Set
    End Property
    ''' <summary>
    ''' The Scaled values reflect the last DoPaint only and stay zero until the first successful
    ''' paint with data.
    ''' </summary>
    Public ReadOnly Property DataHeightScaled() As Single
        Get
            Return _widthY
        End Get
    End Property
    Public Property DataJoint() As PointData()
        Get
            Return _drawJoint(0)
        End Get
        Set(ByVal value As PointData())
            _drawJoint(0) = value
        End Set
    End Property
    Private ReadOnly _drawJoint As PointData()() = New PointData(1)() {}


    Public Property DataJointDisplaced() As PointData()
        Get
            Return _drawJoint(1)
        End Get
        Set(ByVal value As PointData())
            _drawJoint(1) = value
        End Set
    End Property

    Public Property DataPolygon() As PointData()
        Get
            Return [Global].DrawPolygon
        End Get
        Set(ByVal value As PointData())
            [Global].DrawPolygon = value
        End Set
    End Property
    Public Property DataSis() As PointData()
        Get
            Return _drawSIS(0)
        End Get
        Set(ByVal value As PointData())
            _drawSIS(0) = value
        End Set
    End Property
    Private ReadOnly _drawSIS As PointData()() = New PointData(1)() {}

    Public Property DataSisDisplaced() As PointData()
        Get
            Return _drawSIS(1)
        End Get
        Set(ByVal value As PointData())
            _drawSIS(1) = value
        End Set
    End Property
    Public Property DataSupport() As PointData()
        Get
            Return _drawSupport
        End Get
        Set(ByVal value As PointData())
            _drawSupport = value
        End Set
    End Property
    Private _drawSupport As PointData()

    Public Property DataTee() As PointData()
        Get
            Return _drawTee(0)
        End Get
        Set(ByVal value As PointData())
            _drawTee(0) = value
        End Set
    End Property
    Private ReadOnly _drawTee As PointData()() = New PointData(1)() {}


    Public Property DataTeeDisplaced() As PointData()
        Get
            Return _drawTee(1)
        End Get
        Set(ByVal value As PointData())
            _drawTee(1) = value
        End Set
    End Property
    Public Property DataWater() As PointData()
        Get
            Return [Global].DrawWater
        End Get
        Set(ByVal value As PointData())
            [Global].DrawWater = value
        End Set
    End Property
    Public Property DataWidth() As Double
        Get
            Return _drawingWidth
        End Get
        Set(ByVal value As Double)
            _drawingWidth = value
            CalcAspectRatio()
        End Set
    End Property
    Public ReadOnly Property DataWidthScaled() As Single
        Get
            Return _widthX
        End Get
    End Property
    Public Property DataXmin() As Double
        Get
            Return _xMin
        End Get
        Set(ByVal value As Double)
            _xMin = value
        End Set
    End Property
    Public ReadOnly Property DataXminScaled() As Single
        Get
            Return _offsetX
        End Get
    End Property

    Public Property DataYmin() As Double
        Get
            Return _yMin
        End Get
        Set(ByVal Value As Double)
            _yMin = Value
        End Set
    End Property
    Public ReadOnly Property DataYminScaled() As Single
        Get
            Return _offsetY
        End Get
    End Property
    ''' <summary>
    ''' All the Draw... switches are stored in [Global].Options; changing one does not invalidate
    ''' the control, so callers repaint through EndUpdate or Invalidate.
    ''' </summary>
    Public Property DrawBendIndicators() As Boolean
        Get
            Return [Global].Options.Bend
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Bend = value
        End Set
    End Property
    'Affects visibilty only
    Public Property DrawConnects() As Boolean
        Get
            Return [Global].Options.Connect
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Connect = value
        End Set
    End Property
    Public Property DrawDisplacedPipeline() As Boolean
        Get
            Return [Global].Options.DisplPipe
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.DisplPipe = value
        End Set
    End Property
    Public Property DrawElasticElements() As Boolean
        Get
            Return [Global].Options.Elas
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Elas = value
        End Set
    End Property
    Public Property DrawElementNrs() As Boolean
        Get
            Return [Global].Options.Element
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Element = value
        End Set
    End Property
    'Affects visibilty only
    Public Property DrawEndPoints() As Boolean
        Get
            Return [Global].Options.EndPoint
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.EndPoint = value
        End Set
    End Property
    Public Property DrawGround() As Boolean
        Get
            Return [Global].Options.Ground
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Ground = value
        End Set
    End Property
    'Affects visibilty only
    Public Property DrawJoints() As Boolean
        Get
            Return [Global].Options.Joint
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Joint = value
        End Set
    End Property
    Public Property DrawNodeNrs() As Boolean
        Get
            Return [Global].Options.Node
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Node = value
        End Set
    End Property
    Public Property DrawPipeline() As Boolean
        Get
            Return [Global].Options.Pipe
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Pipe = value
        End Set
    End Property
    Public Property DrawPolygonPoints() As Boolean
        Get
            Return [Global].Options.Polygon
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Polygon = value
        End Set
    End Property
    Public Property DrawSis() As Boolean
        Get
            Return [Global].Options.SIS
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.SIS = value
        End Set
    End Property
    Public Property DrawSupports() As Boolean
        Get
            Return [Global].Options.Support
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Support = value
        End Set
    End Property
    'Affects visibilty only
    Public Property DrawTees() As Boolean
        Get
            Return [Global].Options.Tee
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Tee = value
        End Set
    End Property
    Public Property DrawWater() As Boolean
        Get
            Return [Global].Options.Water
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Water = value
        End Set
    End Property
    Public Property DrawWeakElements() As Boolean
        Get
            Return [Global].Options.Weak
        End Get
        Set(ByVal value As Boolean)
            [Global].Options.Weak = value
        End Set
    End Property

    Public ReadOnly Property IsUpdating() As Boolean
        Get
            Return _isUpdating
        End Get
    End Property

    Public Property NoData() As Boolean
        Get
            ' Unlike the other setters this one invalidates immediately; while it is True, DoPaint
            ' only clears to white.
            Return [Global].HasNoData
        End Get
        Set(ByVal value As Boolean)
            [Global].HasNoData = value
            Invalidate()
        End Set
    End Property

    'Offset of print area
    Public Property PrintOffset() As Point
        Get
            Return _pnlPrint.Location
        End Get
        Set(ByVal Value As Point)
            _pnlPrint.Location = Value
        End Set
    End Property

    'Padding of print area
    Public Property PrintPadding() As ScrollableControl.DockPaddingEdges
        Get
            Return _pnlPrint.DockPadding
        End Get
        Set(ByVal value As ScrollableControl.DockPaddingEdges)
            ' All is copied first and each side afterwards, so sides that differ in the source
            ' value are kept rather than overwritten by All.
            _pnlPrint.DockPadding.All = value.All
            _pnlPrint.DockPadding.Bottom = value.Bottom
            _pnlPrint.DockPadding.Left = value.Left
            _pnlPrint.DockPadding.Right = value.Right
            _pnlPrint.DockPadding.Top = value.Top
        End Set
    End Property

    'Size of print area
    Public Property PrintSize() As Size
        Get
            Return _pnlPrint.Size
        End Get
        Set(ByVal Value As Size)
            _pnlPrint.Size = Value
        End Set
    End Property

    'Displacement scaling factor
    Public Property ZoomDisplace() As Double
        Get
            Return _displFact
        End Get
        Set(ByVal Value As Double)
            _displFact = Value
        End Set
    End Property

    'Horizontal scaling factor
    Public Property ZoomX() As Double
        Get
            Return _xFact
        End Get
        Set(ByVal Value As Double)
            ' Changing a factor does not recompute _aspectRatio; that only happens on the next
            ' DataWidth or DataHeight assignment.
            _xFact = Value
        End Set
    End Property

    'Vertical scaling factor
    Public Property ZoomY() As Double
        Get
            Return _yFact
        End Get
        Set(ByVal Value As Double)
            _yFact = Value
        End Set
    End Property

#End Region

#Region "Form event handlers"

    Private Sub DrawGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fields are initialised only when [Global].ActuallyRunning is True; otherwise they keep
        ' their type defaults.
        If [Global].ActuallyRunning Then
            EventLogger.LogInfo("DrawGraph.Load#", "G")

            'Prevents re-drawing
            _isUpdating = True

            ' Makes Windows Forms repaint the whole control on every resize, since the zoom
            ' depends on the full size.
            ResizeRedraw = True

            'Initialise variables
            DockPadding.All = 20
            [Global].Init()
            ' Zero extents with factors of 1 send DoPaint into its unzoomed, centred branch until
            ' real extents are set.
            _xMin = 0
            _yMin = 0
            _drawingWidth = 0
            _drawingHeight = 0
            _aspectRatio = 1
            _displFact = 1
            _xFact = 1
            _yFact = 1

            'Allows redraw
            _isUpdating = False
        End If
    End Sub

    Private Sub DrawGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If [Global].ActuallyRunning AndAlso Not _isPainting Then
            EventLogger.LogVerbose("DrawGraph.Paint#", "G")

            _isPainting = True

            'Required for positioning
            _pnlArea.Size = Size
            ' The control's own size and padding are copied on every paint because Print may have
            ' left the print panel's geometry in _pnlArea.
            _pnlArea.Location = New Point(0, 0)
            _pnlArea.DockPadding.All = DockPadding.All
            _pnlArea.DockPadding.Bottom = DockPadding.Bottom
            _pnlArea.DockPadding.Top = DockPadding.Top
            _pnlArea.DockPadding.Left = DockPadding.Left
            _pnlArea.DockPadding.Right = DockPadding.Right
            _pnlArea.Enabled = (_pnlArea.Text <> "Paint")
            ' "Paint" makes DoPaint fill the background and the white model rectangle; Print sets
            ' "Print" to skip those fills.
            _pnlArea.Text = "Paint"
            _pnlArea.BackColor = Color.WhiteSmoke

            'Draw
            DoPaint(sender, e.Graphics, ClientRectangle)

            _isPainting = False
        End If
    End Sub

    Private Sub DrawGraph_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If [Global].ActuallyRunning Then
            EventLogger.LogVerbose("DrawGraph.Resize#", "G")

            ' The full repaint recomputes the fit-to-window zoom for the new size.
            Invalidate()
        End If
    End Sub

#Region "Mouse Handlers"

    Private Sub DrawGraph_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown

        EventLogger.LogVerbose("DrawGraph.MouseDown#", "G")

        ' Only the left button starts a rubberband; index 1 is reset to the -1 marker so MouseMove
        ' knows nothing has been drawn yet.
        If e.Button = MouseButtons.Left Then
            _mouseIsDown = True
            _pntMouse(0) = New Point(e.X, e.Y)
            _pntMouse(1) = New Point(-1, -1)
        End If

    End Sub

    Private Sub DrawGraph_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove

        'Any mouse button works, just like Paint
        If _mouseIsDown Then
            EventLogger.LogVerbose("DrawGraph.MouseMove#", "G")

            'Unless it hasn't moved yet.
            If _pntMouse(1).X <> -1 Then
                'Therefore clear (to the background colour)
                Rubberband(Me, _pntMouse)
            End If

            'Perform rectangle bounds checks
            BoundaryCheck(New Point(e.X, e.Y), _pntMouse, Size)

            'Now it has an area, draw it (which was cleared previously)
            Rubberband(Me, _pntMouse)
        End If

    End Sub

    Private Sub DrawGraph_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp

        'Deal with rectangle to produce new zoom coords
        EventLogger.LogVerbose("DrawGraph.MouseUp#", "G")

        'Only need if left mouse released
        If e.Button = MouseButtons.Left Then
            _mouseIsDown = False

            'Only need to clear if there's a valid rubberband area
            If _pntMouse(1).X <> -1 Then
                ' Removes the last rubberband drawn by MouseMove before the final corner is
                ' recorded, so no outline is left on screen.
                Rubberband(Me, _pntMouse)
            End If

            'Handle any bound errors
            BoundaryCheck(New Point(e.X, e.Y), _pntMouse, Size)

            'Attempt to zoom
            If Rescale() Then
                ' By this point Rescale has already invalidated the control and pumped messages,
                ' so handlers see the new extents.
                RaiseEvent ZoomByMouse(Me, Nothing)
            End If
        End If
    End Sub

#End Region

#End Region

#Region "Private methods"

    'Calculate the screen's aspect ratio
    Private Sub CalcAspectRatio()
        ' Example: width 100, height 50 and both factors 1 give 2; width 1000 and height 1 give
        ' 1000, clamped to 100; a height or _yFact below 1e-17 gives 1 instead of dividing by
        ' zero. When ActuallyRunning is False the previous ratio stays.
        If [Global].ActuallyRunning Then
            EventLogger.LogVerbose("DrawGraph.CalcAspectRatio()", "G")

            If (_drawingHeight < 0.00000000000000001) Or (_yFact < 0.00000000000000001) Then
                _aspectRatio = 1
            Else
                _aspectRatio = _xFact * _drawingWidth / (_yFact * _drawingHeight)
            End If
            If _aspectRatio < 0.01 Then
                _aspectRatio = 0.01
            End If
            If _aspectRatio > 100 Then
                _aspectRatio = 100
            End If
        End If
    End Sub

#End Region

#Region "Public methods"

    Public Sub BeginUpdate()
        EventLogger.LogVerbose("DrawGraph.BeginUpdate()", "G")
        ' While set, DoPaint returns without touching the Graphics, so several data and option
        ' properties can be set without intermediate repaints; pair every call with EndUpdate.
        _isUpdating = True
    End Sub

    Public Sub EndUpdate()
        EventLogger.LogVerbose("DrawGraph.EndUpdate()", "G")
        _isUpdating = False
        Invalidate()
        ' DoEvents processes pending messages, so the requested repaint normally runs before
        ' EndUpdate returns.
        Application.DoEvents()
    End Sub

#Region "DoPaint"

    'The main drawing routine
    'Called from both the form.paint and print events
    Private Sub DoPaint(ByVal sender As Object, ByVal grpHandle As Graphics, ByVal rctClip As Rectangle)

        'Return immediately if an update is in progress
        If [Global].ActuallyRunning AndAlso Not _isUpdating Then

            EventLogger.LogVerbose("DrawGraph.DoPaint()", "G")

            'If no data has been provided...
            If [Global].HasNoData Then
                ' With no data only a white clear is done; no offsets are updated, so the Scaled
                ' properties keep their previous values.
                grpHandle.Clear(Color.White)
                Return
            End If

            'Return if outside client area
            If rctClip.IsEmpty Then
                ' An empty clip is cleared to the current panel colour, WhiteSmoke on screen or
                ' white when printing, and logged as an error.
                grpHandle.Clear(_pnlArea.BackColor)
                EventLogger.LogError("DrawGraph.DoPaint()", "G")
                Return
            End If

            ' dblXMid and dblYMid become the pixel anchor passed to ScalePoints: the left and top
            ' of the white model rectangle in the fitted branches, or the middle of the padded
            ' area in the unzoomed one.
            Dim dblXMid As Double
            Dim dblYMid As Double
            Dim dblZoom As Double

            'Determine available drawing width and height
            Dim rctDraw As New Rectangle(rctClip.X + _pnlArea.DockPadding.Left,
                                         rctClip.Y + _pnlArea.DockPadding.Top,
                                         rctClip.Width - _pnlArea.DockPadding.Left - _pnlArea.DockPadding.Right,
                                         rctClip.Height - _pnlArea.DockPadding.Top - _pnlArea.DockPadding.Bottom)


            ' The full clip is kept, not the padded rctDraw, because Rescale measures y from the
            ' bottom of the whole area.
            _drawArea = rctClip
            ' Rectangle sizes are Integers, but / gives a Double, so a zero height yields infinity
            ' or NaN rather than an exception; the comparison below then falls to the
            ' height-limited branch.
            Dim dblDrawAspect As Double = rctDraw.Width / rctDraw.Height

            ' Nothing is drawn, not even the background, unless there is main or displaced data, a
            ' polygon or bends; ground and water alone do not start a paint.
            If (_drawData IsNot Nothing) OrElse
               (_drawDisplaced IsNot Nothing) OrElse
               Not [Global].NoDrawPolygon() OrElse
               Not [Global].NoDrawBends() Then

                'Calculate midpoints and zoom factor
                If ((_drawingWidth < 0.00000000000000001) And (_drawingHeight < 0.00000000000000001)) _
                    Or
                   ((_xFact < 0.00000000000000001) And (_yFact < 0.00000000000000001)) Then
                    ' With both extents or both factors near zero no fit is possible, so zoom 1 is
                    ' used and the anchor sits at the middle of the padded area.
                    dblZoom = 1
                    dblXMid = rctClip.Left + rctDraw.Width / 2
                    dblYMid = rctClip.Top + rctDraw.Height / 2
                Else
                    ' Example: clip 500x400 with padding 20 gives rctDraw 460x360 and ratio 1.28;
                    ' a 100x50 model with factors 1 has ratio 2, so width limits the zoom: 460/100
                    ' = 4.6, x anchors at 20 and y at 0.5*(360-230)+20 = 85, centring the
                    ' 230-pixel height.
                    If _aspectRatio > dblDrawAspect Then
                        ' If only the width or _xFact is near zero the height is fitted instead
                        ' and x is centred, which avoids dividing by a zero width.
                        If (_drawingWidth < 0.00000000000000001) Or (_xFact < 0.00000000000000001) Then
                            dblZoom = rctDraw.Height / (_yFact * _drawingHeight)
                            dblXMid = rctClip.Left + rctDraw.Width / 2
                        Else
                            dblZoom = rctDraw.Width / (_xFact * _drawingWidth)
                            dblXMid = rctClip.Left + _pnlArea.DockPadding.Left
                        End If
                        dblYMid =
                            _
                            rctClip.Top + 0.5 * (rctDraw.Height - dblZoom * (_yFact * _drawingHeight)) +
                            _pnlArea.DockPadding.Top
                    Else
                        ' Mirror of the width-limited case: height sets the zoom, y anchors at the
                        ' top padding and the scaled width is centred horizontally; a near-zero
                        ' height or _yFact falls back to fitting the width.
                        If (_drawingHeight < 0.00000000000000001) Or (_yFact < 0.00000000000000001) Then
                            dblZoom = rctDraw.Width / (_xFact * _drawingWidth)
                            dblYMid = rctClip.Top + rctDraw.Height / 2
                        Else
                            dblZoom = rctDraw.Height / (_yFact * _drawingHeight)
                            dblYMid = rctClip.Top + _pnlArea.DockPadding.Top
                        End If
                        dblXMid =
                            _
                            rctClip.Left + 0.5 * (rctDraw.Width - dblZoom * (_xFact * _drawingWidth)) +
                            _pnlArea.DockPadding.Left
                    End If
                End If

                'No zoom if inverted
                If _
                    (rctDraw.Height < 0) _
                    OrElse
                    (rctDraw.Width < 0) _
                    Then
                    ' When padding exceeds the clip size rctDraw has a negative side, and zoom 0
                    ' makes the white model rectangle zero-sized.
                    dblZoom = 0
                End If

                'Build drawing and try to scale it
                Try
                    'Use DrawData if doing pipes or displaced pipes
                    If [Global].Options.Pipe Then
                        'Scale main points
                        ScalePoints(_drawData, _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact, _drawingHeight,
                                    dblZoom)
                        'Scale additional points
                        If [Global].Options.Joint Then _
                            ScalePoints(_drawJoint(0), _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                        _drawingHeight, dblZoom)
                        ' Each optional layer uses the same anchor, factors, height and zoom as
                        ' the main points so markers line up with the pipe; slot 0 arrays go with
                        ' the undisplaced pipe.
                        If [Global].Options.Tee Then _
                            ScalePoints(_drawTee(0), _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                        _drawingHeight, dblZoom)
                        If [Global].Options.Connect Then _
                            ScalePoints(_drawConnect(0), _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                        _drawingHeight, dblZoom)
                        If [Global].Options.SIS Then _
                            ScalePoints(_drawSIS(0), _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact, _
                                        _drawingHeight, dblZoom)
                        If [Global].Options.EndPoint Then _
                            ScalePoints(_drawEndPoint(0), _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                        _drawingHeight, dblZoom)
                    End If

                    'Use DrawDisplaced is doing displaced pipes
                    If [Global].Options.DisplPipe Then
                        'Scale main points
                        ScalePoints(_drawDisplaced, _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                    _drawingHeight, dblZoom)
                        'Scale additional points
                        If [Global].Options.Joint Then _
                            ScalePoints(_drawJoint(1), _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                        _drawingHeight, dblZoom)
                        ' Slot 1 arrays carry the displaced positions of the same layers and are
                        ' only scaled when the displaced pipe is shown.
                        If [Global].Options.Tee Then _
                            ScalePoints(_drawTee(1), _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                        _drawingHeight, dblZoom)
                        If [Global].Options.Connect Then _
                            ScalePoints(_drawConnect(1), _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                        _drawingHeight, dblZoom)
                        If [Global].Options.SIS Then _
                            ScalePoints(_drawSIS(1), _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact, _
                                        _drawingHeight, dblZoom)
                        If [Global].Options.EndPoint Then _
                            ScalePoints(_drawEndPoint(1), _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                        _drawingHeight, dblZoom)

                        ' Only needed when the normal pipe is off, since with Pipe on _drawData
                        ' has already been scaled above.
                        If _
                            Not [Global].Options.Pipe And
                            ([Global].Options.Node Or [Global].Options.Element) _
                            Then
                            ' Allow displaced pipe to draw nodes
                            ScalePoints(_drawData, _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                        _drawingHeight, dblZoom)
                        End If
                    End If

                    'Scale supports
                    If ([Global].Options.Pipe Or [Global].Options.DisplPipe) AndAlso [Global].Options.Support Then _
                        ScalePoints(_drawSupport, _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact, _
                                    _drawingHeight, dblZoom)

                    'Scale polygon
                    If [Global].Options.Polygon Then _
                        ScalePoints([Global].DrawPolygon, _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                    _drawingHeight, dblZoom)

                    'Scale bends
                    If [Global].Options.Bend Then _
                        ScaleBends(_xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact, _drawingHeight, dblZoom)

                    'Scale ground
                    If [Global].Options.Ground Then _
                        ScalePoints([Global].DrawGround, _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                    _drawingHeight, dblZoom)

                    'Scale water
                    If [Global].Options.Water Then _
                        ScalePoints([Global].DrawWater, _xMin, _yMin, dblXMid, dblYMid, _xFact, _yFact,
                                    _drawingHeight, dblZoom)

                    ' From the example above: offsetX 20, widthX 460, offsetY 85 and widthY 230,
                    ' all relative to the clip origin.
                    _offsetX = CSng(dblXMid - rctClip.Left)
                    _widthX = CSng(_xFact * _drawingWidth * dblZoom)
                    _offsetY = CSng(dblYMid - rctClip.Top)
                    _widthY = CSng(_yFact * _drawingHeight * dblZoom)

                    ' Printing skips both fills so the page keeps its own background; on screen
                    ' the panel area is filled with the back colour and the model rectangle drawn
                    ' white over it.
                    If _pnlArea.Text <> "Print" Then
                        Using brBack As New SolidBrush(_pnlArea.BackColor)
                            grpHandle.FillRectangle(brBack, _pnlArea.DisplayRectangle)
                        End Using
                        grpHandle.FillRectangle(Brushes.White, _offsetX, _offsetY, _widthX, _widthY)
                    End If

                Catch ex As OverflowException
                    ' Any error while scaling stops the paint before plotting, because some arrays
                    ' may already be scaled and others not; an overflow is reported as zooming in
                    ' too far.
                    DrawError(grpHandle, _pnlArea.Size, "Zoomed in too far!" & vbCrLf & "Please zoom out...")
                    Return
                Catch ex As Exception
                    DrawError(grpHandle, _pnlArea.Size, ex.Message)
                    Return
                End Try

                ' Plotting has its own Try, so a failure in one layer shows the message over
                ' whatever was already drawn; layers are drawn in order, pipes first and water
                ' last, with later layers over earlier ones.
                Try
                    'Plot pipes
                    If [Global].Options.Pipe Then
                        'Plot normal pipe
                        PlotPipe(grpHandle, _drawData, False)

                        'Plot additional points
                        If [Global].Options.Joint Then _
                            PlotAdditional(DrawPoint.Joints, grpHandle, imlIcons, _drawJoint(0))
                        If [Global].Options.Tee Then _
                            PlotAdditional(DrawPoint.Tees, grpHandle, imlIcons, _drawTee(0))
                        If [Global].Options.Connect Then _
                            PlotAdditional(DrawPoint.Connects, grpHandle, imlIcons, _drawConnect(0))
                        If [Global].Options.SIS Then _
                            PlotAdditional(DrawPoint.SISPoints, grpHandle, imlIcons, _drawSIS(0))
                        If [Global].Options.EndPoint Then _
                            PlotAdditional(DrawPoint.EndPoints, grpHandle, imlIcons, _drawEndPoint(0))
                    End If

                    'Plot displaced pipes
                    If [Global].Options.DisplPipe Then
                        'Plot normal pipe
                        PlotPipe(grpHandle, _drawDisplaced, True)

                        'Plot additional points
                        If [Global].Options.Joint Then _
                            PlotAdditional(DrawPoint.Joints, grpHandle, imlIcons, _drawJoint(1))
                        If [Global].Options.Tee Then _
                            PlotAdditional(DrawPoint.Tees, grpHandle, imlIcons, _drawTee(1))
                        If [Global].Options.Connect Then _
                            PlotAdditional(DrawPoint.Connects, grpHandle, imlIcons, _drawConnect(1))
                        If [Global].Options.SIS Then _
                            PlotAdditional(DrawPoint.SISPoints, grpHandle, imlIcons, _drawSIS(1))
                        If [Global].Options.EndPoint Then _
                            PlotAdditional(DrawPoint.EndPoints, grpHandle, imlIcons, _drawEndPoint(1))
                    End If

                    'Plot nodes, elems & supports
                    If [Global].Options.Pipe Or [Global].Options.DisplPipe Then
                        ' Supports, node numbers and element numbers are plotted once for either
                        ' pipe mode, and nodes and elements always use the _drawData positions.
                        If [Global].Options.Support Then _
                            PlotAdditional(DrawPoint.Supports, grpHandle, imlIcons, _drawSupport)
                        If [Global].Options.Node Then _
                            PlotNodes(grpHandle, _drawData)
                        If [Global].Options.Element Then _
                            PlotElems(grpHandle, _drawData)
                    End If

                    'Plot bends
                    If [Global].Options.Bend Then _
                        PlotBend(grpHandle)

                    'Plot polygon
                    If [Global].Options.Polygon Then _
                        PlotPoly(grpHandle)

                    'Plot ground and water
                    If [Global].Options.Ground Then _
                        PlotGroundWater(grpHandle, [Global].DrawGround, True)
                    If [Global].Options.Water Then _
                        PlotGroundWater(grpHandle, [Global].DrawWater, False)

                Catch ex As OverflowException
                    DrawError(grpHandle, _pnlArea.Size, "Zoomed in too far!" & vbCrLf & "Please zoom out...")
                Catch ex As Exception
                    DrawError(grpHandle, _pnlArea.Size, ex.Message)
                End Try

            End If

        End If

    End Sub

#End Region

#Region "Print"

    'Print routine
    'Called from the toobar Print button, and the print preview toolbar
    Public Sub Print(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)

        ' Intended for a PrintPage event; PrintOffset, PrintSize and PrintPadding should be set
        ' beforehand because the clip rectangle is built from the print panel.
        EventLogger.LogInfo("DrawGraph.Print()", "G")

        'Required for positioning
        _pnlArea.Location = _pnlPrint.Location
        _pnlArea.Size = _pnlPrint.Size
        _pnlArea.DockPadding.All = _pnlPrint.DockPadding.All
        _pnlArea.DockPadding.Bottom = _pnlPrint.DockPadding.Bottom
        _pnlArea.DockPadding.Top = _pnlPrint.DockPadding.Top
        _pnlArea.DockPadding.Left = _pnlPrint.DockPadding.Left
        _pnlArea.DockPadding.Right = _pnlPrint.DockPadding.Right
        ' "Print" makes DoPaint skip the background fills; _pnlArea keeps the print geometry until
        ' the next Paint restores the screen values.
        _pnlArea.Text = "Print"
        _pnlArea.Enabled = True
        ' Also used as the clear colour when the print clip is empty.
        _pnlArea.BackColor = Color.White

        'Draw
        DoPaint(sender, e.Graphics, New Rectangle(_pnlPrint.Location, _pnlPrint.Size))

    End Sub

#End Region

#Region "Rescale"

    'Determine if rectangle on screen can be scaled
    Private Function Rescale() As Boolean

        'No valid graph exists. Can not determine graph width or height.
        'This also prevents divide by zero (_widthX or _widthY are zero)
        If [Global].HasNoData Then
            Return False
        End If

        EventLogger.LogVerbose("DrawGraph.Rescale()", "G")

        'If width or height of drawn rectangle is less than a pixel then abort
        If _pntMouse(0).X - _pntMouse(1).X = 0 Then Return False
        If _pntMouse(0).Y - _pntMouse(1).Y = 0 Then Return False

        ' Holds the far model edge, computed from the old origin before the origin is moved.
        Dim dblPrev As Double

        ' Example: origin 0, width 100, offsetX 20, widthX 460 and a drag from x 135 to 250 give a
        ' right edge at 230/460*100 = 50 and a new origin at 115/460*100 = 25, so the width
        ' becomes 25.
        If Math.Abs(_widthX) > 0.00000000000000001 Then
            'Recalculate new origin and width of model
            dblPrev = _xMin + (Math.Max(_pntMouse(0).X, _pntMouse(1).X) - _offsetX) / _widthX * _drawingWidth
            ' The origin must change after dblPrev is computed; reversing the order would shift
            ' the right edge. DataWidth is assigned through the property so the aspect ratio is
            ' refreshed.
            _xMin += (Math.Min(_pntMouse(0).X, _pntMouse(1).X) - _offsetX) / _widthX * _drawingWidth
            DataWidth = dblPrev - _xMin
        End If

        ' Screen y is flipped against the clip height, so the upper mouse corner gives the far
        ' model edge and the lower corner the new origin.
        If Math.Abs(_widthY) > 0.00000000000000001 Then
            'Recalculate new origin and height of model
            dblPrev =
                _yMin +
                ((_drawArea.Height - Math.Min(_pntMouse(0).Y, _pntMouse(1).Y)) - _offsetY) /
                _widthY * _drawingHeight
            ' Example: height 50, clip height 400, offsetY 85, widthY 230 and a drag from y 100 to
            ' 200 give a top edge at 215/230*50 ≈ 46.7 and a new origin at 115/230*50 = 25, a new
            ' height of about 21.7.
            _yMin +=
                ((_drawArea.Height - Math.Max(_pntMouse(0).Y, _pntMouse(1).Y)) - _offsetY) /
                _widthY * _drawingHeight
            DataHeight = dblPrev - _yMin
        End If

        'Display graph
        Invalidate()
        ' Lets the repaint run before MouseUp raises ZoomByMouse; True is returned once the
        ' rectangle has a nonzero size, even when a scaled width or height of zero left that
        ' direction unchanged.
        Application.DoEvents()

        'Success!
        Return True

    End Function

#End Region

#End Region


End Class
