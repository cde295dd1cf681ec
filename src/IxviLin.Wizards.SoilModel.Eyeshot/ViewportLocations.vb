' A WinForms Eyeshot viewport that adds keyboard view shortcuts, single-axis camera rotation and
' click-based zooming to the base viewport, driven by two Infragistics toolbars it builds itself.
' Toolbar clicks set ActionMode together with a private zoom or rotate sub-mode, and the matching
' cursor is loaded and cached on first use. The mouse-down handler records the press point and
' resets the rotation baseline. Mouse moves then either rotate the camera through SetRotation or
' go to the base class. The mouse-up handler applies Plus, Minus, Multi and Window zooms at the
' recorded press point. SetToolBarManager must be called to get any toolbar at all.
Imports System.Drawing
Imports System.Windows.Forms

Imports IxviLin.Common.Visualisation3d.Eyeshot
Imports Infragistics.Win.UltraWinToolbars
Imports devDept.Geometry
Imports devDept.Graphics
Imports devDept.Eyeshot


Public Class ViewPortLocations
  Inherits ViewportBasic

  ''' <summary>
  ''' Assigned only through SetToolBarManager; InitializeToolbars reads it, so it must be set before
  ''' the toolbars are built.
  ''' </summary>
  Private _toolbarManager As UltraToolbarsManager
  ''' <summary>
  ''' Point.Empty until the first mouse-down, and the move and mouse-up handlers treat Empty as "no
  ''' press recorded"; a press exactly at (0,0) is therefore indistinguishable from no press.
  ''' </summary>
  Private _lastMouseDownPoint As System.Drawing.Point

  ''' <summary>
  ''' Starts at 0, which matches no RotateMode member, so before any rotate tool is clicked
  ''' SetRotation returns at once and moves fall through to the base class.
  ''' </summary>
  Private _currentRotateMode As ViewPortLocations.RotateMode
  ''' <summary>
  ''' Angle already applied during the current drag, so each move rotates the camera only by the
  ''' difference from the previous move.
  ''' </summary>
  Private _previousRotate As Double
  Private ReadOnly _listOfRotations As New List(Of Double)
  ''' <summary>
  ''' Starts at 0, which matches no ZoomMode member, so a left mouse-up in Zoom mode does nothing
  ''' until a zoom tool has been clicked.
  ''' </summary>
  Private _currentZoomMode As ViewPortLocations.ZoomMode
  ''' <summary>
  ''' Filled lazily by GetCachedCursor, so each cursor resource is loaded at most once per control.
  ''' </summary>
  Private _zoomPlusCursor, _zoomMinusCursor, _rotateXCursor, _rotateYCursor, _rotateZCursor As Cursor

#Region "Initialization"
  Public Sub New()
    MyBase.New()
  End Sub
#End Region

#Region "Viewport Settings"
  ''' <summary>
  ''' Only Up and Down are reported as input keys, so they reach the key handlers instead of being
  ''' used for focus navigation; Delete and every other key get False.
  ''' </summary>
  Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
    Select Case keyData
      Case Keys.Up, Keys.Down,
           Keys.Delete
        If keyData = Keys.Delete Then Return False
        Return True
      Case Else
        Return False
    End Select
  End Function

  ''' <summary>
  ''' The base class gets the key first, and the view shortcuts run only when it leaves the event
  ''' unhandled.
  ''' </summary>
  Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
    MyBase.OnKeyDown(e)

    If Not e.Handled Then
      Select Case e.KeyCode
        Case Keys.F
          e.Handled = True
          SetView(viewType.Front)
          Invalidate()
        Case Keys.T
          e.Handled = True
          SetView(viewType.Top)
          Invalidate()
        Case Keys.S
          e.Handled = True
          SetView(viewType.Left)
          Invalidate()
        Case Keys.M
          e.Handled = True
          SetView(viewType.Isometric)
          ZoomFit()
          ' Shifts the fitted view 10 pixels horizontally; the ZoomFit toolbar button repeats this
          ' same pan so both give the same framing.
          PanCamera(New Point(0, 0), New Point(-10, 0))
          Invalidate()
      End Select
    End If
  End Sub

  ''' <summary>
  ''' The centre is rounded by CInt, which rounds halves to even: bounds at (10,20) sized 100x50
  ''' give (60,45), while a width of 5 adds 2.5, which rounds to 2.
  ''' </summary>
  Private Shared Function GetCenterOfRectangle(ByRef bounds As Rectangle) As Point
    Dim center = bounds.Location
    center.X = CInt(center.X + bounds.Width / 2)
    center.Y = CInt(center.Y + bounds.Height / 2)
    Return center
  End Function

  ''' <summary>
  ''' Delete is swallowed without calling the base class, and C, V and X are marked handled and
  ''' suppressed; only the remaining keys reach the base handler.
  ''' </summary>
  Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
    If e.KeyCode <> Keys.Delete Then
      If (e.KeyCode = Keys.C Or e.KeyCode = Keys.V) Or e.KeyCode = Keys.X Then
        e.Handled = True
        e.SuppressKeyPress = True

      Else
        MyBase.OnKeyUp(e)
      End If
    End If
  End Sub


  ''' <summary>
  ''' Only left presses reach the base class, so other buttons never start a base drag; the press
  ''' point is still recorded for any button.
  ''' </summary>
  Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
    If e.Button = MouseButtons.Left Then MyBase.OnMouseDown(e)

    ' Re-assigning the sub-mode runs the property setter again, which restores the X, Y or Z
    ' rotate cursor after the base handler may have changed it.
    If ActionMode = actionType.Rotate Then CurrentRotateMode = _currentRotateMode

    _lastMouseDownPoint = e.Location

    ' A new drag starts from a zero baseline, because SetRotation measures the angle from this
    ' press point rather than from the previous move.
    _previousRotate = 0
  End Sub

  Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
    MyBase.OnMouseWheel(e)
  End Sub

  ''' <summary>
  ''' The view-cube area always goes straight to the base class, whatever the action mode is.
  ''' </summary>
  Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
    If ViewCubeIcon.Contains(e.Location) Then
      MyBase.OnMouseMove(e)
      Return
    End If

    Select Case ActionMode
      Case actionType.Zoom, actionType.Rotate
        If e.Button = MouseButtons.Left Then

          ' An empty point means no press was recorded, so the move is left to the base class.
          If _lastMouseDownPoint <> Point.Empty Then
            Dim currentPoint = New Point(e.X, e.Y)
            If Me.ActionMode = actionType.Rotate Then
              Select Case _currentRotateMode
                ' Axis-locked modes use SetRotation with the original press point each time, while
                ' Free rotation keeps the base class's own rotation.
                Case RotateMode.X, RotateMode.Y, RotateMode.Z
                  SetRotation(_lastMouseDownPoint, currentPoint, _currentRotateMode)
                Case Else
                  MyBase.OnMouseMove(e)
              End Select
            Else
              If ActionMode = actionType.Zoom Then
                ' Multi zoom is done by the base drag, while in Plus and Minus modes moves are not
                ' forwarded and the zoom happens on mouse up.
                If _currentZoomMode = ZoomMode.Multi Then
                  MyBase.OnMouseMove(e)
                Else
                  ' A DragSize rectangle centred on the press point: with a 4x4 drag size and a
                  ' press at (100,100) it spans 98 to 101 on both axes, and Contains excludes the
                  ' right and bottom edges.
                  Dim rect = New Rectangle(_lastMouseDownPoint, SystemInformation.DragSize)
                  rect.X = CInt(rect.X - SystemInformation.DragSize.Width / 2.0)
                  rect.Y = CInt(rect.Y - SystemInformation.DragSize.Height / 2.0)
                  If rect.Contains(currentPoint) Then
                    If AllowedActions = AllowedActions.All Then
                      If ActionMode = actionType.SelectByPick OrElse ActionMode = actionType.SelectByBox Then
                        ActionMode = actionType.SelectByBox
                        MyBase.OnMouseMove(e)
                        Return
                      End If
                    End If
                    If Me.ActionMode = actionType.Rotate Then
                      SetRotation(_lastMouseDownPoint, currentPoint, RotateMode.X)
                    End If
                  End If
                End If
              End If
            End If
          Else
            MyBase.OnMouseMove(e)
          End If
        Else
          MyBase.OnMouseMove(e)
          Exit Select
        End If
      Case Else
        MyBase.OnMouseMove(e)
        Exit Select
    End Select
  End Sub


