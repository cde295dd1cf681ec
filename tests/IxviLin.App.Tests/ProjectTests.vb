Imports System.IO
Imports IxviLin.App.Core

''' <summary>Projects through the main window: new, change, save, close, open, and from the command line.</summary>
Public Class ProjectTests

    ''' <summary>
    ''' A unique temp path per call, so tests never reopen each other's files.
    ''' </summary>
    Private Shared Function TempProject() As String
        Return Path.Combine(Path.GetTempPath(), "ixvilin-" & Guid.NewGuid().ToString("N") & ".plex")
    End Function

    <Fact>
    Public Sub NewProject_ChangedAndSaved_ReopensWithTheChange()
        Dim file As String = TempProject()
        Using main As New FormMain()
            main.NewProject(file)
            Assert.Equal("IxviLin - " & Path.GetFileNameWithoutExtension(file), main.Text)
            Assert.Equal("mm", main.Project.Info().LengthUnits)
            main.Project.Tables.Tables("di_DIAM").Rows.Add("P1", 323.9)
            main.Project.Tables.Tables("Info").Rows(0)("Norm") = 2
            main.SaveProject()
            ' A successful close returns True and resets the title to the bare program name.
            Assert.True(main.CloseProject())
            Assert.Equal("IxviLin", main.Text)

            ' A lone project path on the command line opens that project.
            main.HandleCommandLine({file})
            Assert.Equal(2, main.Project.Tables.Tables("Info").Rows(0)("Norm"))
            Assert.Equal(323.9, main.Project.Tables.Tables("di_DIAM").Rows.Find("P1")("DOUT"))

            ' Closing with False discards the deletion, so the reopened file still holds the row.
            ' Closing with True below saves it, and the row is then gone.
            main.Project.Tables.Tables("di_DIAM").Rows.Find("P1").Delete()
            Assert.True(main.CloseProject(False))
            main.OpenProject(file)
            Assert.Equal(1, main.Project.Tables.Tables("di_DIAM").Rows.Count)
            main.Project.Tables.Tables("di_DIAM").Rows.Find("P1").Delete()
            Assert.True(main.CloseProject(True))
            main.OpenProject(file)
            Assert.Equal(0, main.Project.Tables.Tables("di_DIAM").Rows.Count)
        End Using
        ' Runs after the Using block, once the window has let go of the file.
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub CommandLine_WithAScript_RaisesRunPCL()
        Using main As New FormMain()
            Dim asked As String = Nothing
            ' The handler joins the four event arguments. The expected value shows the last two
            ' are empty when the command line names only a script and a project.
            AddHandler main.RunPCL, Sub(pcl, ple, sec, ver) asked = pcl & "|" & ple & "|" & sec & "|" & ver
            main.HandleCommandLine({"run.pcl", "a.plex"})
            Assert.Equal("run.pcl|a.plex||", asked)
        End Using
    End Sub

End Class
