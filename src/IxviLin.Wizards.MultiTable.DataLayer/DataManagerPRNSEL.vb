''' <summary>
''' The data manager of the print selection wizard: its named definitions and their selected
''' tables in a PRNSELDataSet, read from and written to the project. The definitions are loaded
''' on construction.
''' </summary>
Public Class DataManagerPRNSEL
    Inherits IxviLin.Wizards.DataLayer.DataLayer

    Public Sub New(connectionString As String)
        MyBase.New(connectionString, New PRNSELDataSet)
        DataLayerConnectionString = connectionString
        LoadMeData("t0_PRNSELDefinition")
    End Sub

    ''' <summary>
    ''' The project's connection; the PRNSEL table adapters use it as well.
    ''' </summary>
    Public Property DataLayerConnectionString As String
        Get
            Return PRNSELDataSetTableAdapters.ConnectionString
        End Get
        Set(value As String)
            PRNSELDataSetTableAdapters.ConnectionString = value
        End Set
    End Property

End Class
