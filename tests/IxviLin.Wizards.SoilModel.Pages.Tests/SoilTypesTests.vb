
''' <summary>Page 1 (soil types) and page 2 (soil profiles) worked by keyboard and buttons.</summary>
Partial Public Class SoilPagesTests

    ''' <summary>A key pressed in the control as the message loop hands it on: shortcuts first.</summary>
    Private Shared Sub Press(control As Control, keys As Keys)
        ' The message is WM_KEYDOWN (&H100). Its wParam carries only the key code, because the
        ' Keys.KeyCode mask strips the modifier bits. The keyData argument keeps them, so Ctrl+C
        ' arrives as C in the message and as Control Or C in keyData.
        Dim args As Object() = {Message.Create(control.Handle, &H100, New IntPtr(keys And Keys.KeyCode), IntPtr.Zero), keys}
        ' ProcessCmdKey is protected, so it is reached by reflection on the control itself. The
        ' key then goes through command-key handling rather than through key events, as a shortcut
        ' would.
        GetType(Control).GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, args)
    End Sub

    <Fact>
    Public Sub SoilType_UsedByAProfileAtALocation_DeletedByKey_TakesProfileAndLocationAlong()
        Using main = NewProject(profile:=True)
            ' A location first gets the Dike profile, so the soil type is used by a profile that
            ' is attached to an ident.
            OpenLocations(main, [When](AddressOf IsLocations, AddressOf AssignDikeToFirstLocation),
                                [When](AddressOf IsWizard, Sub(f) Click(f, "btnCancel")))
            Run(main, [When](AddressOf IsWizard,
                             Sub(f)
                                 Press(Find(Of UltraTree)(Page(f, "SoilLayersPage"), "trList"), Keys.Delete) ' Gravel is selected
                                 Click(f, "btnCancel")
                             End Sub))
            ' The confirmation is the only message shown. It names the profile and the ident the
            ' deletion reaches.
            Assert.StartsWith("Are you sure you want to delete soil type 'Gravel'? It is used in soil profile: Dike. Which in turn is attached to ident: A.", Assert.Single(Shown))
            ' Cancelling the wizard afterwards does not bring the deleted rows back: the soil
            ' type, its profile, the profile's layers and ident 1's soil point are all gone from
            ' the file.
            Assert.Empty(Rows(main, "x0_Layer"))
            Assert.Empty(Rows(main, "x0_Profile"))
            Assert.Empty(Rows(main, "x0_ProfileLayers"))
            Assert.DoesNotContain(Rows(main, "x0_SoilPoints"), Function(r) CInt(r("ident_id")) = 1)
        End Using
    End Sub

    <Fact>
    Public Sub SoilType_NotANumber_IsRefused()
        Using main = NewProject()
            Run(main, [When](AddressOf IsWizard,
                             Sub(f)
                                 Dim types = Page(f, "SoilLayersPage")
                                 Find(Of UltraTree)(types, "trList").ContextMenuStrip.Items("TEdit").PerformClick()
                                 ' A non-numeric volume weight makes the save fail.
                                 Find(Of Control)(types, "txtSoilVolWeight").Text = "heavy"
                                 Click(types, "btnNew") ' Save
                                 Click(types, "btnDelete") ' Cancel
                                 Click(f, "btnCancel")
                             End Sub))
            Assert.Equal({"Please provide a numeric value."}, Shown)
            ' The cancel after the refused save leaves the stored gamma at its original 0.000018.
            Assert.Equal(0.000018, CDbl(Rows(main, "x0_Layer").Single()("gamma")))
        End Using
    End Sub

    <Fact>
    Public Sub Profile_CopiedByKey_HasTheLayersAndTop()
        Using main = NewProject(profile:=True)
            ' The top is set in the file before the wizard opens, so the copy can only get -1500
            ' by taking it from Dike.
            Execute(main, "UPDATE x0_Profile SET fixedTop = -1500")
            Run(main, [When](AddressOf IsWizard,
                             Sub(f)
                                 ' Moves from the soil types page to the soil profiles page.
                                 Click(f, "btnNext")
                                 Press(Find(Of UltraTree)(Page(f, "SoilProfilesPage"), "trList"), Keys.Control Or Keys.C) ' Dike is selected
                                 Click(f, "btnCancel")
                             End Sub))
            Dim copy = Rows(main, "x0_Profile").Single(Function(r) CStr(r("profile_name")) = "Copy of Dike")
            Assert.Equal(-1500.0, CDbl(copy("fixedTop")))
            ' The copy has exactly one layer row: layer 1, order -1, height 5000, the same values
            ' as Dike's layer.
            Assert.Equal({"1 -1 5000"}, Rows(main, "x0_ProfileLayers").Where(Function(r) CInt(r("profile_id")) = CInt(copy("profile_id"))).Select(Function(r) $"{r("layer_id")} {r("layer_order")} {r("layer_height")}"))
        End Using
    End Sub

End Class