#End Region

#Region "Protected Functions"

  ''' <summary>
  ''' Only AllowedActions.All starts in pick selection; MoveAround and every other value start with
  ''' no action.
  ''' </summary>
  Protected Overrides Sub SetViewportDefaults()
    ' Set control specifics
    Select Case Me.AllowedActions
      Case AllowedActions.MoveAround
        ActionMode = actionType.None
      Case AllowedActions.All
        ActionMode = actionType.SelectByPick

      Case Else
        ActionMode = actionType.None
    End Select


    Camera.ProjectionMode = projectionType.Orthographic
    DisplayMode = displayType.Rendered
    Light2.Color = Color.White
    Light2.Specular = Color.White
    Light3.Color = Color.White
    Light3.Specular = Color.White
    OriginSymbol.Visible = False
    Grid.Visible = False
  End Sub

  ''' <summary>
  ''' ByRef has no effect here because the reference is only stored; each call builds and adds a new
  ''' pair of toolbars to the given manager.
  ''' </summary>
  Public Sub SetToolBarManager(ByRef toolbarManager As UltraToolbarsManager)
    _toolbarManager = toolbarManager
    InitializeToolbars()
  End Sub


#End Region

#Region "Private functions"

  ''' <summary>
  ''' The factor is passed straight to ZoomCamera: mouse-up uses 50 for Plus, -50 for Minus and 2
  ''' for a Multi or Window click.
  ''' </summary>
  Private Sub SetZoomRectangle(ByRef centerPoint As Point, zoomFactor As Integer)
    ZoomCamera(centerPoint, zoomFactor)
    AdjustNearAndFarPlanes()
    Invalidate()
  End Sub

  ''' <summary>
  ''' Converts a screen drag into an angle about one scene axis as it appears in the current view,
  ''' then applies only the change since the last call for this drag.
  ''' </summary>
  Private Sub SetRotation(ByRef startPoint As Point, ByRef currentPoint As Point, rotationMode As ViewPortLocations.RotateMode)
    'set local system of the rotation axes
    Dim rotAxis As Vector3D
    Select Case rotationMode
      Case ViewPortLocations.RotateMode.X
        rotAxis = Vector3D.AxisX
      Case ViewPortLocations.RotateMode.Y
        rotAxis = Vector3D.AxisY
      Case ViewPortLocations.RotateMode.Z
        rotAxis = Vector3D.AxisZ
      Case Else
        Return
    End Select
    Dim rotateAxisLocal As Vector3D = Me.GetLocalAxisInViewPortSystem(rotAxis)
    ' Rotating the components and dropping Z gives a 2D screen direction for the axis; if its X
    ' and Y are both zero, the fallback (0,1) keeps Normalize away from a zero vector.
    Dim zAxis As New Vector3D(rotateAxisLocal.Y, rotateAxisLocal.Z, rotateAxisLocal.X)
    If zAxis.X = 0 AndAlso zAxis.Y = 0 Then zAxis.Y = 1
    zAxis.Z = 0
    zAxis.Normalize()

    ' Screen Y grows downward, so the Y difference is reversed to give an upward-positive movement
    ' vector.
    Dim yMovement As New Vector3D((currentPoint.X - startPoint.X), (startPoint.Y - currentPoint.Y), 0)

    'check movement vector is not [0,0,0]
    If yMovement.Length = 0 Then Return

    'Compute angle between rotAxis and vector connecting the 2 screen points.
    Dim yMovementLocal As Double = yMovement.Length
    ' Length times the sine of the angle between the drag and the axis direction is the part of
    ' the drag perpendicular to the axis, so a drag along the axis rotates nothing.
    yMovementLocal *= Math.Sin(yMovement.AngleInXY - zAxis.AngleInXY)

    ' Extent of the display along the axis direction; for direction (1,0) on an 800 px wide
    ' display it is 800.
    Dim viewPortDiagonal As Double = Math.Sqrt(Math.Pow(zAxis.X * Me.DisplayRectangle.Width, 2) + Math.Pow(zAxis.Y * Me.DisplayRectangle.Height, 2))

    ' A drag across the full extent gives 360; with direction (1,0), width 800 and a 200 px upward
    ' drag, the sine is 1 and the angle is 200/800*360 = 90.
    Dim rotationAngle As Double = 360 * (yMovementLocal / viewPortDiagonal)

    ' Composing with the delta rather than the total stops a rotation from being applied again on
    ' every mouse move.
    Camera.Rotation = Camera.Rotation * New Quaternion(rotateAxisLocal, rotationAngle - _previousRotate)
    _previousRotate = rotationAngle
    AdjustNearAndFarPlanes()
    Invalidate()
  End Sub

  ''' <summary>
  ''' Handled as an event, so it runs alongside the base mouse-up processing rather than replacing
  ''' it.
  ''' </summary>
  Private Sub ViewPortLocations_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp

    _listOfRotations.Clear()
    ' Releasing another button only re-applies the current sub-mode, which resets the zoom or
    ' rotate cursor.
    If e.Button <> MouseButtons.Left Then
      If ActionMode = actionType.Zoom Then CurrentZoomMode = _currentZoomMode
      If ActionMode = actionType.Rotate Then CurrentRotateMode = _currentRotateMode
    Else
      Select Case ActionMode
        Case actionType.Zoom, actionType.ZoomWindow
          Select Case CurrentZoomMode
            Case ZoomMode.Minus
              ' Plus and Minus zoom at the press point, not the release point, and zoom whether or
              ' not the mouse moved in between.
              SetZoomRectangle(_lastMouseDownPoint, -50)
            Case ZoomMode.Plus
              SetZoomRectangle(_lastMouseDownPoint, 50)
            Case ZoomMode.Multi, ViewPortLocations.ZoomMode.Window
              ' Multi and Window zoom here only when the release falls inside the drag rectangle
              ' around the press, meaning a click rather than a drag.
              If e.Button = MouseButtons.Left AndAlso Not (_lastMouseDownPoint = Point.Empty) Then
                Dim currentPoint = New Point(e.X, e.Y)
                Dim rect = New Rectangle(_lastMouseDownPoint, SystemInformation.DragSize)
                rect.X = CInt(rect.X - SystemInformation.DragSize.Width / 2.0)
                rect.Y = CInt(rect.Y - SystemInformation.DragSize.Height / 2.0)
                If rect.Contains(currentPoint) Then
                  SetZoomRectangle(_lastMouseDownPoint, 2)
                End If
              End If

          End Select
      End Select

    End If
  End Sub

  ''' <summary>
  ''' Builds a line from the origin to the vector and turns it by the camera rotation, so the line's
  ''' end point is the vector expressed in the viewport's orientation.
  ''' </summary>
  Private Function GetLocalAxisInViewPortSystem(ByRef localRotVector As Vector3D) As Vector3D
    Dim locNewPos = New devDept.Eyeshot.Entities.Line(0, 0, 0, localRotVector.X, localRotVector.Y, localRotVector.Z)
    With locNewPos
      .Color = Color.Black
      .ColorMethod = devDept.Eyeshot.Entities.colorMethodType.byLayer
    End With

    'arrange transformation from scene coord syst to viewPort coord syst
    Dim viewPortTransform As New Transformation
    Dim rotAxis As Vector3D = Nothing
    Dim angle As Double
    ' The camera quaternion is read back as an axis and an angle; the angle is converted from
    ' degrees before it is used in the Transformation.
    Camera.Rotation.ToAxisAngle(rotAxis, angle)

    ' When the reported axis is not valid, a 90 degree turn about Z is applied instead of the
    ' camera rotation.
    If rotAxis.IsValid Then
      viewPortTransform.Rotation(Utility.DegToRad(angle), New Vector3D(rotAxis.X, rotAxis.Y, rotAxis.Z))
    Else
      viewPortTransform.Rotation(Utility.DegToRad(90), Vector3D.AxisZ)
    End If
    locNewPos.TransformBy(viewPortTransform)

    Return New Vector3D(locNewPos.EndPoint.X, locNewPos.EndPoint.Y, locNewPos.EndPoint.Z)
  End Function


