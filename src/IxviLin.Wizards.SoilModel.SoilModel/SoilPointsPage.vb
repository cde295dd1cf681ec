Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters

''' <summary>
''' Page 3, Locations: lists the idents with the profiles assigned to them and opens the
''' FormLocationsEditor on them; OK there saves x0_SoilPoints with the at-ident defaults of page 5
''' (which the calculation reads), Cancel leaves them.
''' </summary>
Public Class SoilPointsPage
    Inherits WizardPage

    Friend WithEvents lstLocations As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend WithEvents btnEditLocations As New Button With {.Text = "Edit locations...", .Dock = DockStyle.Bottom, .Height = 30}

    Public Sub New()
        MyBase.New()
        PageName = "Locations"
        PageInformation = "Assign the soil profiles to the idents of the pipeline."
        HelpTopic = "ProfileLocationEditor"
        Controls.Add(lstLocations)
        Controls.Add(btnEditLocations)
    End Sub

    Protected Overrides Sub ActivatePage(ByRef wizardForm As WizardForm, ByRef dataManager As IxviLin.Wizards.DataLayer.DataLayer)
        MyBase.ActivatePage(wizardForm, dataManager)
        _tableName = "x0_SoilPoints"
        For Each table As String In {"x0_PleInput", "x0_InputProperties", "x0_Profile", "x0_ProfileLayers", "x0_Layer"}
            _dataManager.LoadMeData(table)
        Next
        _dataManager.LoadMeDataFreestyle(_tableName, "SELECT [x0_SoilPoints].* FROM [x0_SoilPoints] LEFT JOIN [x0_PleInput] ON [x0_PleInput].Input_id = [x0_SoilPoints].ident_id ORDER BY ID_number ASC")
        BuildList()
    End Sub

    ''' <summary>
    ''' Each soil point's ident name with the profile rows assigned there (first, then second).
    ''' </summary>
    Private Iterator Function AssignedProfiles() As IEnumerable(Of KeyValuePair(Of String, List(Of DataRow)))
        For Each soilPointRow As DataRow In _dataManager.GetMeData(_tableName).Rows
            Dim identRow As DataRow = soilPointRow.GetParentRow("x0_PleInput_x0_SoilPoints")
            If IsNothing(identRow) Then Continue For
            Dim profileRows As New List(Of DataRow)
            For Each relation As String In {"x0_Profile_x0_SoilPoints1", "x0_Profile_x0_SoilPoints2"}
                Dim profileRow As DataRow = soilPointRow.GetParentRow(relation)
                If Not IsNothing(profileRow) Then profileRows.Add(profileRow)
            Next
            Yield New KeyValuePair(Of String, List(Of DataRow))(identRow("ID_string").ToString, profileRows)
        Next
    End Function

    ''' <summary>
    ''' The profile rows assigned at each ident (none yet: an empty list), keyed by the ident's name;
    ''' the editor shows the idents this collection names.
    ''' </summary>
    Private Function GetProfileCollection() As Collection
        Dim profiles As New Collection
        For Each ident In AssignedProfiles()
            If Not profiles.Contains(ident.Key) Then profiles.Add(ident.Value, ident.Key)
        Next
        Return profiles
    End Function

    Private Sub BuildList()
        lstLocations.Items.Clear()
        For Each ident In AssignedProfiles()
            lstLocations.Items.Add(ident.Key & ": " & If(ident.Value.Count = 0, "-", String.Join(" / ", ident.Value.Select(Function(p) p("profile_name").ToString))))
        Next
    End Sub

    Private Sub btnEditLocations_Click(sender As Object, e As EventArgs) Handles btnEditLocations.Click
        Dim wizard As SoilModelWizard = CType(_wizardForm.WizardCommunicator, SoilModelWizard)
        Dim inputTables As Dictionary(Of String, DataTable) = wizard.Tables(SoilModelWizard.TableCategories.InputTables)
        Using editor As New FormLocationsEditor(_wizardForm, inputTables, GetProfileCollection(), wizard.UnitsLength, IsReadOnly)
            If editor.ShowDialog(Me) = DialogResult.OK AndAlso Not IsReadOnly Then
                SoilAdvancedNENOptions2.SetDefaults(_dataManager.GetMeData(_tableName))
                Call New x0_SoilPointsTableAdapter().Update(CType(_dataManager.GetMeData(_tableName), SoilModelDataSet.x0_SoilPointsDataTable))
            Else
                _dataManager.GetMeData(_tableName).RejectChanges()
            End If
        End Using
        BuildList()
    End Sub

End Class
