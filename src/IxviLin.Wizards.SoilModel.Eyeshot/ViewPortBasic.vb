' Wraps an Eyeshot model control as a 3D viewport that can show overlay texts and spinning
' entities, with its mouse, wheel and keyboard behaviour gated by an AllowedActions value. A
' caller starts a scene with DrawingBegin, which clears the control and applies defaults. It then
' feeds content through AddDrawText, Draw or DrawRotating using a ViewportEntities container, and
' finishes with DrawingEnd, which zooms to fit and saves the camera as DefaultView. The R key
' later restores DefaultView, and resizing refreshes it. CanBeAnimated and IsCurrentlyAnimated
' together decide whether ToggleRotation, StopRotation and DrawRotating start or stop the
' animation.
Imports System.Windows.Forms
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Entities
Imports devDept.Geometry
Imports devDept.Graphics
Imports IxviLin.Common.UI
Imports IxviLin.Common.UserSettings
Imports IxviLin.Common.Visualisation3d.Core

Public Class ViewportBasic
    Inherits Model

#Region " Member Variables"
    ''' <summary>
    ''' Permission flags set by DrawingBegin. The MoveAround bit gates keyboard shortcuts, wheel
    ''' zoom and the mouse-mode reset, and a value of zero or less means no action is allowed.
    ''' </summary>
    Protected AllowedActions As AllowedActions
    ''' <summary>
    ''' True after DrawRotating or RotateViewportAlongLocalAxis and false after Draw. HasAnimation
    ''' exposes it, and ToggleRotation and StopRotation do nothing while it is false.
    ''' </summary>
    Protected CanBeAnimated As Boolean
    ''' <summary>
    ''' ClearViewport stops the animation without resetting this flag, so DrawRotating restarts the
    ''' animation when it was running before.
    ''' </summary>
    Protected IsCurrentlyAnimated As Boolean
    ''' <summary>
    ''' Created by the first AddDrawText, emptied by ClearViewport and painted by DrawOverlay on
    ''' each frame.
    ''' </summary>
    Protected DrawingTexts As List(Of DrawingText)
    ''' <summary>
    ''' Held as a normalized copy, so later changes to the caller's vector have no effect here.
    ''' </summary>
    Protected LocalRotationVector As Vector3D
    ''' <summary>
    ''' Camera captured by SetDefaultView and restored by the R shortcut. It stays Nothing until
    ''' SetDefaultView has run.
    ''' </summary>
    Protected DefaultView As Camera

    ''' <summary>
    ''' Overlay text positioned as a fraction of the control size plus a pixel offset, recomputed at
    ''' each paint so it follows resizing.
    ''' </summary>
    Protected Structure DrawingText
        Public XRelative As Single
        Public YRelative As Single
        Public XAbsolute As Integer
        Public YAbsolute As Integer
        Public Text As String
        Public TextFont As Font
        Public TextColor As Color
        Public TextAlign As ContentAlignment

        Public Sub New(ByVal xRel As Single, ByVal xAbs As Integer,
                       ByVal yRel As Single, ByVal yAbs As Integer,
                       ByVal txt As String, ByVal txtFont As Font, ByVal txtColor As Color,
                       ByVal txtAlign As ContentAlignment)
            XRelative = xRel
            XAbsolute = xAbs
            YRelative = yRel
            YAbsolute = yAbs
            Text = txt
            TextFont = txtFont
            TextColor = txtColor
            TextAlign = txtAlign
        End Sub
    End Structure

#End Region

    ''' <summary>
    ''' Hardware acceleration, renderer type and shader use are read from the global settings once,
    ''' when the control is built.
    ''' </summary>
    Public Sub New()
        Unlock("YOUR-EYESHOT-LICENSE-KEY")
        AskForHardwareAcceleration = GlobalSettings.Instance.HwAcceleration
        Renderer = CType(GlobalSettings.Instance.OpenGLRenderer, rendererType)
        UseShaders = GlobalSettings.Instance.OpenGLUseShaders
        Backface.ColorMethod = CType(1, backfaceColorMethodType)
    End Sub

#Region " properties "

    ' has the viewport no possibilities? (e.g. cursor is arrow and mouseclicks has no effect) 
    Friend ReadOnly Property NoneActionsAllowed() As Boolean
        Get
            Return (AllowedActions <= 0)
        End Get
    End Property

    Public ReadOnly Property HasAnimation() As Boolean
        Get
            Return CanBeAnimated
        End Get
    End Property

    Public Property IsAnimating() As Boolean
        Get
            Return IsCurrentlyAnimated
        End Get
        Set(ByVal value As Boolean)
            ' Turning on needs a renderer whose major version is 2 or more. If reading the version
            ' throws, version stays 0, no animation starts and the flag keeps its old value.
            ' Turning off always stops the animation and clears the flag.
            If value = True Then
                Dim version As Integer = 0
                Try
                    version = RendererVersion.Major
                Catch ex As Exception
                End Try

                If version >= 2 Then
                    StartAnimation(2)
                    IsCurrentlyAnimated = True
                End If
            Else
                StopAnimation()
                IsCurrentlyAnimated = False
            End If
        End Set
    End Property

#End Region

#Region " decendants of win-events:"

    ''' <summary>
    ''' Marks Up, Down and Delete as input keys so that Windows Forms delivers them to this
    ''' control's key events instead of using them for dialog navigation; every other key keeps the
    ''' default handling.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Up
                Return True
            Case Keys.Down
                Return True
            Case Keys.Delete
                Return True
            Case Else
                Return False
        End Select
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)

        ' Shortcuts run only when the base model left the key unhandled and the MoveAround bit is
        ' set. Each shortcut sets Handled and returns, so no further key processing happens.
        If Not e.Handled Then
            ' Shortcut keys will work only if not in Zoom Window mode.
            If 1 = (AllowedActions And AllowedActions.MoveAround) Then

                Dim handled As Boolean = True
                Select Case e.KeyCode
                    Case Keys.F
                        e.Handled = handled
                        SetView(viewType.Front)
                        Invalidate()
                        Return
                    Case Keys.T
                        e.Handled = handled
                        SetView(viewType.Top)
                        Invalidate()
                        Return
                    Case Keys.S
                        e.Handled = handled
                        SetView(viewType.Right)
                        Invalidate()
                        Return
                    ' Restores the camera saved by SetDefaultView, then zooms to fit the current
                    ' scene.
                    Case Keys.R
                        e.Handled = handled
                        RestoreView(DefaultView)
                        ZoomFit()
                        Invalidate()
                        Return
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' The key-up of Delete is swallowed so the base model never processes it; all other keys pass
    ''' through.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            Return
        End If

        MyBase.OnKeyUp(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)

        'When changing the ActionMode and the current mouse pointer is inside the 3D viewport area, the LostFocus and GotFocus events are not fired, therefore we need to manually set the correct mouse pointer
        If Not 1 = (AllowedActions And AllowedActions.MoveAround) Then 'not rotate/zoom/pan allowed
            ' Resets the select and zoom modes to None, so a click cannot start them while moving
            ' around is forbidden.
            If ActionMode = actionType.Select OrElse ActionMode = actionType.SelectBox OrElse ActionMode = actionType.SelectPolygon OrElse ActionMode = actionType.Zoom Then
                ActionMode = actionType.None 'and not rotate
                Cursor = Cursors.Arrow
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' zooming of mouse wheel is on rotate only
        If 1 = (AllowedActions And AllowedActions.MoveAround) Then
            ' Without MoveAround the wheel event is dropped entirely, so the base class never
            ' zooms.
            MyBase.OnMouseWheel(e)
        End If
    End Sub

    Protected Overrides Sub DrawOverlay(data As devDept.Eyeshot.Environment.DrawSceneParams)
        MyBase.DrawOverlay(data)

        If Not IsNothing(DrawingTexts) Then
            For Each textItem As DrawingText In DrawingTexts
                ' Example: XRelative 0.5, Width 800 and XAbsolute -10 give x = 390. CInt rounds
                ' fractional results to the nearest integer.
                DrawText(CInt(textItem.XRelative * Me.Width + textItem.XAbsolute),
                         CInt(textItem.YRelative * Me.Height + textItem.YAbsolute),
                         textItem.Text, textItem.TextFont, textItem.TextColor, textItem.TextAlign)
            Next
        End If
    End Sub
