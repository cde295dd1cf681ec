' Builds a hollow pipe mesh for one element. The annular region between the outer diameter and the
' diameter less the wall thickness is meshed first. That ring is then extruded along the element
' axis for straight elements, or revolved about a Y-parallel axis for bends. It is placed with the
' transformations inherited from ElementBase and painted light gray. Weak elements get no mesh.
Imports devDept.Eyeshot.Entities
Imports devDept.Geometry
Imports IxviLin.Common.UI

Friend Class ElementAsMeshMakeSurface : Inherits ElementBase

    ''' <summary>The ring is drawn with fixed circles, so no points per circle are given.</summary>
    Friend Sub New(ByRef elementRow As DataRow, ByRef pipedimRow As DataRow, startPoint As Point3D, endPoint As Point3D)
        MyBase.New(elementRow, pipedimRow, startPoint, endPoint, 0)
    End Sub

    Protected Overrides Sub Define()

        Dim eD As ElementData = ElementData

        ' Nothing to define if weak element
        If Not eD.IsWeak Then

            If eD.IsBendElement Then

                ' When a bend's end points share X and Y there is no horizontal direction to use,
                ' so the message is shown and Define returns before any mesh is built or colored.
                If eD.StartPoint.X = eD.EndPoint.X AndAlso eD.StartPoint.Y = eD.EndPoint.Y Then
                    ErrorMsg("Cannot draw vertical bend element...", "Start- and endpoint are identical", True, "Error")
                    Exit Sub
                End If

                DefineBendElement()
            Else
                DefineStraightElement()
            End If

            ColorPlain(_elementEntity)

        End If


    End Sub


    Protected Sub DefineBendElement()

        ' This is the angle the chord between the end points spans on the bend circle,
        ' 2·asin(c/2R). For example, a chord equal to the radius gives 2·asin(0.5) = π/3, which is
        ' 60 degrees. A chord longer than 2R makes Asin return NaN.
        Dim radiant As Double = 2 * Math.Asin((GetElementAxisVector().Length / ElementData.Radius) / 2)
        Dim outer As New Circle(Point3D.Origin, ElementData.Diameter / 2)
        Dim inner As New Circle(Point3D.Origin, ElementData.Diameter / 2 - ElementData.Wallthickness)
        ' The inner circle is given the opposite winding to the outer one so the region treats it
        ' as a hole, which makes the mesh a ring rather than a disc.
        inner.Reverse()
        Dim ringRegion As New Region(outer, inner)
        _elementEntity = ringRegion.ConvertToMesh(0, Mesh.natureType.ColorPlain)
        _elementEntity.RevolvePlanar(0, radiant, Vector3D.AxisY, New Point3D(ElementData.Radius, 0, 0), 1, Mesh.natureType.ColorPlain)

        With _elementEntity
            .TransformBy(GetBendElementTransformation(GetElementAxisVector()))
        End With

    End Sub

    Protected Sub DefineStraightElement()

        Dim elementAxisDirection As Vector3D = GetElementAxisVector()
        Dim outer As New Circle(Point3D.Origin, ElementData.Diameter / 2)
        Dim inner As New Circle(Point3D.Origin, ElementData.Diameter / 2 - ElementData.Wallthickness)
        inner.Reverse()
        Dim ringRegion As New Region(outer, inner)
        _elementEntity = ringRegion.ConvertToMesh(0, Mesh.natureType.ColorPlain)

        _elementEntity.ExtrudePlanar(0, 0, elementAxisDirection.Length)

        _elementEntity.TransformBy(GetStraightElementTransformation(elementAxisDirection))

    End Sub

    Private Sub ColorPlain(ByVal m As Mesh)
        ' Set a plain color to the entire pipe element
        Dim newColor As Color = Color.LightGray
        For Each tri As ColorTriangle In m.Triangles
            tri.R = newColor.R
            tri.G = newColor.G
            tri.B = newColor.B
        Next
    End Sub

End Class
