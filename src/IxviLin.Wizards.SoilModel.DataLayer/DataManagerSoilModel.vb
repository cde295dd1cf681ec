Public Class DataManagerSoilModel
    Inherits IxviLin.Wizards.DataLayer.DataLayer

    ''' <summary>
    ''' Opens the soil model data of the project: the x0_ tables are loaded into the base
    ''' DataLayer's data set as a SoilModelDataSet, and the table adapters save to this project.
    ''' </summary>
    Public Sub New(connectionString As String)
        MyBase.New(connectionString, New SoilModelDataSet)
        SoilModelDataSetTableAdapters.SoilModelTableAdapter.ConnectionString = connectionString
        LoadData()
    End Sub

    Public Shadows ReadOnly Property DataSet() As SoilModelDataSet
        Get
            Return CType(coDataSet, SoilModelDataSet)
        End Get
    End Property


    Public Sub LoadData()
        ' Each call replaces the dataset; references taken earlier keep the old tables.
        Me.coDataSet = New SoilModelDataSet
        ' Custom query so soil points arrive ordered by ID_number; the left join keeps points
        ' without a matching input.
        LoadMeDataFreestyle("x0_SoilPoints", "SELECT [x0_SoilPoints].* FROM [x0_SoilPoints] LEFT JOIN [x0_PleInput] ON [x0_PleInput].Input_id = [x0_SoilPoints].ident_id ORDER BY ID_number ASC")
        LoadMeData("x0_PleInput")
        LoadMeData("x0_InputProperties")
        LoadMeData("x0_Profile")
        LoadMeData("x0_ProfileLayers")
        LoadMeData("x0_Layer")
        LoadMeData("x0_LayerFolder")
        LoadMeData("x0_Question")
        LoadMeData("x0_QuestionResults")
        LoadMeData("x0_Answer")
        LoadMeData("x0_TableInfo")
    End Sub
End Class
