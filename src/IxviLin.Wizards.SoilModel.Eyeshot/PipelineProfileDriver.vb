' Keeps one page object per pipeline node ident and mirrors each page's entities, block, labels
' and materials into an Eyeshot viewport. SetAllNodePages and SetNodePage build the pages: an
' ident with profile rows gets a PageProfile with layer meshes, and any other ident gets a
' PageGroundLevel. The rows are also stored in the caller's profile collection under the same
' ident name, so the two keyed collections stay in step. Selection is held both on each page and
' on its first entity; the select methods set both flags, while the query methods read the
' entity's flag. GetPipelineIdent separately gathers the elements around one ident together with a
' direction arrow.
#Region " > Start-up options "

Option Explicit On
Option Strict On
Option Infer On

#End Region

#Region " > Imports "

Imports System.Data
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Core
Imports devDept.Eyeshot.Entities
Imports devDept.Eyeshot.Labels
Imports devDept.Eyeshot
Imports devDept.Geometry
Imports IxviLin.Common.Visualisation3d.Eyeshot
Imports IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
Imports IxviLin.Common.Visualisation3d.Core
Imports IxviLin.Common.UI

#End Region


Public Class PipelineProfileDriver

#Region " Class-level definitions not exposed to consumers "

    ''' <summary>
    ''' Source of node idents, ident info, elements and element entities; read here, never replaced.
    ''' </summary>
    Private ReadOnly _pipeline As PlePipeline
    ''' <summary>
    ''' VB Collection keyed by ident name holding PageAtNode objects (PageProfile or
    ''' PageGroundLevel); it is 1-based, so item 1 is the first page.
    ''' </summary>
    Private ReadOnly _nodePageCollection As New Collection
    ''' <summary>
    ''' Owned by the caller and passed by reference; SetNodePage removes and re-adds entries, so the
    ''' caller sees every change.
    ''' </summary>
    Private ReadOnly _profileCollection As Collection
    ''' <summary>
    ''' One label per page from GetLabel, kept so IdentPagesVisible can toggle them together with
    ''' the page entities.
    ''' </summary>
    Private ReadOnly _identLabels As New List(Of Label)

    ''' <summary>
    ''' Declared WithEvents so _viewport_SelectionChanged is wired to this viewport.
    ''' </summary>
    Private WithEvents _viewport As ViewportBasic
    Private _unitsLength As UnitStructure
    ''' <summary>
    ''' Re-entrancy guard for the selection handler.
    ''' </summary>
    Private _selecting As Boolean = False

#End Region


#Region " Public properties "


    Public Property IdentPagesVisible As Boolean
        Get
            If _nodePageCollection.Count = 0 Then
                Return False
            Else
                ' The first entity of the first page stands for the visibility of all pages.
                Return DirectCast(_nodePageCollection(1), PageAtNode).Entities(0).Visible
            End If
        End Get
        Set(value As Boolean)
            If _nodePageCollection.Count = 0 Then
                Return
            Else
                For Each n As PageAtNode In _nodePageCollection
                    For Each e In n.Entities
                        e.Visible = value
                    Next

                    ' Profile labels are shown or hidden only for profile pages that are selected;
                    ' labels of unselected pages are left as they are.
                    Dim pageProfile As PageProfile = TryCast(n, PageProfile)
                    If pageProfile IsNot Nothing Then
                        If n.Selected Then
                            For Each l In pageProfile.ProfileLabels
                                l.Visible = value
                            Next
                        End If
                    End If
                Next
                For Each lab In _identLabels
                    lab.Visible = value
                Next
            End If
        End Set
    End Property

#End Region


#Region " Class-level implementations "

    ''' <summary>
    ''' Only stores the references; no pages exist until DefineAllNodePages is called.
    ''' </summary>
    Public Sub New(ByRef pipeline As PlePipeline,
                   ByRef viewport As ViewportBasic,
                   ByRef profileCollection As Collection,
                   ByRef unitsLength As UnitStructure)

        _pipeline = pipeline
        _profileCollection = profileCollection
        _viewport = viewport
        _unitsLength = unitsLength
    End Sub

    Public Sub DefineAllNodePages()
        SetAllNodePages()
    End Sub

    Private Sub SetAllNodePages()
        Dim identLabel As Label

        ' Item 0 of each NodeIdents entry is the ident name; idents that already have stored rows
        ' get a profile page, all others get a ground-level page.
        For Each ident As List(Of String) In _pipeline.NodeIdents
            If _profileCollection.Contains(ident(0)) Then
                SetNodePage(ident(0),
                                DirectCast(_profileCollection.Item(ident(0)),
                                           List(Of DataRow)))
            Else
                SetNodePage(ident(0),
                            Nothing)
            End If
        Next
        ' Runs after every page is built and covers every page in the collection at that point.
        For Each n As PageAtNode In _nodePageCollection
            ' The cast requires each page's NodeInfo to be an IdentInfo.
            identLabel = n.GetLabel(DirectCast(n.NodeInfo, IdentInfo).JointIdentNames)
            _identLabels.Add(identLabel)
            _viewport.Labels.Add(identLabel)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the page for one ident; names unknown to the pipeline's IdentInfo are ignored. Any
    ''' existing page is first removed from the viewport and the collection, and its selection state
    ''' is carried over to the new page.
    ''' </summary>
    Public Sub SetNodePage(ByVal identName As String,
                                  ByRef profileRows As List(Of DataRow),
                                  Optional groundLine As Boolean = False)

        If _pipeline.IdentInfo.Contains(identName) Then
            Dim hasProfileCollection As Boolean = False
            Dim ident As IdentInfo = DirectCast(_pipeline.IdentInfo(identName), IdentInfo)
            Dim identPage As PageAtNode

            If _nodePageCollection.Contains(identName) Then
                identPage = DirectCast(_nodePageCollection.Item(identName), PageAtNode)

                ' Remembered here and reapplied at the end so a rebuilt page stays selected.
                hasProfileCollection = identPage.Selected

                For Each entity As Entity In identPage.Entities
                    _viewport.Entities.Remove(entity)
                    entity.Dispose()
                Next
                _viewport.Blocks.Remove(identPage.Block.Description)

                Dim ppage As PageProfile = TryCast(identPage, PageProfile)
                If ppage IsNot Nothing Then
                    For Each lab In ppage.ProfileLabels
                        _viewport.Labels.Remove(lab)
                    Next
                End If

                _nodePageCollection.Remove(identName)
            End If

            ' Cleared first because Collection.Add throws when the key already exists, which would
            ' happen at the Add below.
            If _profileCollection.Contains(identName) Then _profileCollection.Remove(identName)

            ' Both materials are added together, so testing for "Transparent" alone decides
            ' whether "Blank" is added too.
            If Not _viewport.Materials.Contains("Transparent") Then
                _viewport.Materials.Add("Transparent", Color.Transparent, Color.Transparent, Color.Transparent, 1.0F)
                _viewport.Materials.Add("Blank", Color.White, Color.White, Color.White, 1.0F)
            End If

            ' Null or empty rows produce a ground-level page and leave no entry in the profile
            ' collection.
            If Not IsNothing(profileRows) AndAlso profileRows.Count > 0 Then
                _profileCollection.Add(profileRows, identName)
                Dim profilePage As New PageProfile(DirectCast(ident, NodeInfo))

                ' The current material count is passed in; each returned mesh becomes a viewport
                ' material only when its description is not yet present, so rebuilding a page adds
                ' no duplicate materials.
                For Each layerMesh In profilePage.AddProfileLayerMeshes(
                        DirectCast(_profileCollection(identName), List(Of DataRow)),
                        _viewport.Materials.Count,
                        _unitsLength, groundLine)

                    If Not _viewport.Materials.Contains(layerMesh.Description) Then _viewport.Materials.Add _
                        (layerMesh)
                Next

                _viewport.Labels.AddRange(profilePage.ProfileLabels)
                identPage = profilePage
            Else
                identPage = New PageGroundLevel(ident, -1)
            End If
            ' The page goes into the collection, then its block and entities into the viewport,
            ' matching what the removal branch above takes out.
            _nodePageCollection.Add(identPage, identName)
            _viewport.Blocks.Add(identPage.Block)
            _viewport.Entities.AddRange(identPage.Entities)
            If hasProfileCollection Then identPage.Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Marks both the page and its first entity; names with no page are ignored.
    ''' </summary>
    Public Sub SelectIdentPage(ByVal identName As String)
        If _nodePageCollection.Contains(identName) Then
            DirectCast(_nodePageCollection(identName), PageAtNode).Selected = True
            DirectCast(_nodePageCollection.Item(identName), PageAtNode).Entities.Item(0).Selected = True
            _viewport.Invalidate()
        End If
    End Sub

    Public Function IsSelectedIdent(ByVal identName As String) As Boolean
        ' Reads the first entity's flag, not the page's own Selected property.
        Dim page As PageAtNode = If(_nodePageCollection.Contains(identName), DirectCast(_nodePageCollection(identName), PageAtNode), Nothing)
        If Not IsNothing(page) Then
            Return page.Entities.Item(0).Selected
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the first selected ident in collection order, or Nothing when none is selected.
    ''' </summary>
    Public Function GetSelectedIdent() As String
        For Each n As PageAtNode In _nodePageCollection
            If n.Entities(0).Selected Then Return DirectCast(n.NodeInfo, IdentInfo).IdentName
        Next
        Return Nothing
    End Function

    Public Function GetSelectedIdents() As String()
        Dim idents As New List(Of String)
        For Each n As PageAtNode In _nodePageCollection
            If n.Entities(0).Selected Then idents.Add(DirectCast(n.NodeInfo, IdentInfo).IdentName)
        Next
        Return idents.ToArray()
    End Function

#Region " Section to select idents "

    Public Sub SelectAll()
        SelectChange(Infragistics.Win.DefaultableBoolean.True)
    End Sub

    Public Sub SelectNone()
        SelectChange(Infragistics.Win.DefaultableBoolean.False)
    End Sub

    Public Sub SelectInvert()
        SelectChange(Infragistics.Win.DefaultableBoolean.Default)
    End Sub

    ''' <summary>
    ''' DefaultableBoolean acts as a tri-state: True selects all, False clears all, and Default
    ''' inverts each page based on the page's own Selected flag.
    ''' </summary>
    Private Sub SelectChange(ByVal action As Infragistics.Win.DefaultableBoolean)
        If IsNothing(_nodePageCollection) Then Exit Sub

        For Each key As PageAtNode In _nodePageCollection
            Dim select1 As Boolean = False

            Select Case action
                Case Infragistics.Win.DefaultableBoolean.True
                    select1 = True
                Case Infragistics.Win.DefaultableBoolean.Default
                    select1 = Not key.Selected
                Case Else
                    select1 = False
            End Select
            key.Selected = select1
            key.Entities.Item(0).Selected = select1
        Next
        ' Redraw once after all pages are updated.
        _viewport.Invalidate()
    End Sub

    Private Sub SelectIdentPages(ByVal identNames As IEnumerable(Of String))
        For Each identName As String In identNames
            SelectIdentPage(identName)
        Next
    End Sub

    Public Sub SelectIdentsContainingProfile(ByRef profileRow As DataRow)
        ' Cleared first so that only idents using the given profile remain selected.
        SelectNone()
        SelectIdentPages(GetIdentsContainingProfile(profileRow))
    End Sub

    ''' <summary>
    ''' Compares profile_id values as strings and adds each ident at most once. A profileRow whose
    ''' id is "-13" matches an ident whose stored rows contain "-13" or "-12"; the reverse pairing
    ''' does not match.
    ''' </summary>
    Private Function GetIdentsContainingProfile(ByRef profileRow As DataRow) As IEnumerable(Of String)
        Dim identNames As New List(Of String)
        For Each ident As List(Of String) In _pipeline.NodeIdents
            Dim identName As String = ident.Item(0)
            If _profileCollection.Contains(identName) Then
                For Each pRow As DataRow In DirectCast(_profileCollection.Item(identName), List(Of DataRow))
                    If pRow.Item("profile_id").ToString = profileRow.Item("profile_id").ToString Then
                        identNames.Add(identName)
                        Exit For
                    ElseIf profileRow.Item("profile_id").ToString = ((-13).ToString) And _
                        pRow.Item("profile_id").ToString = ((-12).ToString) Then
                        identNames.Add(identName)
                        Exit For
                    End If
                Next
            End If
        Next
        Return identNames.ToArray
    End Function

