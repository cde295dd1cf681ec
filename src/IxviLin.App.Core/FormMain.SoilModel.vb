Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.SoilModel

''' <summary>
''' Wizards > Soil model... (the soil model wizard's pages) and Soil model: calculate (its Finish at
''' once, no pages) on the open project.
''' </summary>
Partial Class FormMain

    Private Sub AddSoilModelMenu(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim wizards As New ToolStripMenuItem("&Wizards")
        MenuMain.Items.Insert(MenuMain.Items.IndexOf(MenuHelp), wizards)
        wizards.DropDownItems.Add("&Soil model...", Nothing, Sub(s, a) If _project IsNot Nothing Then RunSoilModel(False))
        wizards.DropDownItems.Add("Soil model: &calculate", Nothing, Sub(s, a) If _project IsNot Nothing Then RunSoilModel(True))
    End Sub

    ''' <summary>
    ''' Runs the soil model wizard through the wizard host on the open project. The wizard writes its
    ''' own tables to the file and the host its result and wizard tables; after a finished run the
    ''' project's changed tables (TableOfTables) are saved and the project is read again. A read-only
    ''' project file opens the wizard read-only.
    ''' </summary>
    Public Function RunSoilModel(ByVal calculateDirectly As Boolean) As WizardResult
        Dim wizard As SoilModelWizard = If(calculateDirectly, New SoilModelCalculation(), New SoilModelWizard())
        wizard.IsReadOnly = New IO.FileInfo(_project.FullPath).IsReadOnly
        Dim result As WizardResult = WizardHost.RunWizard(wizard, _project.ConnectionString, _project.Name, _project.Tables)
        If result >= 0 Then
            _project.Save()
            _project.Reload()
        End If
        Return result
    End Function

    ''' <summary>The soil model wizard run as its direct calculation.</summary>
    Private Class SoilModelCalculation
        Inherits SoilModelWizard

        Public Overloads Overrides Function RunWizard() As WizardResult
            Return RunWizard(True)
        End Function
    End Class

End Class