#End Region

#Region " wrappers for eyeshot or newly created functions "

    Public Sub DrawingBegin(ByVal allowedAct As AllowedActions, Optional ByVal obj As Object() = Nothing)
        ActionMode = actionType.None
        AllowedActions = allowedAct

        ' Clearing and defaults are skipped when the model has no viewports yet. FitLabels reads
        ' the projection chosen by SetViewportDefaults, so those two steps must stay in this
        ' order.
        If Viewports.Count > 0 Then
            ClearViewport()
            SetViewportDefaults()
            Zoom.FitLabels = (Camera.ProjectionMode = projectionType.Orthographic)
        End If
    End Sub

    Public Sub AddDrawText(ByVal xRel As Single, ByVal xAbs As Integer,
                           ByVal yRel As Single, ByVal yAbs As Integer,
                           ByVal txt As String, ByVal txtFont As Font, ByVal txtColor As Color,
                           ByVal txtAlign As ContentAlignment)

        ' Texts accumulate across calls until ClearViewport empties the list, and identical
        ' entries are kept twice.
        If IsNothing(DrawingTexts) Then DrawingTexts = New List(Of DrawingText)

        DrawingTexts.Add(New DrawingText(xRel, xAbs, yRel, yAbs, txt, txtFont, txtColor, txtAlign))
    End Sub

    ''' <summary>
    ''' Adds a scene without animation. Materials and layers are added only when not already
    ''' present, while blocks and labels are appended as given. Rotating entities go straight into
    ''' Entities as plain entities, and CanBeAnimated becomes false.
    ''' </summary>
    Public Sub Draw(ByRef stuff As ViewportEntities)
        'doing materials, blocks and labels first
        For Each vpBlock As Block In stuff.BlockList
            Blocks.Add(vpBlock)
        Next
        For Each vpMaterial As Material In stuff.MaterialList
            If Not Materials.Contains(vpMaterial) Then
                Materials.Add(vpMaterial)
            End If
        Next
        Labels.AddRange(stuff.LabelList)

        'drawing the stuff organized per layer, preserving the undo redo infrastructure
        For Each vpLayer As Layer In stuff.LayerEntities.Keys
            If Not Layers.Contains(vpLayer) Then
                Layers.Add(vpLayer)
            End If
            ' Entities are placed on their layer by name, after that layer has been ensured in
            ' Layers above.
            Entities.AddRange(stuff.LayerEntities.Item(vpLayer), vpLayer.Name)
        Next
        'drawing of all the rotating entities digest, without the undo/redo and
        'selectability infrastructure
        Entities.AddRange(stuff.RotatingEntityList)
        CanBeAnimated = False
    End Sub

    ''' <summary>
    ''' Handles blocks, materials, labels and layers the same way Draw does. Each rotating entity is
    ''' instead wrapped in its own block and placed as a Rotating entity that references that block
    ''' by name.
    ''' </summary>
    Public Overridable Sub DrawRotating(ByRef stuff As ViewportEntities)

        ' materials, blocks and labels first
        For Each vpBlock As Block In stuff.BlockList
            Blocks.Add(vpBlock)
        Next
        For Each vpMaterial As Material In stuff.MaterialList
            If Not Materials.Contains(vpMaterial) Then
                Materials.Add(vpMaterial)
            End If
        Next
        Labels.AddRange(stuff.LabelList)
        'drawing the stuff organized per layer, preserving the undo/redo functionality
        For Each vpLayer As Layer In stuff.LayerEntities.Keys
            If Not Layers.Contains(vpLayer) Then
                Layers.Add(vpLayer)
            End If
            Entities.AddRange(stuff.LayerEntities.Item(vpLayer), vpLayer.Name)
        Next

        'drawing of rotating stuff 
        Dim blockName As String
        For Each vpEntity As Entity In stuff.RotatingEntityList
            ' Blocks.Count grows by one per iteration, so names differ within a call. For example,
            ' with 3 existing blocks the first two entities get RotatingEntity3 and
            ' RotatingEntity4.
            blockName = "RotatingEntity" & Blocks.Count
            Blocks.Add(GetBlockFromEntity(vpEntity, blockName))
            Entities.Add(GetRotatingEntity(blockName))
        Next
        ' Restarts the animation after ClearViewport stopped it, when IsAnimating was on.
        If IsCurrentlyAnimated Then StartAnimation(1)
        CanBeAnimated = True
    End Sub


    ''' <summary>
    ''' Stores a normalized copy of the axis for GetLocalZAxisInViewPortSystem and marks the
    ''' viewport as animatable; rotation itself starts through IsAnimating or ToggleRotation.
    ''' </summary>
    Public Sub RotateViewportAlongLocalAxis(ByRef localRotVector As Vector3D, ByVal interval As Double)

        LocalRotationVector = New Vector3D(localRotVector.X, localRotVector.Y, localRotVector.Z)
        LocalRotationVector.Normalize()
        CanBeAnimated = True
    End Sub

    Public Sub ToggleRotation()
        If Me.HasAnimation Then Me.IsAnimating = Not IsAnimating
    End Sub

    ''' <summary>
    ''' Returns whether there was an animation to stop, so callers know if the request had any
    ''' effect.
    ''' </summary>
    Public Function StopRotation() As Boolean
        If Me.HasAnimation Then
            Me.IsAnimating = False
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Ends a sequence begun by DrawingBegin by fitting the view and saving it as the default
    ''' camera.
    ''' </summary>
    Public Sub DrawingEnd()
        SetDefaultView()
    End Sub

    Public Overridable Sub ClearViewport()

        ' Empties the scene between BeginInit and EndInit.
        BeginInit()
        ' 718 wizard
        'If the building attributes are not valid, it is possible that the wizard had no chance
        'to initiate the handle of this view port, but it is still required to delete it's objects
        'In this case, the handle is created
        If IsNothing(Entities) Then CreateHandle()

        Entities.Clear()
        Blocks.Clear()
        Labels.Clear()

        'the data for the renderer is erased - materials
        Materials.Clear()

        'the data for the dbControl is erased - layers
        For i As Integer = Layers.Count - 1 To 1 Step -1
            ' Removes layers from the end down to index 1, so the first layer always survives.
            ' With 4 layers, indices 3, 2 and 1 are removed.
            Layers.RemoveAt(i)
        Next
        If Not IsNothing(DrawingTexts) Then
            DrawingTexts.Clear()
        End If

        StopAnimation()
        EndInit()
    End Sub

    Protected Overridable Sub SetViewportDefaults()
        ' Only the All value gets a mode other than None. The camera is then set to perspective
        ' with a fixed view, which DrawingBegin relies on when setting FitLabels.
        Select Case AllowedActions
            Case AllowedActions.MoveAround
                ActionMode = actionType.None
            Case AllowedActions.All
                ActionMode = CType(9, actionType)
            Case Else
                ActionMode = actionType.None
        End Select

        'the initial projection and view setting
        Camera.ProjectionMode = projectionType.Perspective
        SetView(CType(6, viewType))
    End Sub

    Public Overridable Sub SetDefaultView()
        ' A missing handle is reported, but execution continues into ZoomFit.
        If Handle = IntPtr.Zero Then Messages.BugMsg("Handle is nothing", "Undefined Handle in ViewPortBasic.SetDefaultView()", True)
        ZoomFit()
        Invalidate()

        ' The same Camera object is reused, and SaveView overwrites it on each call, so the latest
        ' fit becomes the default.
        If DefaultView Is Nothing Then
            DefaultView = New Camera()
        End If
        SaveView(DefaultView)
    End Sub

    Public Shared Function GetRotatingEntity(ByRef blockName As String) As Entity
        Return New Rotating(blockName)
    End Function

    ''' <summary>
    ''' Returns Nothing for a Nothing entity; otherwise returns a new block, named and described by
    ''' blockName, that holds that one entity.
    ''' </summary>
    Public Shared Function GetBlockFromEntity(ByRef ent As Entity, ByVal blockName As String) As Block
        If IsNothing(ent) Then
            Return Nothing
        Else
            Dim entityBlock As New Block(blockName) With {.Description = blockName}
            entityBlock.Entities.Add(ent)
            Return entityBlock
        End If
    End Function