#End Region

    ''' <summary>
    ''' Ground-level pages of selected entities become selected, and every profile-page entity's
    ''' page is deselected whether or not the entity is selected. Setting Selected can raise
    ''' SelectionChanged again, which the _selecting flag turns into an early exit.
    ''' </summary>
    Private Sub _viewport_SelectionChanged _
        (ByVal sender As Object, ByVal e As EventArgs) Handles _viewport.SelectionChanged

        'To avoid reselection of the node in nodePageCollection,
        ' once the profile part was clicked...
        If _selecting Then Exit Sub
        _selecting = True
        For Each ent As Entity In _viewport.Entities
            If ent.Selected AndAlso TypeOf ent.EntityData Is PageGroundLevel Then
                DirectCast(ent.EntityData, PageGroundLevel).Selected = True
            ElseIf TypeOf ent.EntityData Is PageProfile Then
                DirectCast(ent.EntityData, PageProfile).Selected = False
            End If
        Next
        _selecting = False
        _viewport.Invalidate()
    End Sub

    Public Function IsIdentUnderMousePosition(ByRef mousePos As Point) As Boolean

        ' Any exception from the hit test is swallowed and reported as False.
        Try
            Dim index As Integer = _viewport.GetEntityUnderMouseCursor(mousePos, True)
            If index <> -1 Then

                'If the mouse is over an entity, get the EntityData object of the entity and see
                'whether it is a node page; if yes, then the mouse is over a page, otherwise not.
                Return TypeOf _viewport.Entities(index).EntityData Is PageAtNode
            End If
        Catch ex As Exception
        End Try

        Return False
    End Function

    Public Function GetIdentUnderMousePosition(ByRef mousePos As Point) As String

        ' Same hit test as above, but without exception handling; entities whose data is not a
        ' page give Nothing.
        Dim index As Int32 = _viewport.GetEntityUnderMouseCursor(mousePos, True)
        If index <> -1 Then
            Dim popage As PageAtNode = TryCast(_viewport.Entities(index).EntityData, PageAtNode)
            If popage IsNot Nothing Then Return DirectCast(popage.NodeInfo, IdentInfo).IdentName
        End If
        Return Nothing
    End Function

    Public Function IsElementUnderMousePosition(ByRef mousePos As Point) As Boolean

        Dim index = _viewport.GetEntityUnderMouseCursor(mousePos, True)
        If index <> -1 Then
            ' An entity counts as an element only if it is in the pipeline's ElementEntities list.
            Return _pipeline.ElementEntities.IndexOf(_viewport.Entities(index)) >= 0
        End If
        Return False
    End Function

    Public Function GetElementUnderMousePosition(ByRef mousePos As Point) As Int32

        Dim index = _viewport.GetEntityUnderMouseCursor(mousePos, True)
        If index <> -1 Then
            ' IndexOf is 0-based, so the first element gives 1; a hit on an entity that is not an
            ' element gives -1 + 1 = 0, and no hit gives -1.
            Return _pipeline.ElementEntities.IndexOf(_viewport.Entities(index)) + 1 'returns a 1-based element number
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Scans elements in order, skips those without an entity and returns the 1-based number of the
    ''' first selected one.
    ''' </summary>
    Public Function GetFirstSelectedElement() As Int32
        Dim el As ElementBase
        For i As Int32 = 0 To _pipeline.Elements.Count - 1
            el = _pipeline.Elements(i)
            If Not IsNothing(el.ElementEntity) Then
                If el.ElementEntity.Selected Then Return i + 1
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Fills a ViewportEntities, new or passed in, with the ident's ground and water labels, the
    ''' elements within three diameters of the ident point on both sides and a direction arrow. If
    ''' the ident is missing, a bug message is shown and stuff is returned unchanged, which may be
    ''' Nothing.
    ''' </summary>
    Public Function GetPipelineIdent(ByVal identName As String,
                                     ByRef unitsLength As UnitStructure,
                                     Optional ByRef stuff As ViewportEntities = Nothing) As ViewportEntities

        Dim ident As IdentInfo = _pipeline(identName)
        If IsNothing(ident) Then
            Messages.BugMsg("Ident " & identName & " could not be found in ident collection of ViewPortLocations.",
                             "PipelineProfileDriver.GetPipelineIdent()", True)
            Return stuff
        End If

        If IsNothing(stuff) Then stuff = New ViewportEntities()

        ' The cast requires the ident's page to be a PageGroundLevel.
        Dim identPage As PageGroundLevel = DirectCast(_nodePageCollection(identName), PageGroundLevel)
        stuff.LabelList.AddRange(identPage.GetGroundAndWaterLevelLabels(unitsLength))

        Dim layers As New Dictionary(Of PlePipeline.Layer, Layer)
        layers.Add(PlePipeline.Layer.Elements, New Layer("Elements", Color.LightGray, True))
        layers.Add(PlePipeline.Layer.DirectionArrow, New Layer("DirectionArrow", Color.Black, True))

        stuff.LayerEntities.Add(layers.Item(PlePipeline.Layer.Elements), New List(Of Entity))
        stuff.LayerEntities.Add(layers.Item(PlePipeline.Layer.DirectionArrow), New List(Of Entity))

        ' Offset of the node from the first node. With FirstNodeNr 1 and NodeNumber 5, index is 4,
        ' so the backward walk starts at Elements(3), the element before the node.
        Dim index = ident.NodeNumber - _pipeline.FirstNodeNr
        Dim startPoint As devDept.Geometry.Point3D = devDept.Geometry.Point3D.Origin
        Dim endPoint As devDept.Geometry.Point3D = devDept.Geometry.Point3D.Origin

        Dim el As ElementBase = Nothing
        ' At the first node no backward walk runs, so the first element supplies the arrow
        ' direction.
        If index = 0 AndAlso _pipeline.Elements.Count > 1 Then
            el = _pipeline.Elements(index)
            startPoint = el.ElementData.StartPoint
            endPoint = el.ElementData.EndPoint
        End If

        ' Walks backward while either end of the element is within three diameters of the ident
        ' point, e.g. 1.5 for a diameter of 0.5. It stops at an element without an entity unless
        ' that element is a JOINT; JOINTs are passed through but not added.
        Do While index >= 1

            el = _pipeline.Elements(index - 1)
            startPoint = el.ElementData.StartPoint
            endPoint = el.ElementData.EndPoint

            If (Not (Vector3D.Subtract(startPoint, ident.Point).Length < 3 * ident.Diameter) AndAlso
                Not (Vector3D.Subtract(endPoint, ident.Point).Length < 3 * ident.Diameter)) OrElse
                (IsNothing(el.ElementEntity) AndAlso
                el.ElementData.ElementType <> "JOINT") Then
                Exit Do
            End If

            If (el.ElementData.ElementType <> "JOINT") Then
                ' Adds a newly built wall-thickness mesh rather than the element's existing
                ' entity.
                stuff.LayerEntities(layers.Item(PlePipeline.Layer.Elements)).Add(GetElementWithWallthickness(el).ElementEntity)
            End If
            index -= 1
        Loop

        ' When the walk stopped on an element without an entity, the arrow uses the element at the
        ' current index instead.
        If Not IsNothing(el) AndAlso IsNothing(el.ElementEntity) AndAlso index < _pipeline.Elements.Count - 1 Then
            el = _pipeline.Elements(index)
            startPoint = el.ElementData.StartPoint
            endPoint = el.ElementData.EndPoint
        End If
        ' The arrow points from the last chosen start point to its end point.
        stuff.LayerEntities.Item(layers.Item(PlePipeline.Layer.DirectionArrow)).Add _
            (VisualisationAddInsController.GetPipelineDirectionArrow(startPoint, endPoint, ident.Diameter))


        ' Reset so the forward walk starts with the element at the node's own offset.
        index = ident.NodeNumber - _pipeline.FirstNodeNr
        ' Walks forward by the same three-diameter rule, up to and including the last
        ' element.
        Do While index < _pipeline.Elements.Count

            el = _pipeline.Elements(index)

            startPoint = el.ElementData.StartPoint
            endPoint = el.ElementData.EndPoint

            If (Vector3D.Subtract(startPoint, ident.Point).Length < (3.0F * ident.Diameter)) OrElse
                (Vector3D.Subtract(endPoint, ident.Point).Length < (3.0F * ident.Diameter)) Then

                If el.ElementEntity Is Nothing AndAlso
                    el.ElementData.ElementType <> "JOINT" Then
                    Exit Do
                End If
                If el.ElementData.ElementType <> "JOINT" Then
                    stuff.LayerEntities(layers.Item(PlePipeline.Layer.Elements)).Add(GetElementWithWallthickness(el).ElementEntity)
                End If
                index += 1
            Else
                ' Setting index to the element count ends the loop at the first element whose ends
                ' are both out of range.
                index = _pipeline.Elements.Count
            End If
        Loop

        Return stuff
    End Function

    ''' <summary>
    ''' Builds a fresh ElementAsMeshMakeSurface from the element's row, pipe-dimension row and end
    ''' points; the original element is not modified.
    ''' </summary>
    Private Function GetElementWithWallthickness(ByRef el As ElementBase) As ElementBase
        Return New ElementAsMeshMakeSurface(el.ElementData.ElementRow, el.ElementData.PipedimRow,
                                                el.ElementData.StartPoint, el.ElementData.EndPoint)
    End Function

#End Region

End Class
