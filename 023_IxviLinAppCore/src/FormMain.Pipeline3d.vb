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
    End Sub

    ''' <summary>The open project's pipeline tables: each one's output table (do_), else its input table (di_).</summary>
    Public Function PipelineTables() As Dictionary(Of TableName, DataTable)
        Dim tables As New Dictionary(Of TableName, DataTable)
        For Each name As TableName In [Enum].GetValues(GetType(TableName))
            Dim table As DataTable = If(_project.Tables.Tables(name.GetDataOutputTableName()), _project.Tables.Tables(name.GetDataInputTableName()))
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
        Dim tables As Dictionary(Of TableName, DataTable) = PipelineTables()
        AddHandler view.DataSelectionChanged,
            Sub(s, e)
                Dim colorData As ColoringInputData = Nothing
                If e.DataDescription.HasTable Then
                    colorData = New ColoringInputData With {.Description = e.DataDescription,
                        .TableAndRowData = New TableAndRow With {.Table = tables(TableName.Elemnts), .RowName = e.DataDescription.Name, .Description = e.DataDescription}}
                End If
                view.DrawPipeline(ProjectName, view.Pipeline, colorData, _project.Info())
            End Sub
        view.DrawPipeline(ProjectName, tables, type, Nothing, _project.Info(), Nothing)
        Return window
    End Function

End Class
