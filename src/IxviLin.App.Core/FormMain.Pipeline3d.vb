Imports System.Data
Imports IxviLin.Common.DAL
Imports IxviLin.Common.DAL.Extensions
Imports IxviLin.Common.Visualisation3d.Core.Coloring
Imports IxviLin.Common.Visualisation3d.Core.Entities
Imports IxviLin.Common.Visualisation3d.Core.Enums
Imports IxviLin.DataVisualisation.Visualisation3dUC

''' <summary>
''' View > 3-D pipeline and 3-D schematic: the open project's pipeline in PleVisualisation (its
''' control panel is WPF, which does not run under Mono).
''' </summary>
Partial Class FormMain

    Private Sub AddPipeline3dMenu(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim view As ToolStripMenuItem = MenuMain.Items.OfType(Of ToolStripMenuItem)().FirstOrDefault(Function(m) m.Text = "&View")
        If view Is Nothing Then
            view = New ToolStripMenuItem("&View")
            MenuMain.Items.Add(view)
        End If
        view.DropDownItems.Add("3-D &pipeline", Nothing, Sub(s, a) If _project IsNot Nothing Then ShowPipeline3d(PipelineType.Regular))
        view.DropDownItems.Add("3-D &schematic", Nothing, Sub(s, a) If _project IsNot Nothing Then ShowPipeline3d(PipelineType.Schematic))
        view.DropDownItems.Add("&Graphs...", Nothing, Sub(s, a) If _project IsNot Nothing Then ShowGraphs())
    End Sub

    ''' <summary>The open project's pipeline tables: each one's output table (do_) when it has rows, else its input table (di_).</summary>
    Public Function PipelineTables() As Dictionary(Of TableName, DataTable)
        Dim tables As New Dictionary(Of TableName, DataTable)
        For Each name As TableName In [Enum].GetValues(GetType(TableName))
            Dim output As DataTable = _project.Tables.Tables(name.GetDataOutputTableName())
            Dim table As DataTable = If(output IsNot Nothing AndAlso output.Rows.Count > 0, output, If(_project.Tables.Tables(name.GetDataInputTableName()), output))
            If table IsNot Nothing Then tables(name) = table
        Next
        Return tables
    End Function

    ''' <summary>
    ''' A window with the 3-D view drawing the open project's pipeline; choosing a data column in its
    ''' panel recolours the pipeline by that column of the element table.
    ''' </summary>
    Public Function ShowPipeline3d(ByVal type As PipelineType) As Form
        Dim view As New PleVisualisation() With {.Dock = DockStyle.Fill}
        Dim window As New Form() With {.Text = "3-D " & type.ToString() & " - " & ProjectName, .Size = New Size(1200, 700)}
        window.Controls.Add(view)
        window.Show(Me)
        AddHandler view.DataSelectionChanged, Sub(s, e) view.DrawPipeline(ProjectName, view.Pipeline, ColoringBy(e.DataDescription), _project.Info())
        AddHandler view.DrawingException, Sub(s, e) Messages.ErrorMsg(e.Message)
        view.DrawPipeline(ProjectName, PipelineTables(), type, Nothing, _project.Info(), Nothing)
        Return window
    End Function

    ''' <summary>
    ''' The colouring by the element table's column chosen in the view's panel (Nothing for none), in
    ''' the form RowsToColorData reads: the element number in the second column.
    ''' </summary>
    Public Function ColoringBy(ByVal description As DataDescription) As ColoringInputData
        If Not description.HasTable Then Return Nothing
        Dim values As DataTable = PipelineTables()(TableName.Elemnts).Copy()
        values.Columns("ELEM").SetOrdinal(1)
        Return New ColoringInputData With {.Description = description,
            .TableAndRowData = New TableAndRow With {.Table = values, .RowName = description.Name, .Description = description}}
    End Function

    ''' <summary>View > Graphs: the plan, XY and polar graphs of the open project.</summary>
    Public Function ShowGraphs() As FormGraphs
        Dim window As New FormGraphs(_project)
        window.Show(Me)
        Return window
    End Function

End Class