#End Region


#Region "ToolBar initialisation"
  ''' <summary>
  ''' Wordt één keer aangeroepen
  ''' </summary>
  Protected Sub InitializeToolbars()

    ' Create the Mode toolbar
    Dim toolbarMode As New UltraToolbar("toolbarMode")
    toolbarMode.DockedPosition = DockedPosition.Top
    toolbarMode.Text = "Mode"
    With toolbarMode.Settings
      .AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
      .AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
    End With

    Dim optionSetMode As New OptionSet("Mode")
    optionSetMode.AllowAllUp = False

    Dim modePan As New StateButtonTool("ModePan")
    modePan.SharedProps.Caption = "Pan"
    modePan.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.Move
    AddHandler modePan.ToolClick, AddressOf OnToolModeClicked

    Dim modeRotate As New StateButtonTool("ModeRotate")
    modeRotate.SharedProps.Caption = "Rotate"
    modeRotate.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.RepeatHS
    AddHandler modeRotate.ToolClick, AddressOf OnToolModeClicked

    Dim modeRotateX As New StateButtonTool("ModeRotateX")
    modeRotateX.SharedProps.Caption = "Rotate X-axis"
    modeRotateX.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.RotateX
    AddHandler modeRotateX.ToolClick, AddressOf OnToolModeClicked

    Dim modeRotateY As New StateButtonTool("ModeRotateY")
    modeRotateY.SharedProps.Caption = "Rotate Y-axis"
    modeRotateY.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.RotateY
    AddHandler modeRotateY.ToolClick, AddressOf OnToolModeClicked

    Dim modeRotateZ As New StateButtonTool("ModeRotateZ")
    modeRotateZ.SharedProps.Caption = "Rotate Z-axis"
    modeRotateZ.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.RotateZ
    AddHandler modeRotateZ.ToolClick, AddressOf OnToolModeClicked
    Dim modeSelectRegion As New StateButtonTool("ModeSelectRegion")
    modeSelectRegion.SharedProps.Caption = "Select Region"
    modeSelectRegion.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.Selection
    AddHandler modeSelectRegion.ToolClick, AddressOf OnToolModeClicked

    Dim modeSelectPick As New StateButtonTool("ModeSelectPick")
    modeSelectPick.SharedProps.Caption = "Select"
    modeSelectPick.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.SelectPick
    ' Pick selection starts checked when bit 2 of AllowedActions is set; otherwise No action
    ' starts checked, so exactly one of the two starts checked.
    If (CInt(AllowedActions) And 2) = 2 Then
      modeSelectPick.Checked = True
    End If
    AddHandler modeSelectPick.ToolClick, AddressOf OnToolModeClicked

    Dim modeNone As New StateButtonTool("ModeNone")
    modeNone.SharedProps.Caption = "No action"
    modeNone.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.cursor
    If (CInt(AllowedActions) And 2) <> 2 Then
      modeNone.Checked = True
    End If
    AddHandler modeNone.ToolClick, AddressOf OnToolModeClicked


    ' Create the Zoom  toolbar
    Dim toolbarZoom As New UltraToolbar("toolbarZoom")
    toolbarZoom.DockedPosition = DockedPosition.Top
    toolbarZoom.Text = "Zoom"
    With toolbarZoom.Settings
      .AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
      .AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
    End With

    Dim optionSetZoom As New OptionSet("Zoom")
    optionSetZoom.AllowAllUp = False

    Dim zoomPlus As New StateButtonTool("ZoomPlus")
    zoomPlus.SharedProps.Caption = "Zoom in"
    zoomPlus.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.ZoomPlus3
    AddHandler zoomPlus.ToolClick, AddressOf OnToolZoomClicked

    Dim zoomMinus As New StateButtonTool("ZoomMinus")
    zoomMinus.SharedProps.Caption = "Zoom out"
    zoomMinus.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.ZoomMinus3
    AddHandler zoomMinus.ToolClick, AddressOf OnToolZoomClicked


    Dim zoomMulti As New StateButtonTool("ZoomMulti")
    zoomMulti.SharedProps.Caption = "Zoom in/out"
    zoomMulti.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.ZoomMulti3
    AddHandler zoomMulti.ToolClick, AddressOf OnToolZoomClicked

    Dim zoomWindow As New StateButtonTool("ZoomWindow")
    zoomWindow.SharedProps.Caption = "Zoom window"
    zoomWindow.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.ZoomWindow
    AddHandler zoomWindow.ToolClick, AddressOf OnToolZoomClicked

    Dim zoomFitTool As New ButtonTool("ZoomFit")
    zoomFitTool.SharedProps.Caption = "Zoom fit"
    zoomFitTool.SharedProps.AppearancesSmall.Appearance.Image = My.Resources.ZoomFit
    AddHandler zoomFitTool.ToolClick, AddressOf OnToolZoomClicked

    '' Add tools
    With _toolbarManager.Tools
      ' Every tool is added to the manager's collection before it is placed on a toolbar and
      ' before its option set key is assigned.
      .Add(modeNone)
      .Add(modeSelectPick)
      .Add(modeSelectRegion)
      .Add(modeRotate)

      .Add(modeRotateX)
      .Add(modeRotateY)
      .Add(modeRotateZ)

      .Add(modePan)
      .Add(zoomPlus)
      .Add(zoomMinus)
      .Add(zoomMulti)
      .Add(zoomWindow)
      .Add(zoomFitTool)
    End With

    With _toolbarManager.OptionSets
      .Add(optionSetMode)
      .Add(optionSetZoom)
    End With

    ' The zoom state buttons also join the Mode option set, so one choice among all mode and zoom
    ' buttons stays pressed; no tool is given the Zoom option set, and ZoomFit is a plain button
    ' outside both.
    modeNone.OptionSetKey = "Mode"
    modeSelectRegion.OptionSetKey = "Mode"
    modeSelectPick.OptionSetKey = "Mode"
    modeRotate.OptionSetKey = "Mode"
    modeRotateX.OptionSetKey = "Mode"
    modeRotateY.OptionSetKey = "Mode"
    modeRotateZ.OptionSetKey = "Mode"
    modePan.OptionSetKey = "Mode"
    zoomPlus.OptionSetKey = "Mode"
    zoomMinus.OptionSetKey = "Mode"
    zoomMulti.OptionSetKey = "Mode"
    zoomWindow.OptionSetKey = "Mode"

    With toolbarMode.Tools
      .Add(modeNone)
      .Add(modeSelectPick)
      .Add(modeSelectRegion)
      .Add(modeRotate)

      .Add(modeRotateX)
      .Add(modeRotateY)
      .Add(modeRotateZ)
      .Add(modePan)
    End With

    With toolbarZoom.Tools
      .Add(zoomPlus)
      .Add(zoomMinus)
      .Add(zoomMulti)
      .Add(zoomWindow)
      .Add(zoomFitTool)
    End With

    toolbarMode.Settings.PaddingBottom = 2
    toolbarMode.Settings.ToolSpacing = 2
    toolbarZoom.Settings.PaddingBottom = 2
    toolbarZoom.Settings.ToolSpacing = 2

    With Me._toolbarManager
      .Toolbars.Add(toolbarMode)
      .Toolbars.Add(toolbarZoom)
    End With

    ' Both toolbars share row 0 in columns 0 and 1, so Mode sits left of Zoom.
    toolbarMode.DockedRow = 0
    toolbarZoom.DockedRow = 0

    toolbarMode.DockedColumn = 0
    toolbarZoom.DockedColumn = 1
  End Sub

  ''' <summary>
  ''' gets or sets current zoom mode for a left mouse button down action it also selects the correct cursor
  ''' </summary>
  ''' <value>
  ''' Contains all zoom modes allowed
  ''' </value>
  Private Property CurrentZoomMode As ViewPortLocations.ZoomMode
    Get
      Return _currentZoomMode
    End Get
    Set
      _currentZoomMode = Value
      ' Only Plus and Minus change the cursor; Multi and Window keep whatever cursor is already
      ' shown.
      Select Case Value
        Case ZoomMode.Plus
          Cursor = GetCachedCursor(_zoomPlusCursor, "ZoomPlus.cur")
        Case ZoomMode.Minus
          Cursor = GetCachedCursor(_zoomMinusCursor, "ZoomMinus.cur")
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Free leaves the cursor unchanged; X, Y and Z each load their own rotate cursor.
  ''' </summary>
  Private WriteOnly Property CurrentRotateMode As ViewPortLocations.RotateMode

    Set
      _currentRotateMode = Value
      Select Case (Value)
        Case RotateMode.X
          Cursor = GetCachedCursor(_rotateXCursor, "RotateX.cur")
        Case RotateMode.Y
          Cursor = GetCachedCursor(_rotateYCursor, "RotateY.cur")
        Case RotateMode.Z
          Cursor = GetCachedCursor(_rotateZCursor, "RotateZ.cur")
      End Select
    End Set
  End Property

  ''' <summary>
  ''' The cache field is passed ByRef, so the first call stores the new cursor in it and later calls
  ''' return that same instance.
  ''' </summary>
  Private Function GetCachedCursor(ByRef cached As Cursor, name As String) As Cursor
    ' Cursor(Type, String) loads the cursor from a manifest resource whose name is taken relative
    ' to this type's namespace.
    If cached Is Nothing Then cached = New Cursor(Me.[GetType](), name)
    Return cached
  End Function

  Private Sub OnToolZoomClicked(sender As Object, e As ToolClickEventArgs)
    If Not IsNothing(e.Tool) Then
      ' Not binds tighter than And, so this returns when bit 1 of AllowedActions is clear: value 2
      ' gives (Not 2) And 1 = 1 and returns, value 3 gives 0 and continues.
      If (Not CInt(AllowedActions) And 1) <> 0 Then
        Return
      End If
      Select Case e.Tool.Key
        Case "ZoomPlus"
          Me.ActionMode = actionType.Zoom
          Me.CurrentZoomMode = ZoomMode.Plus
        Case "ZoomMinus"
          Me.ActionMode = actionType.Zoom
          Me.CurrentZoomMode = ZoomMode.Minus
        Case "ZoomMulti"
          Me.ActionMode = actionType.Zoom
          Me.CurrentZoomMode = ZoomMode.Multi
        Case "ZoomWindow"
          Me.ActionMode = actionType.ZoomWindow
          Me.CurrentZoomMode = ZoomMode.Window
        Case "ZoomFit"
          ZoomFit()
          ' Uses the same zoom fit and 10 pixel pan as the M key.
          PanCamera(New Point(0, 0), New Point(-10, 0))
      End Select
      Invalidate()
    End If
  End Sub

  Private Sub OnToolModeClicked(sender As Object, e As ToolClickEventArgs)
    If Not IsNothing(e.Tool) Then
      If (Not CInt(AllowedActions) And 1) <> 0 Then
        Return
      End If
      Select Case e.Tool.Key
        Case "ModePan"
          Me.ActionMode = actionType.Pan
        Case "ModeRotate"
          Me.ActionMode = actionType.Rotate
          Me.CurrentRotateMode = RotateMode.[Free]
        Case "ModeRotateX"
          Me.ActionMode = actionType.Rotate
          Me.CurrentRotateMode = RotateMode.X
        Case "ModeRotateY"
          Me.ActionMode = actionType.Rotate
          Me.CurrentRotateMode = RotateMode.Y

        Case "ModeRotateZ"
          Me.ActionMode = actionType.Rotate
          Me.CurrentRotateMode = RotateMode.Z
        Case "ModeSelectRegion"
          ' Selection modes need bit 2 of AllowedActions on top of bit 1; without it the method
          ' returns before the repaint and leaves the mode unchanged.
          If ((Not CInt(AllowedActions)) And 2) = 0 Then
            Me.ActionMode = actionType.SelectByBox
          Else
            Return
          End If
        Case "ModeSelectPick"
          If ((Not CInt(AllowedActions)) And 2) = 0 Then
            Me.ActionMode = actionType.SelectByPick
          Else
            Return
          End If

        Case "ModeNone"
          Me.ActionMode = actionType.None
      End Select
      Me.Invalidate()
    End If
  End Sub
#End Region

#Region "Enums"
  ''' <summary>
  ''' Numbering starts at 1 so that the default field value 0 matches no rotate mode.
  ''' </summary>
  Private Enum RotateMode
    [Free] = 1
    X
    Y
    Z
  End Enum


  ''' <summary>
  ''' Numbering starts at 1 so that an unset zoom mode of 0 matches no Select Case branch.
  ''' </summary>
  Private Enum ZoomMode
    Plus = 1
    Minus
    Multi
    Window
  End Enum
#End Region
End Class
