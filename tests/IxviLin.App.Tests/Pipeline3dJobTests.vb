Imports System.Drawing
Imports System.IO
Imports devDept.Eyeshot
Imports IxviLin.App.Core
Imports IxviLin.Common.DAL
Imports IxviLin.Common.Visualisation3d.Core.Coloring
Imports IxviLin.Common.Visualisation3d.Core.Entities
Imports IxviLin.Common.Visualisation3d.Core.Enums
Imports IxviLin.Common.Visualisation3d.Eyeshot.Entities
Imports IxviLin.DataVisualisation.Visualisation3dUC.Drawers

''' <summary>
''' View > 3-D pipeline through its drawers on a stand-in Model, as PleVisualisation runs them (its
''' panel is WPF): the open project's tables, then a recolouring by an element column.
''' </summary>
Public Class Pipeline3dJobTests

    ''' <summary>
    ''' Starts the work and pumps the window message queue until the model reports it is no longer
    ''' busy. After 10 seconds it returns even if the model is still busy, so the caller's
    ''' WorkCompletedFailure assertion decides the outcome.
    ''' </summary>
    Private Shared Sub Run(ByVal model As Model, ByVal work As WorkUnit)
        model.StartWork(work)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While model.IsBusy AndAlso watch.ElapsedMilliseconds < 10000
            Application.DoEvents()
        End While
    End Sub

    <Fact>
    Public Sub Pipeline3d_DrawsWithTheInputOriginAndRecoloursByAnElementColumn()
        Using main As New FormMain()
            ' A fresh GUID-named file in the temp folder, so runs never share a project.
            main.NewProject(Path.Combine(Path.GetTempPath(), "ixvilin-" & Guid.NewGuid().ToString("N") & ".plex"))
            With main.Project.Tables
                .Tables("di_ORIGIN").Rows.Add("A", 0.0, 0.0, 0.0, 1)
                ' Three nodes on the x axis at x = 0, 8 and 16, which the two elements below join.
                For i As Integer = 1 To 3
                    .Tables("do_NODES").Rows.Add(i, (i - 1) * 8.0, 0.0, 0.0, -1.0, DBNull.Value)
                Next
                ' The two elements differ in their numeric columns. Colouring by LENGTH then has
                ' two values to spread over the gradient, which the distinct-colour count at the
                ' end depends on.
                .Tables("do_ELEMNTS").Rows.Add(1, "PIPE", 8.0, 4.0, 0.0, 0.0, DBNull.Value, 0.0)
                .Tables("do_ELEMNTS").Rows.Add(2, "PIPE", 16.0, 12.0, 0.0, 0.0, DBNull.Value, 0.0)
                .Tables("do_PIPEDIM").Rows.Add(1, 0.3, 0.01) : .Tables("do_PIPEDIM").Rows.Add(2, 0.3, 0.01)
            End With
            Dim model As New Model()
            ' A viewport of empty size with an orthographic camera gives the drawers a model to
            ' work on without a visible control.
            model.Viewports.Add(New Viewport(Point.Empty, Size.Empty, Nothing, New Camera(New devDept.Geometry.Point3D(), 100, New devDept.Geometry.Quaternion(0, 0, 0, 1),
                                devDept.Graphics.projectionType.Orthographic, 50, 1, False), Nothing, Nothing, displayType.Rendered))
            Dim pipeline As New PlePipeline(main.PipelineTables(), New GradientColorPicker(), PipelineType.Regular, Nothing, Nothing)
            Dim drawer As New FullPipelineDrawer(pipeline)
            ' The full drawer runs first. The colouring drawer then works on the same pipeline
            ' object, whose mesh elements are read back below.
            Run(model, drawer)
            Assert.False(drawer.WorkCompletedFailure, drawer.WorkCompletedFailureMessage)

            Dim coloring As New ColoringDrawer(pipeline, main.ColoringBy(New DataDescription With {.TableName = TableName.Elemnts.ToString(), .Name = "LENGTH"}))
            Run(model, coloring)
            Assert.False(coloring.WorkCompletedFailure, coloring.WorkCompletedFailureMessage)
            ' Single throws unless each mesh element carries exactly one colour, so this also
            ' checks the one-colour-per-element shape.
            Dim colors = pipeline.PipelineAsMesh.Elements.Select(Function(e) e.MeshElementColoring.ElementColors.Single().ToArgb()).ToArray()
            Assert.Equal(2, colors.Distinct().Count())
            ' False closes without saving, so the temp project is not written back.
            main.CloseProject(False)
        End Using
    End Sub

End Class