#End Region

#Region " VB-routines owned by this class"
    Protected Overridable Function GetLocalZAxisInViewPortSystem() As Vector3D
        ' Builds a line from the origin to the stored axis, applies a new Transformation and
        ' remaps the end point: (x, y, z) becomes (x, z, -y), so (1, 2, 3) gives (1, 3, -2).
        Dim blockA As New Line(0, 0, 0, LocalRotationVector.X, LocalRotationVector.Y, LocalRotationVector.Z)
        Dim trafo As New Transformation()
        blockA.TransformBy(trafo)

        Return New Vector3D(blockA.EndPoint.X, blockA.EndPoint.Z, -blockA.EndPoint.Y)
    End Function

    Private Sub ViewportBasic_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        'bug in dxeyeshot control: when the animation stops and the control is disabled at the same time,
        'no animation events are again fired nor the animation restarted
        If Not Enabled AndAlso HasAnimation AndAlso IsAnimating Then
            StopAnimation()
        End If
    End Sub
#End Region

#Region " relay events "
    ''' <summary>
    ''' Lets another control forward its key presses, so the Ctrl+0 renderer report also works while
    ''' that control has focus.
    ''' </summary>
    Public Sub RelayKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ViewportBasic_KeyDown(sender, e)
    End Sub
#End Region

