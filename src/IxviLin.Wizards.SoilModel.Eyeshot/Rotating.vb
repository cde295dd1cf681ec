''' <summary>
''' A block reference that spins its block about the Z axis. Each animation frame adds 1.5 degrees,
''' wrapped below 360, and drawing applies that angle after the base positioning, so one full turn
''' takes 240 frames.
''' </summary>
Friend Class Rotating : Inherits devDept.Eyeshot.Entities.BlockReference

    Private _angle As Double = 0

    Public Sub New(ByVal blockName As String)
        MyBase.New(0, 0, 0, blockName, 1, 1, 1, 0)
    End Sub

    Protected Overrides Sub Animate(ByVal frameNumber As Integer)
        _angle += 1.5

        If _angle >= 360 Then
            _angle -= 360
        End If
    End Sub


    Public Overrides Sub MoveTo(ByVal data As devDept.Eyeshot.DrawParams)
        MyBase.MoveTo(data)

        data.RenderContext.MultMatrixModelView(New devDept.Geometry.Rotation(devDept.Geometry.Utility.DegToRad(_angle), New devDept.Geometry.Vector3D(0, 0, 1)))
    End Sub

End Class
