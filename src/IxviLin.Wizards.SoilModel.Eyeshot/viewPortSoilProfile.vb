Imports devDept.Geometry
Imports devDept.Graphics
Imports devDept.Eyeshot.Entities
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Labels
Imports IxviLin.Common.UI

Public Class ViewPortSoilProfile
    Inherits ViewportBasic

    ''' <summary>
    ''' Sets default options which also set mouse functionality when no cursors are active
    ''' </summary>
    Protected Overrides Sub SetViewportDefaults()
        ' Values are matched exactly, so combined flags, All and NoneAllowed fall to Case Else.
        ' Only Click on its own enables pick selection.
        Select Case AllowedActions
            Case AllowedActions.MoveAround
                ActionMode = actionType.None
            Case AllowedActions.Click
                ActionMode = actionType.SelectVisibleByPickDynamic
            Case Else
                ActionMode = actionType.None
        End Select

        'Projection choice
        Camera.ProjectionMode = devDept.Graphics.projectionType.Perspective
        ShowVertices = False
        ' This gives a fixed camera angle, so the default, printed and report views all start from
        ' the same orientation.
        Camera.Rotation = New Quaternion(Vector3D.AxisZ, 60) * New Quaternion(Vector3D.AxisY, 30)
    End Sub

    ''' <summary>
    ''' Puts all the entities to the document and instantiates blocks 
    ''' </summary>
    ''' <remarks>There are advantages when instantiating objects with method for rotating entities
    ''' instantiations are from entity list array and have to use everyone
    ''' and there is side buttons and through that design lists of entities can be changed that affects centre of rotation (reading min max values)
    ''' </remarks>
    Public Overrides Sub DrawRotating(ByRef stuff As ViewportEntities)
        Dim ti As Transformation
        Dim blockName As String

        'drawing blocks
        For Each currentBlock As Block In stuff.BlockList
            Blocks.Add(currentBlock)
        Next
        'drawing materials
        For Each currentMaterial As Material In stuff.MaterialList
            ' Materials already present are not added again when this runs with shared materials.
            If Not Materials.Contains(currentMaterial) Then
                Materials.Add(currentMaterial)
            End If
        Next
        'drawing labels
        Labels.AddRange(stuff.LabelList)
        'drawing layers
        For Each currentLayer As Layer In stuff.LayerEntities.Keys
            Layers.Add(currentLayer)
            ' Entities are added under their layer's name, so layer settings apply to them.
            Entities.AddRange(stuff.LayerEntities(currentLayer), currentLayer.Name)
        Next

        ti = New Transformation()
        ' TransformBy changes the entity itself, so passing the same list again turns it a further
        ' 90 degrees.
        ti.Rotation(Utility.DegToRad(90), Vector3D.AxisZ)

        For Each currentEntity As Entity In stuff.RotatingEntityList
            currentEntity.TransformBy(ti)
            ' Blocks.Count grows with each Add, so names do not repeat within one call.
            blockName = "RotatingEntity" & Blocks.Count
            Blocks.Add(GetBlockFromEntity(currentEntity, blockName))
            Entities.Add(GetRotatingEntity(blockName))
        Next

        If IsCurrentlyAnimated Then StartAnimation(1)
        CanBeAnimated = True
    End Sub

    ''' <summary>
    ''' REMARKS - DEFAULT VIEW IS USED IN: PRINTING(Sets printing size to whatever is in the window), REPORT PAGES(CREATING 3D VIEW FOR THEM)
    ''' </summary>
    Public Overrides Sub SetDefaultView()
        If Handle = IntPtr.Zero Then
            Messages.BugMsg("Handle is nothing", "Undefined Handle in ViewPortSoilProfile.SetDefaultView()", True)
        End If

        ' The zoom must come before SaveView so the stored camera frames every entity.
        ZoomFit()
        Invalidate()
        ' The camera is created once and then overwritten by each later save.
        If DefaultView Is Nothing Then DefaultView = New Camera

        SaveView(DefaultView)
    End Sub
End Class
