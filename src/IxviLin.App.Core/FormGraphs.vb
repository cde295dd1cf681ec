Imports System.Data
Imports System.Drawing.Printing
Imports IxviLin.DataVisualisation.Graph

''' <summary>
''' View > Graphs: the open project's pipeline plan, a numeric column of a table along its rows
''' (XY graph with its axes) and a row's values around the circumference (polar graph), and their
''' printing.
''' </summary>
Public Class FormGraphs
    Inherits Form

    Private Shared ReadOnly _id As New IdDll()
    Private ReadOnly _project As Project
    ''' <summary>
    ''' The graph controls are public and placed at fixed pixel positions. PrintGraphs reuses each
    ''' control's Location and Size as its place on the printed page, so moving a control here also
    ''' moves it on paper.
    ''' </summary>
    Public ReadOnly Plan As New DrawGraph With {.Location = New Point(10, 60), .Size = New Size(460, 300)}
    Public ReadOnly XY As New XYGraph With {.Location = New Point(530, 60), .Size = New Size(400, 260)}
    Public ReadOnly XAxis As New XAxis With {.Location = New Point(530, 320), .Size = New Size(400, 40), .ArrowOffset = 19}
    Public ReadOnly YAxis As New YAxis With {.Location = New Point(480, 60), .Size = New Size(50, 260), .ArrowOffset = 19}
    Public ReadOnly Polar As New PolarGraph With {.Location = New Point(10, 370), .Size = New Size(300, 300)}
    Public ReadOnly PolarAxis As New PolarYAxis With {.Location = New Point(320, 370), .Size = New Size(60, 300)}
    Private ReadOnly _tables As New ComboBox With {.Location = New Point(10, 30), .Width = 150, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly _columns As New ComboBox With {.Location = New Point(170, 30), .Width = 150, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly _row As New NumericUpDown With {.Location = New Point(330, 30), .Width = 60}

    Public Sub New(ByVal project As Project)
        _project = project
        Text = "Graphs - " & project.Name
        Size = New Size(960, 720)
        Dim menu As New MenuStrip()
        Dim file As New ToolStripMenuItem("&File")
        file.DropDownItems.Add("&Print...", Nothing, Sub(s, e) PrintGraphs(True))
        menu.Items.Add(file)
        Controls.AddRange(New Control() {menu, _tables, _columns, _row, Plan, XY, XAxis, YAxis, Polar, PolarAxis})
        ' The table list is filled once, when the window is built, so tables added to the project
        ' later do not appear in it.
        _tables.Items.AddRange(project.Tables.Tables.Cast(Of DataTable)().Select(Function(t) t.TableName).ToArray())
        AddHandler _tables.SelectedIndexChanged, Sub(s, e) ChooseTable()
        AddHandler _columns.SelectedIndexChanged, Sub(s, e) ShowColumn(_tables.Text, _columns.Text)
        AddHandler _row.ValueChanged, Sub(s, e) ShowRow(_tables.Text, CInt(_row.Value))
        ' Zooming with the mouse changes the curve's origin and size, so the axes are set again to
        ' match.
        AddHandler XY.ZoomByMouse, Sub(s, e) SetXYAxes()
        AddHandler Polar.ScaleChanged, Sub(s, e) SetPolarAxis()
        AddHandler Shown, Sub(s, e) ShowPlan()
    End Sub

    Private Sub ChooseTable()
        Dim table As DataTable = _project.Tables.Tables(_tables.Text)
        _columns.Items.Clear()
        _columns.Items.AddRange(NumericColumns(table).Select(Function(c) c.ColumnName).ToArray())
        ' An empty table gives a maximum of 0, not -1. Setting Maximum lowers a larger current row
        ' number to it. ShowRow is still called directly, because the row number may not change
        ' when the table does.
        _row.Maximum = Math.Max(0, table.Rows.Count - 1)
        ShowRow(_tables.Text, CInt(_row.Value))
    End Sub

    Private Shared Function NumericColumns(ByVal table As DataTable) As IEnumerable(Of DataColumn)
        ' Only Double and Integer columns count. Columns of other numeric types are left out of
        ' both the column list and the polar values.
        Return table.Columns.Cast(Of DataColumn)().Where(Function(c) c.DataType Is GetType(Double) OrElse c.DataType Is GetType(Integer))
    End Function

    Private Shared Function Value(ByVal cell As Object) As Single
        ' An empty cell becomes NaN rather than 0, so the gap is passed on to the graph instead of
        ' being drawn as a zero.
        Return If(IsDBNull(cell), Single.NaN, CSng(cell))
    End Function

    ''' <summary>The plan: the nodes joined by the elements, each element in the colour of its type.</summary>
    Public Sub ShowPlan()
        ' Node i takes the type of element i-1, where counting starts at node 1. With 3 nodes and
        ' 2 elements, node 1 gets element 0's type and node 2 gets element 1's. Node 0, and any
        ' node with no element, gets an empty type.
        Dim nodes As DataTable = _project.Tables.Tables("do_NODES"), elements As DataTable = _project.Tables.Tables("do_ELEMNTS")
        ' Returning here keeps Min and Max from running on an empty list. The plan then keeps
        ' whatever it showed before.
        If nodes.Rows.Count = 0 Then Return
        Dim points As New List(Of PointData)
        For i As Integer = 0 To nodes.Rows.Count - 1
            Dim type As String = If(i > 0 AndAlso i <= elements.Rows.Count, elements.Rows(i - 1)("TYPE").ToString().ToUpperInvariant(), "")
            points.Add(New PointData With {.NodeNr = CInt(nodes.Rows(i)("NODE")), .X = CDbl(nodes.Rows(i)("X")), .Y = CDbl(nodes.Rows(i)("Y")),
                       .Type = If({"ELAS", "BEND", "MITRE", "SUPB", "SUPE"}.Contains(type), 2, If({"WEAK", "JOINT"}.Contains(type), 3, 0))})
        Next
        Plan.Data = points.ToArray()
        Plan.DataXmin = points.Min(Function(p) p.X)
        Plan.DataYmin = points.Min(Function(p) p.Y)
        ' The extent is taken from the node coordinates. For example, X values from 5 to 25 give
        ' DataXmin 5 and DataWidth 20. A single node gives a width of 0.
        Plan.DataWidth = points.Max(Function(p) p.X) - Plan.DataXmin
        Plan.DataHeight = points.Max(Function(p) p.Y) - Plan.DataYmin
        Plan.NoData = False
    End Sub

    ''' <summary>A numeric column of a table along its rows.</summary>
    Public Sub ShowColumn(ByVal table As String, ByVal column As String)
        Dim rows As DataRowCollection = _project.Tables.Tables(table).Rows
        XY.NrOfCurves = 1
        ' X is the row index and Y the cell value, so a table with 10 rows gives points at X = 0
        ' to 9.
        XY.CurveData(0) = Enumerable.Range(0, rows.Count).Select(Function(i) New PointF(i, Value(rows(i)(column)))).ToArray()
        ' ReCalculate runs before SetXYAxes, which reads the curve's origin and size from the
        ' graph.
        XY.ReCalculate()
        XAxis.Label = "Row"
        YAxis.Unit = column
        SetXYAxes()
        XY.Invalidate()
    End Sub

    Private Sub SetXYAxes()
        XAxis.DataMinimum = XY.CurveOrigin(0).X
        XAxis.DataWidth = XY.CurveSize(0).Width
        YAxis.DataMinimum = XY.CurveOrigin(0).Y
        YAxis.DataWidth = XY.CurveSize(0).Height
        XAxis.Invalidate()
        YAxis.Invalidate()
    End Sub

    ''' <summary>A row's numeric values around the circumference.</summary>
    Public Sub ShowRow(ByVal table As String, ByVal row As Integer)
        Dim source As DataTable = _project.Tables.Tables(table)
        ' An empty table gives row 0 >= 0, so nothing is drawn and the polar graph keeps its
        ' previous curve.
        If row >= source.Rows.Count Then Return
        Dim values As Single() = NumericColumns(source).Select(Function(c) Value(source.Rows(row)(c))).ToArray()
        If values.Length = 0 Then Return
        Polar.NrOfCurves = 1
        ' The values are spread evenly around the circle. With 4 numeric columns the angles are 0,
        ' 90, 180 and 270, so the last value never reaches 360 and does not sit on top of the
        ' first.
        Polar.CurveData(0) = values.Select(Function(v, i) New PointF(i * 360.0F / values.Length, v)).ToArray()
        Polar.ReCalculate()
        SetPolarAxis()
        Polar.Invalidate()
    End Sub

    Private Sub SetPolarAxis()
        PolarAxis.DataMinimum = Polar.CurveOrigin(0).Y
        PolarAxis.DataWidth = Polar.CurveSize(0).Height
        PolarAxis.AxisLengthF = Polar.MinMaxDiff(0)
        PolarAxis.Invalidate()
    End Sub

    ''' <summary>Prints the graphs on one page, each where it stands in the window.</summary>
    Public Sub PrintGraphs(ByVal preview As Boolean)
        Dim document As New PrintDocument()
        AddHandler document.PrintPage,
            Sub(s, e)
                ' Each control draws itself at its window position. The handler never sets
                ' HasMorePages, so all six controls go onto a single page.
                Plan.PrintOffset = Plan.Location : Plan.PrintSize = Plan.Size : Plan.Print(s, e)
                XY.PrintOffset = XY.Location : XY.PrintSize = XY.Size : XY.Print(s, e)
                XAxis.PrintOffset = XAxis.Location : XAxis.PrintSize = XAxis.Size : XAxis.Print(s, e, True)
                YAxis.PrintOffset = YAxis.Location : YAxis.PrintSize = YAxis.Size : YAxis.Print(s, e)
                Polar.PrintOffset = Polar.Location : Polar.PrintSize = Polar.Size : Polar.Print(s, e)
                PolarAxis.PrintOffset = PolarAxis.Location : PolarAxis.PrintSize = PolarAxis.Size : PolarAxis.Print(s, e)
            End Sub
        If preview Then
            ' The File menu always passes True, so printing from the menu goes through this
            ' preview.
            Using dialog As New PrintPreviewDialog With {.Document = document}
                dialog.ShowDialog(Me)
            End Using
        Else
            document.Print()
        End If
    End Sub

End Class
