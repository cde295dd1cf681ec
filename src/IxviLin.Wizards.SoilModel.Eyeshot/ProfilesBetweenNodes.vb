' Draws the ground and groundwater lines between two pile nodes as Eyeshot lines. The constructor
' stores both nodes and builds the brown ground line from their ground levels. When allowed, it
' also builds the blue water line from their water levels. It then gives both lines weight 2 and
' makes them unselectable. GroundProfile always holds a line after construction, while
' WaterProfile can stay Nothing.
Imports devDept.Eyeshot

Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Core

Imports devDept.Graphics
Imports devDept.Geometry
Imports devDept.Eyeshot.Entities
Imports devDept.Eyeshot.Labels

' Code to add soil profiles between nodes
Friend Class ProfilesBetweenNodes

#Region "Fields"

    ' From and to nodes (piles within module)
    Protected _beginNodeInfo As NodeInfo
    Protected _endNodeInfo As NodeInfo

    Protected _groundProfile As Entity
    Protected _waterProfile As Entity
#End Region

#Region "Propeties"
    Friend ReadOnly Property GroundProfile() As Entity
        Get
            Return _groundProfile
        End Get
    End Property

    Friend ReadOnly Property WaterProfile() As Entity
        Get
            Return _waterProfile
        End Get
    End Property


#End Region

#Region "Constructor"
    Friend Sub New(ByRef beginNodeInfo As NodeInfo, ByRef endNodeInfo As NodeInfo)
        _beginNodeInfo = beginNodeInfo
        _endNodeInfo = endNodeInfo

        ' Profiles between nodes
        AddGroundProfile()

        ' Profiles between nodes
        AddGroundWaterProfile()

        ' Format
        _groundProfile.LineWeight = 2
        _groundProfile.Selectable = False
        _groundProfile.LineWeightMethod = colorMethodType.byEntity

        ' Only the water line can be missing, so only it is checked before formatting.
        If Not IsNothing(_waterProfile) Then
            _waterProfile.LineWeight = 2
            _waterProfile.Selectable = False
            _waterProfile.LineWeightMethod = colorMethodType.byEntity
        End If

    End Sub
#End Region

#Region "Methods"
    Protected Sub AddGroundProfile()
        ' Clones the node point so that setting Z to the ground level leaves the node itself
        ' unchanged.
        Dim beginPoint As Point3D = CType(_beginNodeInfo.Point.Clone, Point3D)
        beginPoint.Z = _beginNodeInfo.GroundLevel

        Dim endPoint As Point3D = CType(_endNodeInfo.Point.Clone, Point3D)
        endPoint.Z = _endNodeInfo.GroundLevel

        _groundProfile = New Line(beginPoint, endPoint)
        _groundProfile.ColorMethod = colorMethodType.byEntity
        _groundProfile.Color = Color.Brown
    End Sub

    Protected Sub AddGroundWaterProfile()

        ' A water line needs a level at both ends; otherwise _waterProfile stays Nothing.
        If _beginNodeInfo.HasWaterLevel AndAlso _endNodeInfo.HasWaterLevel Then
            ' We need a water level for both begin and end node
            Dim beginPoint = CType(_beginNodeInfo.Point.Clone, Point3D)
            beginPoint.Z = _beginNodeInfo.WaterLevel

            Dim endPoint = CType(_endNodeInfo.Point.Clone, Point3D)
            endPoint.Z = _endNodeInfo.WaterLevel

            ' Drawn unless both ends lie below the shared absolute bottom. With a bottom of -20,
            ' levels of -25 and -15 still give a line.
            If Not (beginPoint.Z < NodeInfo.AbsoluteBottomZ AndAlso endPoint.Z < NodeInfo.AbsoluteBottomZ) Then
                ' Only when one of the two is above the absolute bottom 
                _waterProfile = New Line(beginPoint, endPoint)
                _waterProfile.ColorMethod = colorMethodType.byEntity
                _waterProfile.Color = Color.Blue
            End If
        End If

    End Sub

#End Region

End Class
