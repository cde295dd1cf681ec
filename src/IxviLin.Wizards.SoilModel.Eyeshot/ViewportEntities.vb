' Bundles what one viewport drawing pass adds: entities keyed by layer, plus materials, labels,
' blocks, and entities that DrawRotating turns into rotating blocks.
Imports devDept.Eyeshot
Imports devDept.Eyeshot.Entities
Imports devDept.Eyeshot.Labels
Imports devDept.Graphics

Public Class ViewportEntities
    Public LayerEntities As New Dictionary(Of Layer, List(Of Entity))
    Public MaterialList As New List(Of Material)
    Public LabelList As New List(Of Label)
    Public RotatingEntityList As New List(Of Entity)
    Public BlockList As New List(Of Block)

End Class
