Imports devDept.Eyeshot
Imports devDept.Eyeshot.Entities
Imports devDept.Geometry
Imports IxviLin.Common.UI

''' <summary>
''' Builds an element as a plain tube mesh: a circle of the outer diameter is extruded or
''' revolved, so wall thickness is not modelled. Weak elements get no mesh.
''' </summary>
Friend Class ElementAsMeshEntity : Inherits ElementBase

    Private ReadOnly _currentPlaneBegin As Plane
    Private ReadOnly _currentPlaneEnd As Plane

    Friend Sub New(ByRef elementRow As DataRow, ByRef pipedimRow As DataRow, startPoint As Point3D, endPoint As Point3D, pointsPerCircle As Integer)
        MyBase.New(elementRow, pipedimRow, startPoint, endPoint, pointsPerCircle)
    End Sub


    Protected Overrides Sub Define()

        Dim eD As ElementData = ElementData

        ' Nothing to define if weak element
        If Not eD.IsWeak Then
            If eD.IsBendElement Then

                ' A bend whose start and end share X and Y is reported and no mesh is built,
                ' because its chord runs straight up or down.
                If eD.StartPoint.X = eD.EndPoint.X AndAlso eD.StartPoint.Y = eD.EndPoint.Y Then
                    ErrorMsg("Cannot draw vertical bend element...", "Start- and endpoint are identical", True, "Error")
                    Exit Sub
                End If

                DefineBendElement()
            Else
                DefineStraightElement()
            End If
        End If

    End Sub


    Protected Sub DefineStraightElement()

        Dim elementOrg As New Circle(Point3D.Origin, ElementData.Diameter / 2)
        Dim colors As New List(Of Color) From {Color.LightGray}
        ' The tolerance comes from twice (PointsPerCircle - 1) segments per circle.
        _elementEntity = elementOrg.ExtrudeAsMesh(0, 0, ElementData.Length, GetChordalError((PointsPerCircle - 1) * 2), Mesh.natureType.ColorPlain)
        With _elementEntity

            Dim vector As Vector3D = GetElementAxisVector()
            .TransformBy(GetStraightElementTransformation(vector))

            Common.Visualisation3d.Eyeshot.Entities.Coloring.MeshColoring.ColorAll(_elementEntity, colors)
        End With

    End Sub


    ''' <summary>
    ''' The sweep angle is 2 * asin(chord / (2 * radius)). For example, chord 1 and radius 1
    ''' give 2 * asin(0.5), which is 60 degrees. The circle is turned by 270 - Theta degrees
    ''' about Z and revolved about the Y axis through (Radius, 0, 0).
    ''' </summary>
    Protected Sub DefineBendElement()


        ' Create the element center axis circle
        Dim planOrg As New Circle(Point3D.Origin, ElementData.Diameter / 2)

        ' Rotate the element center circle to have its real align
        planOrg.Rotate(Utility.DegToRad(270.0F - ElementData.Theta), Vector3D.AxisZ)

        ' The angle to build the offset from center circle
        Dim radiant As Double = 2 * Math.Asin((GetElementAxisVector().Length / ElementData.Radius) / 2)

        ' This is a user defined coloring for each piece
        Dim colors As New List(Of Color)
        colors.Add(Color.LightGray)
        ' Create the bent pipe as a Revolve command
        ' 0      : bent pipes start angle
        ' radian : bend pipes end angle -> this is the offset from the pipe center circle
        ' Y-Axis
        'PointD            : A Point within the Line
        _elementEntity = planOrg.RevolveAsMesh(0, radiant, Vector3D.AxisY, New Point3D(ElementData.Radius, 0, 0), 1, GetChordalError((PointsPerCircle - 1) * 2), Mesh.natureType.ColorPlain)
        With _elementEntity

            Dim vector As Vector3D = GetElementAxisVector()
            .TransformBy(GetBendElementTransformation(vector))

            Common.Visualisation3d.Eyeshot.Entities.Coloring.MeshColoring.ColorAll(_elementEntity, colors)
        End With

    End Sub


    ''' <summary>
    ''' The result is r - r * cos(360 / ppCircle degrees), truncated to 9 decimals. For example,
    ''' diameter 2 and ppCircle 6 give 1 - cos(60 degrees) = 0.5. ppCircle must be positive.
    ''' </summary>
    Public Function GetChordalError(ByVal ppCircle As Integer) As Double
        Return Math.Truncate((ElementData.Diameter / 2.0F - ElementData.Diameter / 2.0F * Math.Cos(Utility.DegToRad(360 / ppCircle))) * 1000000000.0) / 1000000000.0
    End Function

End Class
