Imports Infragistics.Win.UltraWinTree

''' <summary>The print selection wizard run from the main window on a project file; its modal
''' dialogs are worked by a timer, each step once its condition holds for the form on top.</summary>
Public Class PrintSelectionTests

    ''' <summary>A new project (File > New) with rows in its input tables di_DIAM and di_ORIGIN.</summary>
    Private Shared Function NewProject(main As FormMain) As String
        ' The file gets a unique name in the temp folder, so runs never share a project, and each
        ' test deletes it at its end.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "prnsel-" & Guid.NewGuid().ToString("N") & ".plex")
        main.NewProject(file)
        ' The rows are written before OpenProject, so opening reads them from the file; DIAM gets
        ' A at 100 and B at 50, which the minima test narrows to B alone.
        Execute(main, "INSERT INTO di_DIAM VALUES ('A', 100), ('B', 50); INSERT INTO di_ORIGIN VALUES ('A', 5, -3, 8, 1, 0, 0);")
        main.OpenProject(file)
        Return file
    End Function

    ''' <summary>
    ''' Each step pairs a condition on the form on top with the work done on it. Steps run strictly
    ''' in order and at most one per tick, so a step waits as long as its condition fails. The timer
    ''' is started before the call that shows the wizard modally, because the test thread then stays
    ''' inside that modal loop, and only the loop's messages drive the ticks.
    ''' </summary>
    Private Shared Sub Drive(ParamArray steps As Tuple(Of Func(Of Form, Boolean), Action(Of Form))())
        Dim i As Integer = 0
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                ' Once every step has run, the timer stops, and any later dialogs are left to the
                ' code under test.
                If i >= steps.Length Then timer.Stop() : Return
                ' The last form in OpenForms is the one opened most recently and is taken as the
                ' form on top; with no form open, the tick does nothing.
                Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                If top Is Nothing OrElse Not steps(i).Item1.Invoke(top) Then Return
                ' The index advances before the action is queued, so a tick that arrives while the
                ' action's own dialog is open already tests the next step.
                i += 1
                top.BeginInvoke(steps(i - 1).Item2, top) ' after this tick, so that a dialog it opens still sees ticks
            End Sub
        timer.Start()
    End Sub

    Private Shared Function IsMessage(form As Form) As Boolean
        Return form.GetType().Name = "MessageBoxForm"
    End Function

    Private Shared Function Tree(wizard As Form, page As String) As UltraTree
        Return Find(Of UltraTree)(Find(Of Control)(wizard, page), "trList")
    End Function

    ''' <summary>A left click on the node, as the mouse gives it to the tree.</summary>
    Private Shared Sub ClickNode(node As UltraTreeNode)
        ' lParam carries the client point with y in the high word and x in the low word; the
        ' 2-pixel offset lands inside the node, e.g. a node at X 0, Y 18 gives (20 << 16) Or 2.
        Dim point As IntPtr = New IntPtr((node.Bounds.Y + 2) << 16 Or (node.Bounds.X + 2))
        ' Down then up, so the tree sees a whole click; wParam 1 on the down message marks the
        ' left button as held (MK_LBUTTON).
        For Each msg As Integer In {&H201, &H202} ' WM_LBUTTONDOWN, WM_LBUTTONUP
            ' WndProc is protected, so it is reached through reflection; the call dispatches to
            ' the tree's own override, which handles the message as real mouse input.
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(node.Control, {Message.Create(node.Control.Handle, msg, New IntPtr(If(msg = &H201, 1, 0)), point)})
        Next
    End Sub

    ''' <summary>The definition dialog (save or load) given that name and closed with OK.</summary>
    Private Shared Function DefinitionNamed(name As String) As Tuple(Of Func(Of Form, Boolean), Action(Of Form))
        ' Matched by type name; the same step serves both a save and a load, since both show this
        ' dialog with its name box.
        Return [When](Function(f) f.GetType().Name = "dialogPRNSELDefinition",
                      Sub(f)
                          Find(Of Control)(f, "UltraComboEditor1").Text = name
                          Click(f, "btnOK")
                      End Sub)
    End Function

    <Fact>
    Public Sub Print_TwoTablesInCustomOrderWithMinima_GivesThatList()
        Using main As New FormMain()
            Dim file = NewProject(main)
            ' The wizard step and the message step are queued before RunPrintSelection, which then
            ' blocks in the modal wizard while the timer works them.
            Drive([When](Function(f) TypeOf f Is PRNSELWizardForm,
                         Sub(f)
                             ' Checked ORIGIN first, then DIAM; the final order comes from the
                             ' layout page, not from this order.
                             Tree(f, "PRNSELSelectionsPage").GetNodeByKey("ORIGIN").CheckedState = CheckState.Checked
                             Tree(f, "PRNSELSelectionsPage").GetNodeByKey("DIAM").CheckedState = CheckState.Checked
                             Click(f, "btnNext")
                             ' The option set acts on the node clicked on the options page, so
                             ' DIAM is clicked first for MinimaOnly to land on DIAM alone, while
                             ' ORIGIN keeps All.
                             ClickNode(Tree(f, "PRNSELOptionsPage").GetNodeByKey("DIAM"))
                             Find(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(Find(Of Control)(f, "PRNSELOptionsPage"), "UltraOptionSet1").CheckedIndex = RowSelection.MinimaOnly
                             Click(f, "btnNext")
                             ' Clearing the selection first leaves DIAM as the only node btnUp
                             ' moves, lifting it above ORIGIN.
                             Tree(f, "PRNSELLayoutPage").SelectedNodes.Clear()
                             Tree(f, "PRNSELLayoutPage").GetNodeByKey("DIAM").Selected = True
                             Click(Find(Of Control)(f, "PRNSELLayoutPage"), "btnUp")
                             Click(f, "btnFinish")
                         End Sub),
                  [When](AddressOf IsMessage, Sub(f) f.DialogResult = DialogResult.No))
            Dim tables = main.RunPrintSelection(PRNSELMode.Print, preview:=False)
            ' The order follows the layout page: DIAM, moved up, comes first with MinimaOnly, and
            ' ORIGIN keeps the default All.
            Assert.Equal({"DIAM MinimaOnly", "ORIGIN All"}, tables.Select(Function(t) t.TableName & " " & t.RowSelection.ToString()))
            ' Worked: DIAM's rows A 100 and B 50 give the minimum DOUT 50, so only B is listed,
            ' under its heading and column line; a blank line then separates it from the ORIGIN
            ' heading.
            Assert.Equal({"DIAM (MinimaOnly)", "IDENT" & vbTab & "DOUT", "B" & vbTab & "50", "", "ORIGIN"}, ModPrintSelection.PrintLines(main.Project.Tables, tables).Take(5))
            main.CloseProject(False)
            IO.File.Delete(file)
        End Using
    End Sub

    <Fact>
    Public Sub Options_RowOptionOfAClickedFunctionFolder_ReachesEachTableInIt()
        Using main As New FormMain()
            Dim file = NewProject(main)
            Drive([When](Function(f) TypeOf f Is PRNSELWizardForm,
                         Sub(f)
                             Tree(f, "PRNSELSelectionsPage").GetNodeByKey("ORIGIN").CheckedState = CheckState.Checked
                             Tree(f, "PRNSELSelectionsPage").GetNodeByKey("DIAM").CheckedState = CheckState.Checked
                             Click(f, "btnNext")
                             ' The parent of ORIGIN is its function folder, and clicking it makes
                             ' the option set act on the folder; the assert shows MaximaOnly
                             ' reaching DIAM too, so both tables sit in that folder.
                             ClickNode(Tree(f, "PRNSELOptionsPage").GetNodeByKey("ORIGIN").Parent)
                             Find(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(Find(Of Control)(f, "PRNSELOptionsPage"), "UltraOptionSet1").CheckedIndex = RowSelection.MaximaOnly
                             ' Finish from the options page skips the layout page, leaving the
                             ' tables in the wizard's own order, ORIGIN then DIAM.
                             Click(f, "btnFinish")
                         End Sub),
                  [When](AddressOf IsMessage, Sub(f) f.DialogResult = DialogResult.No))
            Dim tables = main.RunPrintSelection(PRNSELMode.Print, preview:=False)
            Assert.Equal({"ORIGIN MaximaOnly", "DIAM MaximaOnly"}, tables.Select(Function(t) t.TableName & " " & t.RowSelection.ToString()))
            main.CloseProject(False)
            IO.File.Delete(file)
        End Using
    End Sub

    <Fact>
    Public Sub Finish_WithNothingSelected_IsRefused()
        Using main As New FormMain()
            Dim file = NewProject(main)
            Dim refused As Boolean = False
            ' Finish with no table checked shows a message instead of closing the wizard; the
            ' third step then finds the wizard on top again and cancels it.
            Drive([When](Function(f) TypeOf f Is PRNSELWizardForm, Sub(f) Click(f, "btnFinish")),
                  [When](AddressOf IsMessage, Sub(f)
                                                 refused = True
                                                 ' Closing the message box returns to the wizard,
                                                 ' which stays open.
                                                 f.Close()
                                             End Sub),
                  [When](Function(f) TypeOf f Is PRNSELWizardForm, Sub(f) Click(f, "btnCancel")))
            ' A cancelled wizard gives Nothing rather than an empty list.
            Assert.Null(main.RunPrintSelection(PRNSELMode.Print, preview:=False))
            Assert.True(refused)
            main.CloseProject(False)
            IO.File.Delete(file)
        End Using
    End Sub

    ''' <summary>The wizard base form (both wizards inherit it) as shown: Finish lies inside its box and the form.</summary>
    <Fact>
    Public Sub Shown_FinishLiesInsideItsBoxAndTheForm()
        Using main As New FormMain()
            Dim file = NewProject(main)
            ' These are assigned inside the step, which runs on the UI thread within the modal
            ' loop, so they hold their values once RunPrintSelection returns.
            Dim finish, box, client As Drawing.Rectangle
            Drive([When](Function(f) TypeOf f Is PRNSELWizardForm,
                         Sub(f)
                             Dim button = Find(Of Control)(f, "btnFinish")
                             ' All three rectangles are taken in screen coordinates so they can be
                             ' compared, since the button, its box and the form each have their
                             ' own client origin.
                             finish = button.RectangleToScreen(button.ClientRectangle)
                             box = button.Parent.RectangleToScreen(button.Parent.ClientRectangle)
                             client = f.RectangleToScreen(f.ClientRectangle)
                             ' Cancel ends the wizard, so the asserts run after the call returns
                             ' rather than inside the dialog.
                             Click(f, "btnCancel")
                         End Sub))
            main.RunPrintSelection(PRNSELMode.Print, preview:=False)
            Assert.True(box.Contains(finish), finish.ToString() & " in " & box.ToString())
            Assert.True(client.Contains(finish), finish.ToString() & " in " & client.ToString())
            main.CloseProject(False)
            IO.File.Delete(file)
        End Using
    End Sub

    <Fact>
    Public Sub ExportSavedAsADefinition_ThenImportAndReload()
        Using main As New FormMain()
            Dim file = NewProject(main)
            ' The workbook sits next to the project file under the same name and is deleted along
            ' with it.
            Dim workbook As String = IO.Path.ChangeExtension(file, ".xlsx")
            Drive([When](Function(f) TypeOf f Is PRNSELWizardForm,
                         Sub(f)
                             Tree(f, "PRNSELSelectionsPage").GetNodeByKey("DIAM").CheckedState = CheckState.Checked
                             Tree(f, "PRNSELSelectionsPage").GetNodeByKey("ORIGIN").CheckedState = CheckState.Checked
                             ' Finish from the first page; answering Yes to the question opens the
                             ' definition dialog, where the choice is saved as "Nodes only".
                             Click(f, "btnFinish")
                         End Sub),
                  [When](AddressOf IsMessage, Sub(f) f.DialogResult = DialogResult.Yes),
                  DefinitionNamed("Nodes only"))
            ' Export writes one sheet per table in the order returned, so the sheet names match
            ' the table list.
            Assert.Equal({"ORIGIN", "DIAM"}, main.RunPrintSelection(PRNSELMode.Export, workbook).Select(Function(t) t.TableName))
            Assert.Equal({"ORIGIN", "DIAM"}, ModPrintSelection.SheetNames(workbook))

            ' The first DIAM row is deleted in memory, so the import can be seen to bring it back
            ' from the workbook.
            main.Project.Tables.Tables("di_DIAM").Rows(0).Delete()
            Drive([When](Function(f) TypeOf f Is PRNSELWizardForm, Sub(f) Click(f, "btnFinish")),
                  [When](AddressOf IsMessage, Sub(f) f.DialogResult = DialogResult.No))
            ' Import reads the workbook's sheets; the asserts find DIAM back at 100 and 50, and
            ' ORIGIN's single row unchanged with no duplicate.
            main.RunPrintSelection(PRNSELMode.Import, workbook)
            Assert.Equal({100.0, 50.0}, main.Project.Tables.Tables("di_DIAM").Select().Select(Function(r) CDbl(r("DOUT"))))
            Assert.Equal({"A", "5", "-3", "8", "1", "0", "0"}, main.Project.Tables.Tables("di_ORIGIN").Select().Single().ItemArray.Select(Function(v) v.ToString()))

            ' btnLoadDefinition lives on the selections page; DefinitionNamed then fills the load
            ' dialog with the same name used for the save.
            Drive([When](Function(f) TypeOf f Is PRNSELWizardForm, Sub(f) Click(Find(Of Control)(f, "PRNSELSelectionsPage"), "btnLoadDefinition")),
                  DefinitionNamed("Nodes only"),
                  [When](Function(f) TypeOf f Is PRNSELWizardForm, Sub(f) Click(f, "btnFinish")),
                  [When](AddressOf IsMessage, Sub(f) f.DialogResult = DialogResult.No))
            ' Nothing is checked by hand in this run, so the loaded definition alone decides the
            ' tables.
            Assert.Equal({"ORIGIN", "DIAM"}, main.RunPrintSelection(PRNSELMode.Print, preview:=False).Select(Function(t) t.TableName))

            ' Changed, then saved under a new name: the copy holds the tables as chosen, the original stays as stored.
            Drive([When](Function(f) TypeOf f Is PRNSELWizardForm, Sub(f) Click(Find(Of Control)(f, "PRNSELSelectionsPage"), "btnLoadDefinition")),
                  DefinitionNamed("Nodes only"),
                  [When](Function(f) TypeOf f Is PRNSELWizardForm,
                         Sub(f)
                             ' ORIGIN is dropped from the loaded "Nodes only" choice and POLYDIF
                             ' added; two Nexts then reach the layout page, where POLYDIF is moved
                             ' up.
                             Tree(f, "PRNSELSelectionsPage").GetNodeByKey("ORIGIN").CheckedState = CheckState.Unchecked
                             Tree(f, "PRNSELSelectionsPage").GetNodeByKey("POLYDIF").CheckedState = CheckState.Checked
                             Click(f, "btnNext")
                             Click(f, "btnNext")
                             Tree(f, "PRNSELLayoutPage").SelectedNodes.Clear()
                             Tree(f, "PRNSELLayoutPage").GetNodeByKey("POLYDIF").Selected = True
                             Click(Find(Of Control)(f, "PRNSELLayoutPage"), "btnUp")
                             Click(f, "btnFinish")
                         End Sub),
                  [When](AddressOf IsMessage, Sub(f) f.DialogResult = DialogResult.Yes),
                  DefinitionNamed("Pipe first"))
            main.RunPrintSelection(PRNSELMode.Print, preview:=False)
            Dim stored As New DataTable()
            ' Reads the stored definitions straight from the project file; || joins the name and
            ' the table, and ORDER BY 1 sorts that joined text, so the assert does not depend on
            ' insertion order.
            Using adapter As New OleDbDataAdapter("SELECT d.PRNSEL_name || ' ' || s.table_name FROM t0_SelectedTables s JOIN t0_PRNSELDefinition d ON d.PRNSEL_id = s.PRNSEL_id ORDER BY 1", main.Project.ConnectionString)
                adapter.Fill(stored)
            End Using
            ' Worked: every row starts with its definition name, so the two "Nodes only" rows sort
            ' first, then "Pipe first" with DIAM before POLYDIF.
            Assert.Equal({"Nodes only DIAM", "Nodes only ORIGIN", "Pipe first DIAM", "Pipe first POLYDIF"}, stored.Select().Select(Function(r) r(0).ToString()))
            main.CloseProject(False)
            IO.File.Delete(file)
            IO.File.Delete(workbook)
        End Using
    End Sub

End Class
