''' <summary>
''' The print selection definitions (t0_PRNSELDefinition) and the tables each one selects
''' (t0_SelectedTables), joined by the relation t0_PRNSELDefinitiont0_SelectedTables. A new
''' definition gets a temporary negative id until the project gives it its auto-number, which the
''' relation passes on to its selected tables.
''' </summary>
Partial Public Class PRNSELDataSet
    Inherits Global.System.Data.DataSet

    Public Sub New()
        DataSetName = "PRNSELDataSet"
        Dim definition As New DataTable("t0_PRNSELDefinition")
        With definition.Columns
            With .Add("PRNSEL_id", GetType(Integer))
                .AutoIncrement = True
                .AutoIncrementSeed = -1
                .AutoIncrementStep = -1
            End With
            .Add("PRNSEL_name", GetType(String))
            .Add("has_layout", GetType(Boolean)).DefaultValue = False
            .Add("has_options", GetType(Boolean)).DefaultValue = False
            .Add("selection_sorting", GetType(Integer)).DefaultValue = 0
            .Add("selection_showEmpty", GetType(Boolean)).DefaultValue = True
            .Add("layout_sequence", GetType(Integer)).DefaultValue = 0
        End With
        definition.PrimaryKey = {definition.Columns("PRNSEL_id")}

        Dim selected As New DataTable("t0_SelectedTables")
        With selected.Columns
            .Add("PRNSEL_id", GetType(Integer))
            .Add("table_name", GetType(String))
            .Add("table_order", GetType(Integer)).DefaultValue = 0
            .Add("row_selection", GetType(Integer)).DefaultValue = 0
            .Add("start_on_new_page", GetType(Boolean)).DefaultValue = False
        End With
        selected.PrimaryKey = {selected.Columns("PRNSEL_id"), selected.Columns("table_name")}

        Tables.Add(definition)
        Tables.Add(selected)
        Relations.Add("t0_PRNSELDefinitiont0_SelectedTables", definition.Columns("PRNSEL_id"), selected.Columns("PRNSEL_id"))
    End Sub

    Public ReadOnly Property t0_PRNSELDefinition As DataTable
        Get
            Return Tables("t0_PRNSELDefinition")
        End Get
    End Property

    Public ReadOnly Property t0_SelectedTables As DataTable
        Get
            Return Tables("t0_SelectedTables")
        End Get
    End Property

End Class