#Region " own win-events "
    Private Sub ViewportBasic_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+0 shows renderer type, version, hardware, shading, anti-aliasing and frame-rate
        ' details; any exception while gathering them is reported instead.
        If e.Control And e.KeyCode = Keys.D0 Then
            Try
                Messages.InfoMsg("Renderer information:" & vbCrLf &
                                 "Type: " & Renderer.ToString() & vbCrLf &
                                 "Version: " & RendererVersion.ToString() & vbCrLf &
                                 "Renderer: " & RendererName & vbCrLf &
                                 "Vendor: " & RendererVendor & vbCrLf &
                                 "Hardware accell: " & CStr(AskForHardwareAcceleration) & vbCrLf &
                                 "Phong shading: " & CStr(UseShaders) & vbCrLf &
                                 "Anti-aliasing: " & CStr(IsAntiAliasingAvailable) & vbCrLf &
                                 "AA samples: " & CStr(CInt(AntiAliasingSamples)) & vbCrLf &
                                 "Frames/sec: " & CStr(FramesPerSecond))

                e.Handled = True

            Catch ex As Exception
                Messages.BugMsg("Unable to display 3D renderer information", ex.Message, True)
            End Try
        End If
    End Sub

    Private Sub ViewportBasic_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' To make sure that the default camera position is corrected when rotate is allowed after the form is
        ' resized.
        If Not IsNothing(Entities) AndAlso Viewports.Count > 0 Then
            ' The guard above keeps a resize that happens before entities or viewports exist from
            ' calling SetDefaultView.
            SetDefaultView()
        End If
    End Sub
#End Region
End Class
