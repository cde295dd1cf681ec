
''' <summary>The soil model wizard opened as the host opens it on a project file with a short
''' straight pipeline; its pages are worked by a timer, each step once its form is on top.</summary>
Partial Public Class SoilPagesTests

    ''' <summary>A new project with a pipeline of five nodes (idents A, C, E) under ground and water levels (a new project holds a gravel type).</summary>
    ''' <param name="profile">Also a profile "Dike" of 5 m gravel.</param>
    Private Shared Function NewProject(Optional profile As Boolean = False) As FormMain
        ' Each project gets a unique temp file; the FormMain is returned undisposed, and each
        ' test's Using disposes it.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "soil-" & Guid.NewGuid().ToString("N") & ".plex")
        Dim main As New FormMain()
        main.NewProject(file)
        ' For n from 1 to 5, node n sits at x (n-1)*10000, so node 3 is at 20000 and node 5 at
        ' 40000. Elements, pipe dimensions, material and group are written only for n below 5,
        ' giving four elements. With profile set, Dike gets id 1 with one layer. Idents A, C and E
        ' take ids 1, 3 and 5, and the TableOfTables update sets Status and Occurence for every
        ' table filled here.
        Execute(main, String.Concat(From n In Enumerable.Range(1, 5) Select
                $"INSERT INTO do_NODES VALUES ({n}, {(n - 1) * 10000}, 0, -1000, 0, -500); INSERT INTO do_PROFILE VALUES ({n}, 0, -500);" &
                If(n < 5, $"INSERT INTO do_ELEMNTS VALUES ({n}, 'PIPE', 10000, 10000, 0, 0, 0, 0); INSERT INTO do_PIPEDIM VALUES ({n}, 500, 10, NULL);" &
                          $"INSERT INTO do_PIPEMAT VALUES ({n}, 'STEEL', 207000); INSERT INTO do_GRELEM VALUES ({n}, 'Pipe');", "")) &
                If(profile, "INSERT INTO x0_Profile VALUES (1, 'Dike', '', NULL); INSERT INTO x0_ProfileLayers VALUES (1, 1, 1, -1, 5000);", "") &
                "INSERT INTO do_IDENTS VALUES (1, 'A'), (3, 'C'), (5, 'E'); UPDATE TableOfTables SET Status = 'D', Occurence = 1 WHERE ShortName IN ('NODES', 'PROFILE', 'ELEMNTS', 'PIPEDIM', 'PIPEMAT', 'GRELEM', 'IDENTS');")
        ' Opened after the inserts, so the project loads the rows from the file.
        main.OpenProject(file)
        Return main
    End Function

    ''' <summary>The texts of the message boxes shown during the last run.</summary>
    Private Shared ReadOnly Shown As New List(Of String)

    ''' <summary>Wizards > Soil model... on the open project, its dialogs worked by the steps.</summary>
    Private Shared Function Run(main As FormMain, ParamArray steps As Tuple(Of Func(Of Form, Boolean), Action(Of Form))()) As WizardResult
        ' i counts matched steps; failure carries an exception out of a step, which runs later in
        ' a BeginInvoke callback beyond this method's Try.
        Dim i As Integer = 0, failure As Exception = Nothing
        ' The list is shared, so it is cleared for each run, and asserts see only this run's
        ' messages.
        Shown.Clear()
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                ' Message boxes are handled before any step, whatever step is next, and they never
                ' use up a step.
                If top IsNot Nothing AndAlso top.GetType().Name = "MessageBoxForm" Then
                    ' The text is read by reflection from the message form's private field
                    ' msgbox_text.
                    Shown.Add(CStr(top.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(top)))
                    top.DialogResult = DialogResult.Yes ' every question answered Yes, every message OK
                    ' Returning here leaves the next step for a later tick, once the message has
                    ' closed.
                    Return
                End If
                ' With every step done, the timer keeps running and still answers message boxes
                ' until RunSoilModel returns.
                If i >= steps.Length Then Return
                If top Is Nothing OrElse Not steps(i).Item1.Invoke(top) Then Return
                i += 1
                Dim action = steps(i - 1).Item2
                ' Queued rather than run inside the tick, so a modal dialog the action opens does
                ' not hold up the timer's handler.
                top.BeginInvoke(Sub()
                                    Try
                                        action(top)
                                    Catch ex As Exception ' the step failed: end the wizard and fail the test
                                        failure = ex
                                        ' Closing the form on top ends its modal loop; when that
                                        ' form is the wizard, RunSoilModel returns.
                                        top.Close()
                                    End Try
                                End Sub)
            End Sub
        timer.Start()
        ' Blocks in the wizard's modal loop while the timer works the steps.
        Dim result = main.RunSoilModel(calculateDirectly:=False)
        ' Disposing stops the ticks, so none reach a later test.
        timer.Dispose()
        ' The failure is raised here on the test thread, wrapping the step's exception, since a
        ' throw inside the callback would not fail the test.
        If failure IsNot Nothing Then Throw New Exception("A step failed", failure)
        Return result
    End Function

    ''' <summary>A control the form holds as a Friend member (the location editor names none of its controls).</summary>
    Private Shared Function Member(Of T)(form As Form, name As String) As T
        ' Looked up as a non-public instance property of the form, then cast to T.
        Return CType(form.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), T)
    End Function

    Private Shared Function Rows(main As FormMain, table As String) As DataRow()
        Dim result As New DataTable
        ' Reads straight from the project file through OleDb, so asserts see what was written
        ' rather than what the forms hold.
        Call New OleDbDataAdapter("SELECT * FROM " & table, main.Project.ConnectionString).Fill(result)
        Return result.Select()
    End Function

    Private Shared Function IsWizard(form As Form) As Boolean
        Return TypeOf form Is SoilWizard
    End Function

    Private Shared Function IsEditor(form As Form) As Boolean
        Return form.GetType().Name = "FormSoilProfileLayersEditor"
    End Function

    Private Shared Function Page(wizard As Form, name As String) As Control
        Return Find(Of Control)(wizard, name)
    End Function

    <Fact>
    Public Sub SoilType_CopiedRenamedAndSaved_IsInLayers()
        Using main = NewProject()
            Run(main, [When](AddressOf IsWizard,
                             Sub(f)
                                 Dim types = Page(f, "SoilLayersPage")
                                 ' Copies the soil type a new project holds; TEdit from the list's
                                 ' context menu opens the copy for a new name, and btnNew saves
                                 ' it.
                                 Click(types, "btnCopy")
                                 Find(Of UltraTree)(types, "trList").ContextMenuStrip.Items("TEdit").PerformClick()
                                 Find(Of Control)(types, "txtSoilName").Text = "Dense gravel"
                                 Click(types, "btnNew")
                                 Click(f, "btnCancel")
                             End Sub))
            ' Worked: the project's own Gravel, then the copy saved as Dense gravel; no row
            ' remains under the copy's first name.
            Assert.Equal({"Gravel", "Dense gravel"}, Rows(main, "x0_Layer").Select(Function(r) CStr(r("layer_name"))))
        End Using
    End Sub

    <Fact>
    Public Sub SoilType_WithoutName_IsRefused()
        Using main = NewProject()
            Run(main, [When](AddressOf IsWizard,
                             Sub(f)
                                 Dim types = Page(f, "SoilLayersPage")
                                 ' New twice and Delete, with no name entered; the asserts find
                                 ' one refusal and nothing new saved.
                                 Click(types, "btnNew")
                                 Click(types, "btnNew")
                                 Click(types, "btnDelete")
                                 Click(f, "btnCancel")
                             End Sub))
            Assert.Equal({"Please provide a soil layer name."}, Shown)
            ' Only the project's gravel layer remains.
            Assert.Single(Rows(main, "x0_Layer"))
        End Using
    End Sub

    ''' <summary>Drags the first available soil type onto the profile, as the mouse does.</summary>
    Private Shared Sub DropFirstSoilType(editor As Form)
        Dim types = Find(Of UltraTree)(editor, "trAvailableSoilTypes")
        ' The first node is selected, so the drag carries it.
        types.Nodes(0).Selected = True
        Raise(types, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        ' The same drop as in the location editor: selected nodes in a DataObject at 5, 5, with
        ' Copy asked.
        Raise(Find(Of Control)(editor, "ctrSoilProfile"), "OnDragDrop", New DragEventArgs(New DataObject(types.SelectedNodes.All), 0, 5, 5, DragDropEffects.All, DragDropEffects.Copy))
    End Sub

    Private Shared Sub Raise(control As Control, method As String, e As EventArgs)
        ' The On methods are protected; called through reflection on GetType(Control), they still
        ' dispatch to the control's own override.
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub

    Private Shared Function LayerHeight(height As String) As Tuple(Of Func(Of Form, Boolean), Action(Of Form))
        ' Matched by the form's Name, not by its type name.
        Return [When](Function(f) f.Name = "dia_LayerHeight",
                      Sub(f)
                          ' The height is typed as text; 2000 then 3000 are stored in
                          ' x0_ProfileLayers as entered.
                          Find(Of Control)(f, "txx0_LayerHeight").Text = height
                          Click(f, "OK_Button")
                      End Sub)
    End Function

    <Fact>
    Public Sub Profile_OfTwoLayers_IsInProfiles()
        Using main = NewProject()
            Run(main, [When](AddressOf IsWizard, Sub(f) Click(f, "btnNext")), ' no profile yet: the page offers to create one (Yes)
                      [When](AddressOf IsEditor,
                             Sub(f)
                                 Find(Of Control)(f, "txtProfileName").Text = "Dike"
                                 ' Each drop opens the layer height dialog, which the LayerHeight
                                 ' step fills before the next drop.
                                 DropFirstSoilType(f)
                             End Sub),
                      LayerHeight("2000"),
                      [When](AddressOf IsEditor, AddressOf DropFirstSoilType),
                      LayerHeight("3000"),
                      [When](AddressOf IsEditor, Sub(f) Click(f, "btnOK")),
                      [When](AddressOf IsWizard, Sub(f) Click(f, "btnCancel")))
            Assert.Equal({"Dike"}, Rows(main, "x0_Profile").Select(Function(r) CStr(r("profile_name"))))
            ' The two layers in drop order, with heights 2000 and 3000.
            Assert.Equal({2000.0, 3000.0}, Rows(main, "x0_ProfileLayers").Select(Function(r) CDbl(r("layer_height"))))
        End Using
    End Sub

    ''' <summary>Page 3: the profile "Dike" dragged onto the first location, saved.</summary>
    Private Shared Sub AssignDikeToFirstLocation(editor As Form)
        ChooseIdent(editor, 1)
        DropDike(editor)
        ' OK saves the editor's assignments and returns to the wizard.
        Member(Of Button)(editor, "OK_Button").PerformClick()
    End Sub

    <Fact>
    Public Sub Location_GivenAProfile_IsInSoilPoints()
        Using main = NewProject(profile:=True)
            OpenLocations(main, [When](AddressOf IsLocations, AddressOf AssignDikeToFirstLocation),
                                [When](AddressOf IsWizard, Sub(f) Click(f, "btnCancel")))
            ' Profile 1 is Dike, inserted with id 1 by NewProject.
            Assert.Contains(Rows(main, "x0_SoilPoints"), Function(r) CInt(r("profile_id1")) = 1)
            Assert.Empty(Rows(main, "di_SOILNB")) ' Cancel calculates nothing
        End Using
    End Sub

    ''' <summary>Page 4 on a project with a profile: the work done on the page and its question tree, then the wizard cancelled.</summary>
    Private Shared Sub OnSettingsPage(main As FormMain, work As Action(Of Control, UltraTree))
        Run(main, [When](AddressOf IsWizard,
                         Sub(f)
                             ' Three Nexts from the first page reach SoilDefaultsPage.
                             Click(f, "btnNext")
                             Click(f, "btnNext")
                             Click(f, "btnNext")
                             Dim settings = Page(f, "SoilDefaultsPage")
                             work(settings, Find(Of UltraTree)(settings, "trList"))
                             ' Cancel follows the work, so the asserts read only what the page
                             ' itself saved.
                             Click(f, "btnCancel")
                         End Sub))
    End Sub

    ''' <summary>The NEN 3650 version's answer "Original" chosen with Space.</summary>
    Private Shared Sub ChooseOriginal(tree As UltraTree)
        ' Space on the selected answer node chooses it, as a keyboard user would.
        tree.GetNodeByKey("6-9").Selected = True
        Raise(tree, "OnKeyDown", New KeyEventArgs(Keys.Space))
    End Sub

    Private Shared Function NenVersion(main As FormMain) As Integer
        ' Single throws unless question 6 has exactly one stored answer.
        Return CInt(Rows(main, "x0_QuestionResults").Single(Function(r) CInt(r("question_id")) = 6)("answer_id"))
    End Function

    <Fact>
    Public Sub Answer_ChosenAndSaved_IsInQuestionResults()
        Using main = NewProject(profile:=True)
            OnSettingsPage(main, Sub(settings, tree)
                                     ChooseOriginal(tree)
                                     Click(settings, "btnNew") ' Save
                                 End Sub)
            ' Worked: the node keyed "6-9" is chosen and saved, giving answer_id 9 for question 6.
            Assert.Equal(9, NenVersion(main))
        End Using
    End Sub

    <Fact>
    Public Sub Answer_ChosenThenCancelled_IsNotSavedAndUnlocksThePages()
        Dim unlocked As Boolean
        Using main = NewProject(profile:=True)
            OnSettingsPage(main, Sub(settings, tree)
                                     ChooseOriginal(tree)
                                     Click(settings, "btnDelete") ' Cancel
                                     ' Read before the wizard is cancelled; an enabled Next shows
                                     ' the pages are free again once the change is dropped.
                                     unlocked = Find(Of Button)(settings.FindForm(), "btnNext").Enabled
                                 End Sub)
            Assert.True(unlocked)
            ' Still 11, the answer stored before the choice.
            Assert.Equal(11, NenVersion(main))
        End Using
    End Sub

    <Fact>
    Public Sub Answer_NotANumber_IsRefused()
        Using main = NewProject(profile:=True)
            OnSettingsPage(main, Sub(settings, tree)
                                     ' The first child of node 2 is selected, and F2 starts
                                     ' editing it, which puts a TextBox inside the tree.
                                     tree.GetNodeByKey("2").Nodes(0).Selected = True
                                     Raise(tree, "OnKeyDown", New KeyEventArgs(Keys.F2))
                                     Dim box = tree.Controls.OfType(Of TextBox).Single()
                                     box.Text = "wide"
                                     ' Enter ends the edit with the text "wide".
                                     Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                     Click(settings, "btnNew") ' Save
                                     Click(settings, "btnDelete") ' Cancel
                                 End Sub)
            ' Exactly one message shows, the number check's, so the Cancel click adds none.
            Assert.Equal({"Please enter a number > 0."}, Shown)
            ' The assert finds no row holding "wide".
            Assert.DoesNotContain(Rows(main, "x0_QuestionResults"), Function(r) r("answer_text").ToString() = "wide")
        End Using
    End Sub

    <Fact>
    Public Sub ReadOnlyProject_FinishIsExit_AndCalculatesNothing()
        Using main = NewProject(profile:=True)
            ' The project file is made read-only on disk before the wizard opens.
            IO.File.SetAttributes(main.Project.FullPath, IO.FileAttributes.ReadOnly)
            Dim finish As String = Nothing
            Run(main, [When](AddressOf IsWizard,
                             Sub(f)
                                 finish = Find(Of Button)(f, "btnFinish").Text
                                 ' Finish, labelled Exit here, closes the wizard without showing
                                 ' any message.
                                 Click(f, "btnFinish")
                             End Sub))
            Assert.Equal("Exit", finish)
            Assert.Empty(Shown)
            Assert.Empty(Rows(main, "di_SOILNB"))
        End Using
    End Sub

    <Fact>
    Public Sub NenOption_SetThenCalculated_WritesResultTables()
        Using main = NewProject(profile:=True)
            Dim result = OpenLocations(main, [When](AddressOf IsLocations, AddressOf AssignDikeToFirstLocation),
                                   [When](AddressOf IsWizard,
                                          Sub(f)
                                              Click(f, "btnNext")
                                              Click(f, "btnNext")
                                              ' From page 3, two Nexts reach the advanced NEN
                                              ' options page.
                                              Dim options = Page(f, "SoilAdvancedNENOptions2")
                                              Find(Of UltraTree)(options, "trList").Nodes(0).Selected = True
                                              ' Option 1 is set for the first node of the page's
                                              ' list.
                                              Find(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(options, "optAdvanced1").CheckedIndex = 1
                                              Click(f, "btnFinish")
                                          End Sub))
            Assert.Equal(WizardResult.Success, result)
            ' soilnb1 for ident 1 reads 1, matching the option chosen.
            Assert.Equal(1, CInt(Rows(main, "x0_SoilPoints").Single(Function(r) CInt(r("ident_id")) = 1)("soilnb1")))
            Assert.Single(Rows(main, "di_SOILNB")) ' the one location with a profile
        End Using
    End Sub

    <Fact>
    Public Sub PlainPageRun_Finished_WritesTheSoilTables()
        Using main = NewProject()
            ' The whole wizard in one run: a soil type copied and saved, a profile built, Dike
            ' given to every location, an answer saved, then Finish.
            Dim result = Run(main, [When](AddressOf IsWizard,
                                          Sub(f)
                                              Dim types = Page(f, "SoilLayersPage")
                                              Click(types, "btnCopy")
                                              Find(Of UltraTree)(types, "trList").ContextMenuStrip.Items("TEdit").PerformClick()
                                              Find(Of Control)(types, "txtSoilName").Text = "Dense gravel"
                                              Click(types, "btnNew") ' Save
                                              Click(f, "btnNext") ' no profile yet: the page offers to create one (Yes)
                                          End Sub),
                                   [When](AddressOf IsEditor,
                                          Sub(f)
                                              Find(Of Control)(f, "txtProfileName").Text = "Dike"
                                              DropFirstSoilType(f)
                                          End Sub),
                                   LayerHeight("2000"),
                                   [When](AddressOf IsEditor, AddressOf DropFirstSoilType),
                                   LayerHeight("3000"),
                                   [When](AddressOf IsEditor, Sub(f) Click(f, "btnOK")),
                                   [When](AddressOf IsWizard,
                                          Sub(f)
                                              Click(f, "btnNext")
                                              Page(f, "SoilPointsPage").Controls.OfType(Of Button).Single().PerformClick() ' Edit locations...
                                          End Sub),
                                   [When](AddressOf IsLocations,
                                          Sub(f)
                                              ChooseIdent(f, 1)
                                              ' Ctrl+A, then Dike from "Assign profile", gives
                                              ' every location the profile, so each of the three
                                              ' gets a result row.
                                              PipeKey(f, Keys.Control Or Keys.A)
                                              Dim assign = CType(CType(Item(IdentMenu(f), "Assign profile"), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox)
                                              assign.SelectedItem = assign.Items.Cast(Of UltraTreeNode).First(Function(n) n.Text = "Dike")
                                              Member(Of Button)(f, "OK_Button").PerformClick()
                                          End Sub),
                                   [When](AddressOf IsWizard,
                                          Sub(f)
                                              ' Next to page 4, where the answer is chosen and
                                              ' saved, then Next to the last page before Finish.
                                              Click(f, "btnNext")
                                              ChooseOriginal(Find(Of UltraTree)(Page(f, "SoilDefaultsPage"), "trList"))
                                              Click(Page(f, "SoilDefaultsPage"), "btnNew") ' Save
                                              Click(f, "btnNext")
                                              Click(f, "btnFinish")
                                              Click(f, "btnCancel") ' ends the test when Finish left the wizard open
                                          End Sub))
            Assert.Equal(WizardResult.Success, result)
            Assert.Equal(3, Rows(main, "di_SOILNB").Length) ' every location
        End Using
    End Sub

End Class
