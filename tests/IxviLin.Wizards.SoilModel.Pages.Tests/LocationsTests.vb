Imports Infragistics.Win.UltraWinEditors

''' <summary>Page 3, the location editor worked by keyboard and context menu (the stand-in viewports
''' draw nothing, so nothing lies under the mouse on the pipeline).</summary>
Partial Public Class SoilPagesTests

    ''' <summary>Wizards > Soil model... on a project with the profile "Dike", on to page 3 and its editor;
    ''' a failing step closes every dialog and the wizard, so that the test ends.</summary>
    Private Shared Function OpenLocations(main As FormMain, ParamArray steps As Tuple(Of Func(Of Form, Boolean), Action(Of Form))()) As WizardResult
        ' The first step reaches page 3 with two Nexts and opens the location editor through the
        ' page's one button; Single throws if the page holds more or fewer buttons.
        Return Run(main, {[When](AddressOf IsWizard,
                                 Sub(f)
                                     Click(f, "btnNext")
                                     Click(f, "btnNext")
                                     Page(f, "SoilPointsPage").Controls.OfType(Of Button).Single().PerformClick() ' Edit locations...
                                 End Sub)}.Concat(
                   From s In steps Select [When](s.Item1,
                                                 Sub(f)
                                                     ' Each caller's step is wrapped so that a failure
                                                     ' closes every form but the main window, newest
                                                     ' first, ending each modal loop so RunSoilModel
                                                     ' returns; the rethrow lets Run record the failure
                                                     ' and raise it in the test.
                                                     Try
                                                         s.Item2.Invoke(f)
                                                     Catch
                                                         ' ToArray takes a copy first, because closing a form
                                                         ' removes it from OpenForms while the loop runs.
                                                         For Each open In Application.OpenForms.Cast(Of Form).Where(Function(o) o IsNot main).Reverse().ToArray()
                                                             open.Close()
                                                         Next
                                                         Throw
                                                     End Try
                                                 End Sub)).ToArray())
    End Function

    Private Shared Function Item(items As ToolStripItemCollection, text As String) As ToolStripItem
        ' First throws when no item has that text, so a missing entry fails the step by name.
        Return items.Cast(Of ToolStripItem).First(Function(i) i.Text = text)
    End Function

    Private Shared Function IsLocations(form As Form) As Boolean
        Return form.Name = "FormLocationsEditor"
    End Function

    ''' <summary>Chooses the ident in the editor's ident list (1 = A, 2 = C, 3 = E).</summary>
    Private Shared Sub ChooseIdent(editor As Form, index As Integer)
        ' The steps after this act on the ident chosen here: the pipe keys, the drop and the ident
        ' menu.
        Member(Of UltraComboEditor)(editor, "cmb_IdentList").SelectedIndex = index
    End Sub

    ''' <summary>A key pressed on the pipeline view.</summary>
    Private Shared Sub PipeKey(editor As Form, key As Keys)
        ' OnKeyDown is raised directly, so the key reaches the pipeline view without the view
        ' holding focus.
        Raise(Member(Of Control)(editor, "ctr_PipeConfig"), "OnKeyDown", New KeyEventArgs(key))
    End Sub

    ''' <summary>The context menu key pressed on the ident view: the menu of the ident shown there.</summary>
    Private Shared Function IdentMenu(editor As Form) As ToolStripItemCollection
        Dim view = Member(Of Control)(editor, "ctr_DetailView")
        ' The view takes focus before the context menu message is sent; Focus returns False when
        ' it cannot.
        Assert.True(view.Focus())
        ' WM_CONTEXTMENU carries the view's handle as wParam and -1 as lParam, the position
        ' Windows sends for the context menu key rather than for a right click, so no point under
        ' the mouse is needed.
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(view, {Message.Create(view.Handle, &H7B, view.Handle, New IntPtr(-1))})
        ' The items are read after the message is handled, so they are the ones for the ident now
        ' shown.
        Return view.ContextMenuStrip.Items
    End Function

    ''' <summary>The profile "Dike" dragged onto the ident view.</summary>
    Private Shared Sub DropDike(editor As Form)
        Dim profiles = Member(Of UltraTree)(editor, "trv_AvailableProfiles")
        ' Dike is selected before the press, so it is the node the drag carries.
        profiles.Nodes.Cast(Of UltraTreeNode).First(Function(n) n.Text = "Dike").Selected = True
        ' Raised on the tree as a left press at 5, 5, where a drag by mouse starts.
        Raise(profiles, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Dim view = Member(Of Control)(editor, "ctr_DetailView")
        Assert.True(view.AllowDrop) ' else no drop reaches it
        ' The drop carries the selected nodes in a DataObject at 5, 5, with no keys held, all
        ' effects allowed and Copy asked.
        Raise(view, "OnDragDrop", New DragEventArgs(New DataObject(profiles.SelectedNodes.All), 0, 5, 5, DragDropEffects.All, DragDropEffects.Copy))
    End Sub

    Private Shared Function Profiles(main As FormMain) As String()
        ' Worked: a location whose only profile is Dike reads "1:1/"; a null column interpolates
        ' as empty text, so a location with no profile reads "1:/".
        Return Rows(main, "x0_SoilPoints").Select(Function(r) $"{r("ident_id")}:{r("profile_id1")}/{r("profile_id2")}").ToArray()
    End Function

    <Fact>
    Public Sub Locations_CopiedCutAndPastedByKeyboard_AreInSoilPoints()
        Using main = NewProject(profile:=True)
            OpenLocations(main, [When](AddressOf IsLocations,
                                       Sub(f)
                                           ChooseIdent(f, 1)
                                           DropDike(f)
                                           ' Ctrl+C copies Dike from A; at C it is pasted and at
                                           ' once cut again, and at E it is pasted once more.
                                           PipeKey(f, Keys.Control Or Keys.C)
                                           ChooseIdent(f, 2)
                                           PipeKey(f, Keys.Control Or Keys.V)
                                           PipeKey(f, Keys.Control Or Keys.X) ' the profile just pasted at C
                                           ChooseIdent(f, 3)
                                           PipeKey(f, Keys.Control Or Keys.V)
                                           Member(Of Button)(f, "OK_Button").PerformClick()
                                       End Sub),
                                [When](AddressOf IsWizard, Sub(f) Click(f, "btnCancel")))
            ' Only idents 1 and 3 keep rows, each with profile 1, Dike; the cut leaves C with no
            ' row.
            Assert.Equal({"1:1/", "3:1/"}, Profiles(main))
        End Using
    End Sub

    <Fact>
    Public Sub Locations_AssignedToAllThenSwappedAtOne_AreInSoilPoints()
        Using main = NewProject(profile:=True)
            OpenLocations(main, [When](AddressOf IsLocations,
                                       Sub(f)
                                           ChooseIdent(f, 1)
                                           ' Ctrl+A on the pipeline takes every location, so the
                                           ' profile picked next from "Assign profile" reaches all
                                           ' three, as the assert on 2 and 3 shows.
                                           PipeKey(f, Keys.Control Or Keys.A)
                                           ' The submenu's first item is a combo of profile nodes;
                                           ' choosing the Dike node assigns it.
                                           Dim assign = CType(CType(Item(IdentMenu(f), "Assign profile"), ToolStripMenuItem).DropDownItems(0), ToolStripComboBox)
                                           assign.SelectedItem = assign.Items.Cast(Of UltraTreeNode).First(Function(n) n.Text = "Dike")
                                           PipeKey(f, Keys.Control Or Keys.U)
                                           ' PropertiesIdent opens the ident properties dialog,
                                           ' whose profiles the next steps change.
                                           IdentMenu(f)("PropertiesIdent").PerformClick()
                                       End Sub),
                                [When](Function(f) f.GetType().Name = "dia_IdentProperties", Sub(f) Click(f, "btn_Change")),
                                [When](Function(f) f.GetType().Name = "dia_IdentProfiles",
                                       Sub(f)
                                           Find(Of UltraOptionSet)(f, "UltraOptionSet1").CheckedIndex = 1 ' discontinuous: Dike, then the empty profile
                                           Find(Of UltraComboEditor)(f, "UltraComboEditor2").SelectedIndex = 0
                                           Click(f, "OK_Button")
                                       End Sub),
                                [When](Function(f) f.GetType().Name = "dia_IdentProperties", Sub(f) Click(f, "btn_Apply")),
                                [When](AddressOf IsLocations,
                                       Sub(f)
                                           ' Swap reverses the two profiles of the ident shown,
                                           ' ident 1.
                                           Item(IdentMenu(f), "Swap profiles").PerformClick()
                                           Member(Of Button)(f, "OK_Button").PerformClick()
                                       End Sub),
                                [When](AddressOf IsWizard, Sub(f) Click(f, "btnCancel")))
            ' Only ident 1 got the discontinuous pair, so after the swap Dike (1) is second and
            ' the first column holds -13; idents 2 and 3 keep Dike alone.
            Assert.Equal({"1:-13/1", "2:1/", "3:1/"}, Profiles(main))
        End Using
    End Sub

    <Fact>
    Public Sub Locations_ChangedThenCancelled_AreNotSaved()
        Dim listed As String() = Nothing
        Using main = NewProject(profile:=True)
            OpenLocations(main, [When](AddressOf IsLocations,
                                       Sub(f)
                                           ChooseIdent(f, 1)
                                           DropDike(f)
                                           ' Cancel discards the drop, so the wizard's list and
                                           ' the table still show no profile.
                                           Member(Of Button)(f, "Cancel_Button").PerformClick()
                                       End Sub),
                                [When](AddressOf IsWizard,
                                       Sub(f)
                                           ' Read inside the step, because the wizard is cancelled
                                           ' right after.
                                           listed = Find(Of ListBox)(Page(f, "SoilPointsPage"), "ListBox").Items.Cast(Of String).ToArray()
                                           Click(f, "btnCancel")
                                       End Sub))
            Assert.Equal({"A: -", "C: -", "E: -"}, listed)
            ' Worked: three rows with both profile columns null, so each reads as its ident
            ' followed by ":/".
            Assert.Equal({"1:/", "2:/", "3:/"}, Profiles(main))
        End Using
    End Sub

End Class
