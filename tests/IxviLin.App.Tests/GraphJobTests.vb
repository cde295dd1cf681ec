Imports System.Drawing
Imports System.IO
Imports IxviLin.App.Core

''' <summary>View > Graphs on a project: the plan from nodes and elements, a column and a row.</summary>
Public Class GraphJobTests

    ''' <summary>
    ''' Four nodes and three elements are added to a new project, and then the plan, a column view
    ''' and a row view are each checked. The plan's DataWidth of 3000 equals the spread of the node
    ''' values i * 1000, which run from 1000 to 4000.
    ''' </summary>
    <Fact>
    Public Sub Graphs_ShowThePlanAColumnAndARowOfTheProject()
        Using main As New FormMain()
            ' A GUID in the temp path gives every run its own project file, so runs that repeat or
            ' overlap never open the same file.
            main.NewProject(Path.Combine(Path.GetTempPath(), "ixvilin-" & Guid.NewGuid().ToString("N") & ".plex"))
            Dim nodes As DataTable = main.Project.Tables.Tables("do_NODES")
            For i As Integer = 1 To 4
                ' Each node row holds i, then i * 1000, then 500 for nodes 3 and 4 and 0 for nodes
                ' 1 and 2, then 0, -1 and -2, which makes six cells per row.
                nodes.Rows.Add(i, i * 1000.0, If(i > 2, 500.0, 0.0), 0.0, -1.0, -2.0)
            Next
            Dim elements As DataTable = main.Project.Tables.Tables("do_ELEMNTS")
            ' These are three element rows, with values of 1000, 1100 and 1000 after the type
            ' names.
            elements.Rows.Add(1, "PIPE", 1000.0) : elements.Rows.Add(2, "BEND", 1100.0) : elements.Rows.Add(3, "WEAK", 1000.0)
            main.Show()
            Using window As FormGraphs = main.ShowGraphs()
                ' Letting the queued window messages run first means the graphs have been built
                ' before their data is read.
                Application.DoEvents()
                Assert.Equal({0, 0, 2, 3}, window.Plan.Data.Select(Function(p) p.Type))
                Assert.Equal(3000.0, window.Plan.DataWidth)
                window.ShowColumn("do_ELEMNTS", "LENGTH")
                Assert.Equal(2.0F, window.XAxis.DataWidth)
                Assert.Equal(window.XY.CurveSize(0).Height, window.YAxis.DataWidth)
                ' Row 2 of do_NODES was added with six cells, which is why the polar curve is
                ' expected to have 6 points.
                window.ShowRow("do_NODES", 2)
                Assert.Equal(6, window.Polar.CurveData(0).Length)
                Assert.Equal(0.0F, window.Polar.CurveData(0)(0).X)
            End Using
            main.CloseProject(False)
        End Using
    End Sub

    ''' <summary>Opens View > Graphs on a new project with di_POLYDIF rows as a PCF import leaves them (empty cells), and makes the choices.</summary>
    Private Shared Sub WithGraphs(ByVal choose As Action(Of FormGraphs, ComboBox, ComboBox, NumericUpDown))
        Using main As New FormMain()
            main.NewProject(Path.Combine(Path.GetTempPath(), "ixvilin-" & Guid.NewGuid().ToString("N") & ".plex"))
            Dim polygon As DataTable = main.Project.Tables.Tables("di_POLYDIF")
            ' These are three polygon rows, whose zero cells stand where the import leaves values
            ' empty.
            polygon.Rows.Add("Bend^1", 4800.0, 0.0, 0.0, 800.0) : polygon.Rows.Add("Pipe2", 0.0, 5000.0, 0.0, 0.0) : polygon.Rows.Add("End", 300.0, 0.0, -1500.0, 0.0)
            main.Show()
            Using window As FormGraphs = main.ShowGraphs()
                Application.DoEvents()
                ' The boxes are taken in the order of the window's Controls collection, so the
                ' test depends on the table box coming before the column box.
                Dim boxes As ComboBox() = window.Controls.OfType(Of ComboBox)().ToArray()
                ' Single() throws unless the window holds exactly one NumericUpDown.
                choose(window, boxes(0), boxes(1), window.Controls.OfType(Of NumericUpDown)().Single())
            End Using
            main.CloseProject(False)
        End Using
    End Sub

    <Fact>
    Public Sub Graphs_AChoiceMarksTheGraphForARedraw()
        WithGraphs(Sub(window, tables, columns, row)
                       ' Each graph's Invalidated event records that graph, so the asserts can see
                       ' which graph a choice marked for a redraw. Contains does not rule out the
                       ' other graph also being recorded.
                       Dim redrawn As New List(Of Control)
                       AddHandler window.XY.Invalidated, Sub(s, e) redrawn.Add(window.XY)
                       AddHandler window.Polar.Invalidated, Sub(s, e) redrawn.Add(window.Polar)
                       tables.SelectedItem = "di_POLYDIF"
                       Assert.Contains(window.Polar, redrawn)
                       columns.SelectedItem = "DX-N"
                       Assert.Contains(window.XY, redrawn)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Graphs_AnEmptyTableChosenLeavesTheWindowOpen()
        WithGraphs(Sub(window, tables, columns, row)
                       ' Row 2 is still selected when the table changes to di_DIAM, so the window
                       ' has to cope with the switch while a row is chosen.
                       tables.SelectedItem = "di_POLYDIF"
                       row.Value = 2
                       tables.SelectedItem = "di_DIAM"
                       Assert.False(window.IsDisposed)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Graphs_APolarRowWithEmptyCellsDrawsWithoutError()
        WithGraphs(Sub(window, tables, columns, row)
                       tables.SelectedItem = "di_POLYDIF"
                       ' Polar is drawn into a bitmap, and one corner pixel is read; the assert
                       ' passes only if that pixel is not pure Color.Red.
                       Using picture As New Bitmap(window.Polar.Width, window.Polar.Height)
                           window.Polar.DrawToBitmap(picture, New Rectangle(Point.Empty, picture.Size))
                           Assert.NotEqual(Color.Red.ToArgb(), picture.GetPixel(1, 1).ToArgb())
                       End Using
                   End Sub)
    End Sub

End Class
