Imports System.IO
Imports IxviLin.App.Core

''' <summary>View > Graphs on a project: the plan from nodes and elements, a column and a row.</summary>
Public Class GraphJobTests

    <Fact>
    Public Sub Graphs_ShowThePlanAColumnAndARowOfTheProject()
        Using main As New FormMain()
            main.NewProject(Path.Combine(Path.GetTempPath(), "ixvilin-" & Guid.NewGuid().ToString("N") & ".plex"))
            Dim nodes As DataTable = main.Project.Tables.Tables("do_NODES")
            For i As Integer = 1 To 4
                nodes.Rows.Add(i, i * 1000.0, If(i > 2, 500.0, 0.0), 0.0, -1.0, -2.0)
            Next
            Dim elements As DataTable = main.Project.Tables.Tables("do_ELEMNTS")
            elements.Rows.Add(1, "PIPE", 1000.0) : elements.Rows.Add(2, "BEND", 1100.0) : elements.Rows.Add(3, "WEAK", 1000.0)
            main.Show()
            Using window As FormGraphs = main.ShowGraphs()
                Application.DoEvents()
                Assert.Equal({0, 0, 2, 3}, window.Plan.Data.Select(Function(p) p.Type))
                Assert.Equal(3000.0, window.Plan.DataWidth)
                window.ShowColumn("do_ELEMNTS", "LENGTH")
                Assert.Equal(2.0F, window.XAxis.DataWidth)
                Assert.Equal(window.XY.CurveSize(0).Height, window.YAxis.DataWidth)
                window.ShowRow("do_NODES", 2)
                Assert.Equal(6, window.Polar.CurveData(0).Length)
                Assert.Equal(0.0F, window.Polar.CurveData(0)(0).X)
            End Using
            main.CloseProject(False)
        End Using
    End Sub

End Class
