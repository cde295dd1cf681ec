' Finds CodeMeter dongles and their licenses on this machine and, when LAN use is allowed, on
' network servers. It shows them in a tree and lets the user pick, lock and mark a default
' license. Each search fills three shared collections: _servers, _dongles (keyed by full dongle
' serial) and _licenses (keyed by serial & "#" & product code). GenerateTree turns those
' collections into nodes, and SwitchView then places those nodes in the visible tree, so a search
' must always be followed by GenerateTree before SwitchView. Before each CodeMeter call the global
' InstanceContainer.CodeMeterSettings object is pointed at the current server, dongle and product
' code, so call order matters throughout.
#Region "Imports"

Imports IxviLin.App.Core
Imports CodeMeter
Imports IxviLin.Common
Imports IxviLin.Common.UI
Imports IxviLin.HardwareKey.Entities
Imports IxviLin.HardwareKey.Network
Imports IxviLin.HardwareKey.Utility
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars

#End Region

''' <summary>
''' The dialog result stays OK only when LockLicense succeeds, or when an old key format is detected
''' during a search; a failed lock resets it to None so the form stays open.
''' </summary>
Public Class FormLicenseSelect

#Region "Class Variables"

    ''' <summary>
    ''' One root node is reused for the whole life of the form: GenerateTree clears and refills its
    ''' children, and SwitchView shows it only in the full view.
    ''' </summary>
    Private ReadOnly _nodeRoot As New UltraTreeNode("root", "Network")
    ''' <summary>
    ''' Holds one node per entry in _licenses. The same node objects are also attached under dongle
    ''' nodes in the full tree, so this list is how BeforeSelect recognises a license node in either
    ''' view.
    ''' </summary>
    Private ReadOnly _nodesLicense As New List(Of UltraTreeNode)

    ''' <summary>
    ''' Set by SearchForLicenses. While False, SwitchView adds the "not scanned" node, and a failed
    ''' selection suggests a scan rather than a rescan.
    ''' </summary>
    Private _hasScanned As Boolean = False
    ''' <summary>
    ''' True when no license code is saved in the settings; AutoSelect only selects automatically
    ''' when this is True.
    ''' </summary>
    Private _noDefault As Boolean = True

    ''' <summary>
    ''' Recomputed by every GenerateTree as the number of green licenses (not in use elsewhere, on a
    ''' usable server). Load and AutoSelect act only when it is exactly 1.
    ''' </summary>
    Private _nrAvailLicenses As Integer = 0
    ''' <summary>
    ''' The last view passed to SwitchView, so rebuilds after default changes restore the same view.
    ''' </summary>
    Private _showFull As Boolean = False
    ''' <summary>
    ''' The search loops check this after DoEvents, so a Cancel click handled during a scan stops
    ''' further servers and dongles from being queried.
    ''' </summary>
    Private _doCancel As Boolean = False

    '! Network port for search
    Private Const _port_ As Integer = 22350

    '! List of network-servers detected
    Private _servers As List(Of NetworkCapabilities.Server)

    '! List of detected dongle data for detected servers
    Private _dongles As Dictionary(Of String, DongleInfo)

    '! List of detected licenses for detected dongles
    Private _licenses As Dictionary(Of String, LicenseInfo.LicenseData)

#End Region

#Region "Structures"

    ''' <summary>
    ''' This is a value type, so entries read from _dongles are copies. Server is compared with Is
    ''' elsewhere, which means it is a reference type, so dongles are matched to servers by object
    ''' identity, not by IP.
    ''' </summary>
    Private Structure DongleInfo
        '! Dongle name
        Friend Name As String

        '! Dongle data
        Friend Data As CmBoxInfo

        '! Server on which dongle is found
        Friend Server As NetworkCapabilities.Server
    End Structure

#End Region

#Region "Public interface"

    Public Sub New()
        '! This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

#Region "Form/Control Event Handlers"

    ''' <summary>
    ''' Handle Form Load event
    ''' </summary>
    ''' <param name="sender">Ignored</param>
    ''' <param name="e">Ignored</param>
    ''' <remarks></remarks>
    Private Sub FormLicenseSelect_Load(ByVal sender As Object, ByVal e As EventArgs) _
        Handles MyBase.Load

        ' Load picks either a full search or a lookup of the saved default license only, builds
        ' the tree, and then either auto-selects or cancels the form.
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        Try
            ' A missing saved code means there is no default to try first.
            _noDefault = String.IsNullOrEmpty(UserSettings.GlobalSettings.Instance.LicenseCode)
            _hasScanned = False

            'Make sure we have access to the internal network
            Helpers.ApiFactory.CreateApi(CmAccessOption.LanLocal)

            'Only show form if we allowedLAN. Otherwise just show a modal form 
            If UserSettings.GlobalSettings.Instance.AllowLAN Then
                ' Showing the form before the search lets the tree and busy indicator appear while
                ' the slow network work runs on the UI thread; the DoEvents below paints it.
                MyBase.Show()
            End If

            System.Windows.Forms.Application.DoEvents()

            'Don't search the network yet upon start-up.
            'Instead we look if we have a default license and offer that first to the user.
            'If the user cancels that check, we'll get the chance to do a scan.
            If Not UserSettings.GlobalSettings.Instance.AllowLAN Then
                ' Without LAN access only localhost is searched, which is cheap, so a full search
                ' is always done.
                SearchForLicenses()
            ElseIf _noDefault Then
                ' LAN allowed but no saved default: there is nothing to try first, so a full
                ' network scan runs at once.
                SearchForLicenses()
            Else
                ' Only the saved default is checked. Relabelling the button tells the user that a
                ' full scan has not been done yet.
                ButtonRefresh.Text = "Scan"
                SearchForDefaultLicense()
            End If

            ' Builds nodes from whatever the chosen search left in the collections, then shows the
            ' flat license list.
            GenerateTree()
            SwitchView(False)
            SwitchBusy(False)
        Catch ex As Exception
            Messages.BugMsg("Error searching for licenses. Please retry...", ex.ToString, True)
            ' Zeroing the count makes the non-LAN branch below cancel the form.
            _nrAvailLicenses = 0
        End Try

        ' These are re-enabled whether or not the search succeeded, so the user can always retry
        ' or cancel.
        CheckExtra.Enabled = True
        ButtonRefresh.Enabled = True
        ButtonCancel.Enabled = True

        'If we're not in allowLAN mode
        If Not UserSettings.GlobalSettings.Instance.AllowLAN Then
            'And if not exactly one usable license was found
            If Not _nrAvailLicenses = 1 Then
                'Terminate going through the motions of choosing a license and cancel
                'It will make the interface flicker a bit as the form will start and end.
                'On the other hand, the form will be hidden if a best fit was found.
                _doCancel = True
                ' Zero opacity keeps the closing form from showing; this path is taken for zero,
                ' two or more usable licenses.
                MyBase.Opacity = 0
                MyBase.DialogResult = System.Windows.Forms.DialogResult.Cancel
                MyBase.Close()
            End If
        Else
            ' With LAN allowed the form stays open; AutoSelect only acts when exactly one usable
            ' license exists.
            AutoSelect()
        End If

    End Sub

    Private Sub FormLicenseSelect_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.ResizeEnd

        ' Centres the picture and label as a stacked pair in the tree area. Example: tree at
        ' (10,10) sized 300x200, picture 32x32, label 100x20: picture X = 10+0.5*268 = 144, Y =
        ' 10+0.5*(200-32-20) = 84; label X = 10+0.5*200 = 110, Y = 84+32 = 116. The Double results
        ' are converted to Integer.
        PictureBusy.Location = _
            New Point(TreeLicenses.Location.X + 0.5 * (TreeLicenses.Size.Width - PictureBusy.Size.Width), _
                      TreeLicenses.Location.Y + 0.5 * (TreeLicenses.Size.Height - _
                                                       PictureBusy.Size.Height - _
                                                       LabelBusy.Size.Height))
        LabelBusy.Location = _
            New Point(TreeLicenses.Location.X + 0.5 * (TreeLicenses.Size.Width - LabelBusy.Size.Width), _
                      TreeLicenses.Location.Y + 0.5 * (TreeLicenses.Size.Height - _
                                                       PictureBusy.Size.Height - _
                                                       LabelBusy.Size.Height) + _
                                                       PictureBusy.Size.Height)
    End Sub

    Private Sub LicenseSelect_FormClosing(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles MyBase.FormClosing

        ' Hides the window as soon as closing starts; the close itself is not cancelled.
        MyBase.Hide()

    End Sub

    Private Sub CheckExtra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CheckExtra.CheckedChanged

        'Don't allow repeat clicks
        CheckExtra.Enabled = False

        ' SwitchView clears and re-adds all top-level nodes, which drops the selection, so the
        ' selected key is saved before and restored after.
        RememberCurrentNode(True)
        SwitchView(CheckExtra.Checked)
        RememberCurrentNode(False)

        CheckExtra.Enabled = True

    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonCancel.Click

        ' Only raises the flag; a running search sees it at its next DoEvents check.
        _doCancel = True

    End Sub

    Private Sub ButtonRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonRefresh.Click

        ' A manual refresh always does a full scan, so the default-only lookup is no longer in
        ' effect; LookForDefaultLicense then recomputes _noDefault from the settings.
        _noDefault = True

        ButtonRefresh.Text = "Refresh"
        ButtonRefresh.Enabled = False
        ButtonSelect.Enabled = False

        'Re-scan
        SwitchBusy(True)
        SearchForLicenses()
        ' The scan produces fresh license objects with no default mark, so the saved default has
        ' to be matched again before the tree is built.
        LookForDefaultLicense()
        GenerateTree()
        ' Calling the handler directly redraws the tree in the view chosen by the checkbox and
        ' keeps the current selection.
        CheckExtra_CheckedChanged(Nothing, Nothing)

        SwitchBusy(False)
        ButtonRefresh.Enabled = True

        ' After a refresh, a single usable license may be selected, and possibly confirmed,
        ' straight away.
        AutoSelect()

    End Sub

    Private Sub ButtonDefault_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonDefault.Click

        ' The default is stored as one license, so exactly one selected node is required.
        If TreeLicenses.SelectedNodes.Count <> 1 Then
            Messages.InfoMsg("Can only set one license as default license.")
            Exit Sub
        End If

        ' The tree is rebuilt so the default icon moves to the new license; selection and view are
        ' saved and restored around it.
        RememberCurrentNode(True)
        SetDefaultLicense()
        GenerateTree()
        SwitchView(_showFull)
        RememberCurrentNode(False)

        ' The selected license is now the default, and BeforeSelect only enables this button for
        ' non-default licenses.
        ButtonDefault.Enabled = False

    End Sub

    Private Sub ButtonSelect_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ButtonSelect.Click

        ' Set before checking so that success needs no further change; on failure it is set back
        ' to None below so the dialog does not close.
        DialogResult = Windows.Forms.DialogResult.OK

        'Don't allow repeat clicks
        ButtonRefresh.Enabled = False
        ' Both buttons are disabled so a second click cannot start another lock while this one is
        ' in progress.
        ButtonSelect.Enabled = False

        SwitchBusy(True, "Checking, please wait...")

        'Try to set the selected license.
        SetCodemeterSettingsSelected(TreeLicenses.SelectedNodes(0).Key)

        If Not LockLicense() Then
            Dim strDetail As String = "Locking license failed."
            Dim strFinal As String = "Please select a different license, "

            ' The hint depends on whether the network has been fully scanned yet.
            If _hasScanned Then
                strFinal &= "rescan if necessary."
            Else
                strFinal &= "scan to find all available licenses."
            End If

            ' An inner exception message gives the detail line; a NumberedException error number,
            ' checked next, replaces it when both apply.
            If Not InstanceContainer.KeyModule.InitError.InnerException Is Nothing Then
                strDetail = "License locking error: " & _
                InstanceContainer.KeyModule.InitError.InnerException.Message
            End If

            ' GetType Is compares exact types, so subclasses of NumberedException keep the
            ' previous detail text.
            If InstanceContainer.KeyModule.InitError.GetType Is GetType(Exceptions.NumberedException) Then
                strDetail = "Underlying error code: " & _
                    CStr(CType(InstanceContainer.KeyModule.InitError, Exceptions.NumberedException).ErrorNumber)
            End If

            Messages.WarnMsg("This license can not be used!" & vbNewLine & vbNewLine & _
                             InstanceContainer.KeyModule.InitError.Message & vbNewLine & vbNewLine & _
                             strFinal, _
                             strDetail)

            DialogResult = System.Windows.Forms.DialogResult.None

        End If

        'Do some house-keeping
        SwitchBusy(False)
        ' Re-enabled even on success; after success the dialog result stays OK.
        ButtonSelect.Enabled = True
        ButtonRefresh.Enabled = True

    End Sub

    ''' <summary>
    ''' On right click the node under the mouse is taken from the last UI element entered. Anything
    ''' other than a license gets the "Other" menu; a license gets the default and select menu, with
    ''' items shown or enabled according to its state.
    ''' </summary>
    Private Sub TreeLicenses_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles TreeLicenses.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim n As UltraTreeNode = _
                TreeLicenses.UIElement.LastElementEntered.SelectableItem

            ' Only keys present in _licenses count as licenses; server, dongle, root and no-scan
            ' nodes fall through here.
            If n Is Nothing OrElse Not _licenses.Keys.Contains(n.Key) Then
                'Show an empty or read-only menu, perhaps with a rescan option (let the user control when to do the work
                'but don't let the user select something that's not a license)
                RightClickMenus.SetContextMenuUltra(TreeLicenses, "Other")
                Exit Sub
            Else
                'Now we are sure we have a license after all
                TreeLicenses.ActiveNode = n
                ' BeforeSelect may refuse this selection, for example for a grey license. In that
                ' case every selection is cleared so the menu cannot act on a license selected
                ' earlier.
                n.Selected = True
                If Not n.Selected Then
                    TreeLicenses.SelectedNodes.Clear()
                End If

                RightClickMenus.SetContextMenuUltra(TreeLicenses, "DefLic")

                ' Exactly one of Set and Unset default is shown, depending on the current mark.
                If _licenses(n.Key).IsDefault Then
                    RightClickMenus.Tools("SetDef").SharedProps.Visible = False
                    RightClickMenus.Tools("UnsetDef").SharedProps.Visible = True
                Else
                    RightClickMenus.Tools("SetDef").SharedProps.Visible = True
                    RightClickMenus.Tools("UnsetDef").SharedProps.Visible = False
                End If

                ' A license in use elsewhere cannot be selected or have its default changed from
                ' the menu.
                If _licenses(n.Key).IsInUseElsewhere Then
                    RightClickMenus.Tools("Select").SharedProps.Enabled = False
                    RightClickMenus.Tools("SetDef").SharedProps.Enabled = False
                    RightClickMenus.Tools("UnsetDef").SharedProps.Enabled = False
                Else
                    RightClickMenus.Tools("Select").SharedProps.Enabled = True
                    RightClickMenus.Tools("SetDef").SharedProps.Enabled = True
                    RightClickMenus.Tools("UnsetDef").SharedProps.Enabled = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Tooltips come from node Tag, which holds the reason a node is unusable; usable licenses have
    ''' no Tag, so the tooltip is hidden. The node is found from the top-left corner of the text
    ''' element being entered.
    ''' </summary>
    Private Sub TreeLicenses_MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) _
        Handles TreeLicenses.MouseEnterElement

        If TypeOf e.Element Is NodeTextUIElement Then
            Dim p As New Point(e.Element.Rect.X, e.Element.Rect.Y)
            Dim node As UltraTreeNode = TreeLicenses.GetNodeFromPoint(p)

            If Not node Is Nothing Then
                If Not node.Tag Is Nothing Then
                    Dim info As New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(CStr(node.Tag), _
                                                                                      Infragistics.Win.ToolTipImage.Default, _
                                                                                      "", _
                                                                                      Infragistics.Win.DefaultableBoolean.True)
                    ToolTips.SetUltraToolTip(TreeLicenses, info)
                    ToolTips.ShowToolTip(TreeLicenses)
                Else
                    ToolTips.HideToolTip()
                End If
            End If

        Else
            ToolTips.HideToolTip()
        End If

    End Sub

    ''' <summary>
    ''' Gatekeeper for selection. Only license nodes whose Tag is Nothing can be selected; grey
    ''' licenses, servers, dongles, the root and the no-scan node are all cancelled. Example: a
    ''' license tagged "License is in use" is refused, and both buttons keep their previous state.
    ''' </summary>
    Private Sub TreeLicenses_BeforeSelect(ByVal sender As Object, _
                                          ByVal e As Infragistics.Win.UltraWinTree.BeforeSelectEventArgs) _
        Handles TreeLicenses.BeforeSelect

        If e.NewSelections.Count > 0 Then
            'Do not auto-select non-licenses
            If Not _nodesLicense.Contains(e.NewSelections(0)) Then
                e.Cancel = True
            Else
                'Don't auto-select unusable licenses either (e.g. because server is too old)
                If Not e.NewSelections(0).Tag Is Nothing Then
                    e.Cancel = True
                End If
            End If

            If e.NewSelections(0) Is _nodeRoot Then
                e.Cancel = True
            End If

            If Not e.Cancel Then
                ' Select is allowed only for a single selection; Default is also allowed only when
                ' that license is not already the default.
                ButtonSelect.Enabled = (e.NewSelections.Count = 1)
                If Not _licenses(e.NewSelections(0).Key) Is Nothing AndAlso _
                    Not _licenses(e.NewSelections(0).Key).IsDefault Then
                    ButtonDefault.Enabled = (e.NewSelections.Count = 1)
                Else
                    ButtonDefault.Enabled = False
                End If
            End If
        Else
            ' An empty selection disables both actions.
            ButtonSelect.Enabled = False
            ButtonDefault.Enabled = False
        End If

    End Sub

    Private Sub TreeLicenses_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TreeLicenses.DoubleClick

        ' Double-click reuses the Select path only when BeforeSelect has enabled it.
        If ButtonSelect.Enabled Then
            ButtonSelect_Click(sender, e)
        End If

    End Sub

    Private Sub RightClickMenus_ToolClick(ByVal sender As Object, _
                                          ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) _
        Handles RightClickMenus.ToolClick

        ' Menu keys map onto the same handlers as the buttons, so the same checks and state
        ' changes apply.
        Select Case e.Tool.Key
            Case "SetDef"
                ButtonDefault_Click(Nothing, Nothing)
            Case "UnsetDef"
                ' Unsetting is saved at once; afterwards the tree is rebuilt so the default icon
                ' disappears.
                ClearDefaultLicense()
                UserSettings.GlobalSettings.Instance.Save()
                GenerateTree()
                SwitchView(_showFull)
                ' With the default cleared, any selected license can be made default again.
                ButtonDefault.Enabled = TreeLicenses.SelectedNodes.Count > 0
            Case "Select"
                ButtonSelect_Click(Nothing, Nothing)
            Case "Rescan"
                ButtonRefresh_Click(Nothing, Nothing)
        End Select

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Acts only when exactly one usable license exists. It finds that license as the first
    ''' top-level node with no Tag and selects it; the no-scan node carries a Tag and is skipped.
    ''' </summary>
    Private Sub AutoSelect()

        If _nrAvailLicenses = 1 Then
            For Each n As UltraTreeNode In TreeLicenses.Nodes
                If n.Tag Is Nothing Then
                    'BUGFIX: make sure selection shows as selection (because TreeLicenses setting cannot be changed
                    TreeLicenses.HideSelection = False
                    TreeLicenses.ActiveNode = n
                    TreeLicenses.ActiveNode.Selected = True

                    Exit For
                End If
            Next

            ' Without LAN there is nothing to choose, so the single license is confirmed at once.
            If Not UserSettings.GlobalSettings.Instance.AllowLAN Then
                ButtonSelect_Click(Nothing, Nothing)
            End If


            ' Focus lets Enter confirm the preselected license.
            ButtonSelect.Focus()

            ' With LAN, automatic confirmation happens only when no default is saved and the user
            ' setting allows it.
            If _noDefault AndAlso UserSettings.GlobalSettings.Instance.LicenseAutoSelect Then
                ButtonSelect_Click(Nothing, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the top level of the visible tree. The full view shows the root with its server,
    ''' dongle and license levels; otherwise only the flat license nodes are shown. The same license
    ''' node objects are used in both views. A new no-scan node is added in front until a scan has
    ''' run.
    ''' </summary>
    Private Sub SwitchView(ByVal full As Boolean)

        TreeLicenses.Nodes.Clear()

        If Not _hasScanned Then
            TreeLicenses.Nodes.Add(NoScanNode)
        End If

        If full Then
            TreeLicenses.Nodes.Add(_nodeRoot)
        Else
            For Each n As UltraTreeNode In _nodesLicense
                TreeLicenses.Nodes.Add(n)
            Next
        End If

        TreeLicenses.ExpandAll()

        ' Resizing needs the final node set, so it runs after the nodes are added and expanded.
        ResizeView()

        _showFull = full

    End Sub

    ''' <summary>
    ''' Sizes the form to fit every node, within the screen's working area. Example: three nodes of
    ''' height 36 give 108, plus a scrollbar height of, say, 17, gives 125 (at least 123), so the
    ''' form height ny is 200. With the form at Y=900 and a working height of 1040, 1100 &gt; 1040
    ''' and 200 &lt; 1040, so Y becomes (1040-200)\2 = 420. A height above the working area puts the
    ''' form at Y=0 at full working height.
    ''' </summary>
    Private Sub ResizeView()

        Dim h As Integer = 0
        Dim maxHeight As Integer = Screen.FromControl(Me).WorkingArea.Height

        If TreeLicenses.Nodes.Count > 0 Then
            h = AddNodesHeight(TreeLicenses.Nodes)
        End If

        'List is a list of controls, draw everything correctly...
        'The horizontal scroll bar may not always be visible, so don't draw it at the
        'beginning and end (otherwise, dialogue will resize to incorrect (large) size and position is
        'then calculated based on these values, leading to incorrect positions.
        h += New HScrollBar().Height

        If h < 123 Then
            h = 123
        End If

        'On to the size of the form, DO take into account the scroll bar
        Dim ny As Integer = h + 75
        If Me.Location.Y + ny > maxHeight Then
            If ny < maxHeight Then
                Me.Location = New Point(Me.Location.X, _
                                        (maxHeight - ny) \ 2)
            Else
                Me.Location = New Point(Me.Location.X, 0)
                ny = maxHeight
            End If
        End If
        Me.Size = New Size(Me.Width, ny)

    End Sub

    ''' <summary>
    ''' Recursively adds ItemHeightResolved for every node and all its descendants, whether expanded
    ''' or not.
    ''' </summary>
    Private Shared Function AddNodesHeight(ByVal nodes As TreeNodesCollection) As Integer

        Dim h As Integer = 0

        For Each nd As UltraTreeNode In nodes
            If nd.HasNodes Then
                h += AddNodesHeight(nd.Nodes)
            End If
            h += nd.ItemHeightResolved
        Next

        Return h

    End Function

    ''' <summary>
    ''' The search runs on the UI thread, so DoEvents is needed for the indicator to appear or
    ''' vanish before the next blocking call.
    ''' </summary>
    Private Sub SwitchBusy(ByVal show As Boolean, _
                           Optional ByVal msg As String = "Scanning, please wait...")

        'Only set text if we display
        If show Then
            LabelBusy.Text = msg
        End If

        'Update visibility
        PictureBusy.Visible = show
        LabelBusy.Visible = show

        'Update display
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Builds all nodes from the collections. Each license is green and counted when it is not in
    ''' use elsewhere and its dongle's server is usable; otherwise it is grey with a Tag reason.
    ''' Server nodes are then built with their dongle nodes, and each license node is attached under
    ''' the dongle whose key starts its own key. Every license's Serial text must equal a key in
    ''' _dongles, or the lookup throws.
    ''' </summary>
    Private Sub GenerateTree()

        _nrAvailLicenses = 0
        Dim warnUnusable As Boolean = False

        'Clean child nodes and those that don't meet requirements
        _nodeRoot.Nodes.Clear()
        ' Both the full tree and the flat list are emptied so that repeated calls do not duplicate
        ' nodes.
        _nodesLicense.Clear()

        TreeLicenses.LeftImagesSize = New Size(32, 32) 'licence image 32x32
        TreeLicenses.RightImagesSize = New Size(32, 32) 'licence image 32x32

        For Each lin In _licenses
            Dim nodeLic As New UltraTreeNode(lin.Key, _
                                            lin.Value.ToString)
            If lin.Value.IsInUseElsewhere Then
                nodeLic.LeftImages.Add(NodesImageList.Images("LicenseGray"))
                nodeLic.Tag = "License is in use"
            ElseIf _dongles(lin.Value.Serial.ToString).Server.Usable Then

                nodeLic.LeftImages.Add(NodesImageList.Images("LicenseGreen"))
                nodeLic.Tag = Nothing
                _nrAvailLicenses += 1
            Else
                warnUnusable = True

                nodeLic.LeftImages.Add(NodesImageList.Images("LicenseGray"))
                nodeLic.Tag = "License's server is unusable"
            End If

            If lin.Value.IsDefault Then
                nodeLic.LeftImages.Add(NodesImageList.Images("DefaultLicense"))
            Else
                ' The empty image keeps the license text aligned whether or not the default image
                ' is present.
                nodeLic.LeftImages.Add(NodesImageList.Images("Empty"))
            End If

            _nodesLicense.Add(nodeLic)
        Next

        For Each server In _servers
            Dim nodeS As New UltraTreeNode(server.IP, _
                                           server.Name & " [" & server.IP & "]")
            ' A server with no dongles is grey if usable and red if not; a server with dongles is
            ' green or red.
            If Not HasDongles(server) Then
                If server.Usable Then
                    nodeS.LeftImages.Add(NodesImageList.Images("ServerGray"))
                Else
                    nodeS.LeftImages.Add(NodesImageList.Images("ServerRed"))
                    nodeS.Tag = "Server is unusable"
                End If
            Else
                If server.Usable Then
                    nodeS.LeftImages.Add(NodesImageList.Images("ServerGreen"))
                Else
                    nodeS.LeftImages.Add(NodesImageList.Images("ServerRed"))
                    nodeS.Tag = "Server is unusable"
                End If

                For Each dongle In _dongles
                    ' Is compares references, so dongles are matched to the exact server object
                    ' they were found on.
                    If dongle.Value.Server Is server Then
                        Dim nodeD As New UltraTreeNode(dongle.Key, _
                                                       dongle.Value.Name & " [" & dongle.Key & "]")
                        If Not HasLicenses(dongle.Key) Then
                            nodeD.LeftImages.Add(NodesImageList.Images("DongleGray"))
                        Else
                            nodeD.LeftImages.Add(NodesImageList.Images("DongleGreen"))

                            For Each lic In _nodesLicense
                                ' License keys are built as dongle serial & "#" & product code, so
                                ' the prefix ties each license to its dongle.
                                If lic.Key.StartsWith(dongle.Key) Then
                                    nodeD.Nodes.Add(lic)
                                End If
                            Next
                        End If
                        nodeS.Nodes.Add(nodeD)
                    End If
                Next
            End If

            _nodeRoot.Nodes.Add(nodeS)
        Next

        'Repeat messages?
        If warnUnusable Then
            ' This warning repeats on every rebuild while any license sits on an unusable server.
            Messages.WarnMsg("At least one license can not be accessed due to an unusable server." & vbCrLf & _
                             "Most likely the CodeMeter runtime version of that/those server(s) is unsupported.", "Detected software version is below version 5.0")
        End If

    End Sub

    ''' <summary>
    ''' Returns a new node on each call. Its non-empty Tag makes BeforeSelect refuse it and
    ''' AutoSelect skip it, and it also supplies the tooltip text.
    ''' </summary>
    Private Function NoScanNode() As UltraTreeNode

        Dim node As New UltraTreeNode("NoScan", "Only searched for default license, network was not scanned.")
        node.LeftImages.Add(NodesImageList.Images("NoScan"))
        node.RightImages.Add(NodesImageList.Images("NoScan"))
        node.Tag = "NoScan"
        Return node

    End Function

    Private Sub RememberCurrentNode(ByVal store As Boolean)

        ' A Static local keeps the key between the storing call and the restoring call. Restoring
        ' clears it, so a restore with nothing stored does nothing.
        Static currentNode As String = ""
        If store Then
            If TreeLicenses.SelectedNodes.Count > 0 Then
                currentNode = TreeLicenses.SelectedNodes(0).Key
            End If
        Else
            If Not currentNode = "" Then
                ' The lookup works because license keys are the same in the full view and the flat
                ' view.
                Dim newNode As UltraTreeNode = TreeLicenses.GetNodeByKey(currentNode)
                newNode.Selected = True
                TreeLicenses.ActiveNode = newNode

                If TreeLicenses.Nodes(0).IsInView Then
                    TreeLicenses.Nodes(0).BringIntoView()
                End If

                currentNode = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Always starts with localhost and adds LAN servers when allowed. For each server the global
    ''' settings are pointed at it and its runtime version is checked before its dongles are listed.
    ''' Each new dongle is named and stored, and then its reachable licenses are added under serial
    ''' &amp; "#" &amp; product code.
    ''' </summary>
    Private Sub SearchForLicenses()

        _hasScanned = True
        _servers = New List(Of NetworkCapabilities.Server)
        _servers.Add(New NetworkCapabilities.Server("127.0.0.1", "localhost", False))

        'Check for additional licences
        If UserSettings.GlobalSettings.Instance.AllowLAN Then
            _servers.AddRange(New NetworkCapabilities.NetworkScanner().FindServers)
        End If

        System.Windows.Forms.Application.DoEvents()

        ' A cancel here leaves the previous results in place.
        If Not _doCancel Then
            _dongles = New Dictionary(Of String, DongleInfo)
            _licenses = New Dictionary(Of String, LicenseInfo.LicenseData)

            'Check all servers
            For Each currentServer In _servers

                SetCodemeterSettingsServer(currentServer)
                CheckServerSoftwareVersion(currentServer)
                Dim lDongles() As CmBoxInfo = Nothing

                Try
                    lDongles = New NetworkCapabilities.NetworkScanner().GetAvailableDongles(currentServer.IP)
                Catch Ex As Exception
                    'We're not throwing the exception, because if there are no dongles on
                    'this server and everything else is fine, then we don't want to throw an error
                    'but we just don't find a dongle in this iteration of the for.
                End Try

                System.Windows.Forms.Application.DoEvents()

                If Not _doCancel Then

                    'Temporary fix - do not take care of firm code
                    If Helpers.ApiFactory.Current.AccessMode = CmAccessOption.Local Then
                        'Dongle check
                        InstanceContainer.CodeMeterSettings.Type = InjectionContainer.KeyDeterminator.KeyFormat()

                        'Make sure the classic version of the dongle is handled correctly
                        If InstanceContainer.CodeMeterSettings.Type <> LicenseType.Network Then
                            HandleOldKeyFormat()
                            ' HandleOldKeyFormat has already closed the dialog with OK, so no more
                            ' scanning is done.
                            Exit Sub
                        End If
                    End If

                    If Not (lDongles Is Nothing) Then
                        For Each d In lDongles
                            Dim s As String = ModKeySerial.FullSerial(d.BoxMask, _
                                                                      d.SerialNumber)
                            Dim dongleNew As New DongleInfo()
                            dongleNew.Data = d
                            dongleNew.Server = currentServer

                            ' A dongle reported by more than one server is kept with the first
                            ' server that reported it.
                            If _dongles.ContainsKey(s) Then
                                'Do not add dongle that has already been added
                            Else
                                'Get dongle name
                                SetCodemeterSettingsDongle(dongleNew.Data)
                                CheckDongleSoftwareVersion(dongleNew)
                                Try
                                    dongleNew.Name = New NetworkCapabilities.NetworkScanner().GetCmDongleName(currentServer.IP, _
                                                                                                              dongleNew.Data.SerialNumber, _
                                                                                                              dongleNew.Data.BoxMask)
                                Catch Ex As Exception
                                    dongleNew.Name = ""
                                End Try
                                ' The dongle is stored before its licences are read, so a dongle
                                ' without a IxviLin licence still shows in the tree.
                                _dongles.Add(s, dongleNew)

                                Try
                                    'Check if there is a license for this program
                                    Dim licBuilder As New Helpers.LicenseDataBuilder(currentServer.IP, _
                                                                                     dongleNew.Data.BoxMask, _
                                                                                     dongleNew.Data.SerialNumber)

                                    ' Keys are product codes as text; SetCodemeterSettingsLicense
                                    ' parses them as UInt32.
                                    Dim lic As Dictionary(Of String, LicenseInfo.LicenseData) = licBuilder.GetAvailableProductCodes(d)

                                    For Each l In lic
                                        ' Details are read with the global settings pointing at
                                        ' this product code, so the two calls must stay in this
                                        ' order.
                                        SetCodemeterSettingsLicense(l.Key)
                                        licBuilder.AddLicenseDetails(l.Value)

                                        If Not l.Value.IsUnreachable Then
                                            _licenses.Add(s & "#" & l.Key, l.Value)
                                        End If
                                    Next
                                Catch ex As Exceptions.NumberedException
                                    'if dongle contains no valid license : license error 291 : searchForNextCmBox not found 
                                Catch ex As Exception
                                    ' Other errors are shown, but the loop continues with the next
                                    ' dongle.
                                    Messages.BugMsg("Error while searching for licenses!", "Error: " & ex.Message, True)
                                End Try
                            End If

                        Next
                    End If

                End If

            Next

            'End Handling servers

            'Check some stuff
            If _dongles.Count < 1 Then
                Messages.InfoMsg("No CmDongles (hardware keys) found.")
            ElseIf _licenses.Count < 1 Then
                Messages.InfoMsg("No IxviLin licenses found.", "Found " & _
                                 CStr(_dongles.Count) & _
                                 " CmDongle(s), but none with a IxviLin license.")
            End If

            ' Without LAN exactly one dongle and one license are required. Otherwise both
            ' collections are emptied, so GenerateTree counts zero and Load cancels the form.
            If Not UserSettings.GlobalSettings.Instance.AllowLAN Then
                'Check some stuff
                If _dongles.Count > 1 Then
                    Messages.WarnMsg("More than one CmDongle found." & _
                                     " Please make sure only one CmDongle is attached to the computer.", _
                                     "Nr. of CmDongles found : " & CStr(_dongles.Count))
                    _dongles = New Dictionary(Of String, DongleInfo)
                    _licenses = New Dictionary(Of String, LicenseInfo.LicenseData)
                    Exit Sub
                ElseIf _licenses.Count > 1 Then
                    Messages.WarnMsg("More than one IxviLin license found." & _
                                     " Please contact Fabrikam to correct" & _
                                     " the license(s) in the CmDongle.", _
                                     "Nr. of licenses found : " & CStr(_licenses.Count))
                    _dongles = New Dictionary(Of String, DongleInfo)
                    _licenses = New Dictionary(Of String, LicenseInfo.LicenseData)

                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds one server, one dongle and one license from the saved settings without scanning, then
    ''' asks for the license details. If that fails, the license is removed but the server and
    ''' dongle stay in the tree. LicenseCode must convert to UInt32, or the exception reaches the
    ''' handler in Load.
    ''' </summary>
    Private Sub SearchForDefaultLicense()

        'Default dongle and license
        _servers = New List(Of NetworkCapabilities.Server)

        Dim currentServer As NetworkCapabilities.Server
        currentServer = New NetworkCapabilities.Server(UserSettings.GlobalSettings.Instance.LicenseServerIP, _
                                                       UserSettings.GlobalSettings.Instance.LicenseServerName, _
                                                       True)
        _servers.Add(currentServer)

        _dongles = New Dictionary(Of String, DongleInfo)
        Dim dongleNew As New DongleInfo()

        dongleNew.Name = UserSettings.GlobalSettings.Instance.LicenseDongleName
        dongleNew.Data = New CmBoxInfo()
        dongleNew.Data.BoxMask = ModKeySerial.GetBoxMask(UserSettings.GlobalSettings.Instance.LicenseDongleSerial)
        dongleNew.Data.SerialNumber = ModKeySerial.GetSerialNumber(UserSettings.GlobalSettings.Instance.LicenseDongleSerial)
        dongleNew.Server = _servers(0)
        ' The saved serial text becomes the dongle key; GenerateTree looks dongles up by the
        ' license's Serial text, so the two must match.
        _dongles.Add(UserSettings.GlobalSettings.Instance.LicenseDongleSerial, dongleNew)

        _licenses = New Dictionary(Of String, LicenseInfo.LicenseData)
        Dim licNew As New LicenseInfo.LicenseData( _
            ModKeySerial.GetBoxMask(UserSettings.GlobalSettings.Instance.LicenseDongleSerial), _
            ModKeySerial.GetSerialNumber(UserSettings.GlobalSettings.Instance.LicenseDongleSerial), _
            100156, _
            CUInt(UserSettings.GlobalSettings.Instance.LicenseCode))
        _licenses.Add(UserSettings.GlobalSettings.Instance.LicenseDongleSerial & "#" & _
                      UserSettings.GlobalSettings.Instance.LicenseCode, licNew)
        SetCodemeterSettingsServer(currentServer)
        CheckServerSoftwareVersion(currentServer)

        ' Cancel is checked between the server, dongle and license steps, so a click while a step
        ' is running takes effect at the next check.
        If Not CheckCancel() Then
            SetCodemeterSettingsDongle(dongleNew.Data)
            CheckDongleSoftwareVersion(dongleNew)
            If Not CheckCancel() Then
                SetCodemeterSettingsLicense(UserSettings.GlobalSettings.Instance.LicenseCode)
                Try
                    Dim licBuilder As New Helpers.LicenseDataBuilder(currentServer.IP, _
                                                                     dongleNew.Data.BoxMask, _
                                                                     dongleNew.Data.SerialNumber)

                    licBuilder.AddLicenseDetails(licNew)

                    ' The default mark is set only after the details are read successfully.
                    licNew.IsDefault = True

                Catch ex As Exception
                    _licenses.Remove(UserSettings.GlobalSettings.Instance.LicenseDongleSerial & "#" & _
                                     UserSettings.GlobalSettings.Instance.LicenseCode)
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Pumps pending messages so a Cancel click is handled. On cancel, the default license entry is
    ''' removed, so the rest of the lookup is skipped and that license does not reach the tree.
    ''' </summary>
    Private Function CheckCancel() As Boolean
        'Check if we should continue searching
        System.Windows.Forms.Application.DoEvents()
        If _doCancel Then
            'Search terminated (for whatever reason). Clean up search results.
            _licenses.Remove(UserSettings.GlobalSettings.Instance.LicenseDongleSerial & "#" & _
                             UserSettings.GlobalSettings.Instance.LicenseCode)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Installs the single-key modules that match the detected key type and closes the dialog with
    ''' OK, without any license selection. The standard or classic module is chosen by type, and the
    ''' Fortran module is always injected.
    ''' </summary>
    Private Sub HandleOldKeyFormat()

        'Inject single key module only if an old key format has been detected (e.g. should only happen for Fortran apps)
        If InstanceContainer.CodeMeterSettings.Type = LicenseType.Standard Then
            'This one is tricky... if we detected a single key with standard licensing,
            'then most likely we are used to get a license to use for legacy fortran apps.
            'If that is the case, then we should not release the dongle, otherwise
            'settings for the dongle are disturbed and we (in fact, fortran applications) won't
            'be able to run

            InjectionContainer.KeyDeterminator.InjectStandardSingleKeyModule()
        Else
            InjectionContainer.KeyDeterminator.InjectClassicSingleKeyModule()
        End If

        InjectionContainer.KeyDeterminator.InjectSingleKeyFortran()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Assigns the selected license, checks it, and then locks it. Failure is reported through
    ''' InitError, which ButtonSelect_Click reads for its message. A clock update failure can be
    ''' retried once; an exception from that retry is not caught here.
    ''' </summary>
    Private Function LockLicense() As Boolean


        'Try to keep using the license, even if we can read a value
        InstanceContainer.KeyModule.License = _licenses(TreeLicenses.SelectedNodes(0).Key)

        'Check license
        Try
            InstanceContainer.KeyModule.CheckLicense()
        Catch ue As Exceptions.ClockUpdateFailedException
            ' CmSetCertificateTimeUpdate() failure
            If Messages.ConfirmMsg("Unable to update hardware key's internal clock." & System.Environment.NewLine & _
                                   "Most likely a firewall is blocking communications" & System.Environment.NewLine & _
                                   "Please allow this program to access the Internet", "CmSetCertifiedTimeUpdate() failed", "Do you want to try again?") Then
                InstanceContainer.KeyModule.CheckLicense()
            Else
                InstanceContainer.KeyModule.InitError = New Exceptions.NumberedException("Unable to set the dongle's internal clock.", -3)
            End If
        End Try

        ' This relies on CheckLicense leaving InitError as Nothing on success.
        If Not InstanceContainer.KeyModule.InitError Is Nothing Then
            Return False
        End If

        'Lock license
        InstanceContainer.KeyModule.LockLicense()

        'Check if we go a new heartbeat/handle
        If InstanceContainer.KeyModule.Heartbeat.Handle Is Nothing Then
            ' No heartbeat handle after locking means the lock was not obtained, most likely
            ' because another client holds the license.
            InstanceContainer.KeyModule.InitError = _
                New ApplicationException("License is in use. Most likely someone else has acquired it in the meantime.")
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Moves the default mark to the active license and saves its product code, dongle serial and
    ''' name, and server IP and name. These are the values SearchForDefaultLicense reads at the next
    ''' start.
    ''' </summary>
    Private Sub SetDefaultLicense()

        'Clear default from any other license
        For Each lic As LicenseInfo.LicenseData In _licenses.Values
            lic.IsDefault = False
        Next

        ' ActiveNode and SelectedNodes(0) are expected to be the same node; ButtonDefault_Click
        ' ensures exactly one node is selected.
        Dim newDefault As LicenseInfo.LicenseData = _licenses(TreeLicenses.ActiveNode.Key)
        newDefault.IsDefault = True

        UserSettings.GlobalSettings.Instance.LicenseCode = CStr(newDefault.ProductCode)
        For Each srv As KeyValuePair(Of String, DongleInfo) In _dongles
            ' The dongle is found by the same key prefix rule that GenerateTree uses.
            If TreeLicenses.SelectedNodes(0).Key.StartsWith(srv.Key) Then
                UserSettings.GlobalSettings.Instance.LicenseDongleSerial = srv.Key
                UserSettings.GlobalSettings.Instance.LicenseDongleName = srv.Value.Name

                UserSettings.GlobalSettings.Instance.LicenseServerIP = srv.Value.Server.IP
                UserSettings.GlobalSettings.Instance.LicenseServerName = srv.Value.Server.Name

                Exit For
            End If
        Next
        UserSettings.GlobalSettings.Instance.Save()
        _noDefault = False


    End Sub

    ''' <summary>
    ''' Resets the saved default to empty with localhost, so the next Load takes the full-search
    ''' path. Nothing is saved here; the menu handler saves afterwards.
    ''' </summary>
    Private Sub ClearDefaultLicense()

        'Clear default from any other license
        For Each lic As LicenseInfo.LicenseData In _licenses.Values
            lic.IsDefault = False
        Next

        UserSettings.GlobalSettings.Instance.LicenseCode = ""

        UserSettings.GlobalSettings.Instance.LicenseDongleSerial = ""
        UserSettings.GlobalSettings.Instance.LicenseDongleName = ""

        UserSettings.GlobalSettings.Instance.LicenseServerIP = "127.0.0.1"
        UserSettings.GlobalSettings.Instance.LicenseServerName = "localhost"

        _noDefault = True

    End Sub

    ''' <summary>
    ''' After a full scan, marks as default every license whose product code equals the saved code
    ''' and whose dongle and server fit the saved ones. A dongle is rejected only when both its
    ''' serial and its name differ; a server only when both its IP and its name differ. Example:
    ''' saved serial A named "X", found serial B named "X" is still accepted.
    ''' </summary>
    Private Sub LookForDefaultLicense()

        _noDefault = String.IsNullOrEmpty(UserSettings.GlobalSettings.Instance.LicenseCode)

        If Not _noDefault Then
            For Each lic In _licenses
                If lic.Value.ProductCode = CUInt(UserSettings.GlobalSettings.Instance.LicenseCode) Then
                    Dim ok As Boolean = False

                    For Each dongle In _dongles
                        If lic.Key.StartsWith(dongle.Key) Then
                            ok = True

                            If dongle.Key <> UserSettings.GlobalSettings.Instance.LicenseDongleSerial AndAlso _
                                dongle.Value.Name <> UserSettings.GlobalSettings.Instance.LicenseDongleName Then
                                ok = False
                            End If

                            If dongle.Value.Server.IP <> UserSettings.GlobalSettings.Instance.LicenseServerIP AndAlso _
                                dongle.Value.Server.Name <> UserSettings.GlobalSettings.Instance.LicenseServerName Then
                                ok = False
                                Exit For
                            End If
                            Exit For
                        End If
                    Next

                    If ok Then
                        lic.Value.IsDefault = True
                    End If
                End If
            Next
        End If

    End Sub

#End Region

#Region "Private Utility Methods"

    ''' <summary>
    ''' Usable is set on the caller's object, since Server is a reference type. GenerateTree and
    ''' HasDongles read it later.
    ''' </summary>
    Private Shared Sub CheckServerSoftwareVersion(ByVal current As NetworkCapabilities.Server)

        If Not Helpers.ApiFactory.ServerRuntimeVersionAllowed(current.IP) Then
            current.Usable = False
        Else
            current.Usable = True
        End If

    End Sub

    Private Shared Sub CheckDongleSoftwareVersion(ByVal current As DongleInfo)

    End Sub

    ''' <summary>
    ''' Points the global settings at a server using the fixed port. Loopback addresses select local
    ''' access; any other address selects LAN access. The API is recreated only when its port
    ''' differs from the fixed one.
    ''' </summary>
    Private Shared Sub SetCodemeterSettingsServer(ByVal current As NetworkCapabilities.Server)

        Dim cms As CodeMeterSettings = InstanceContainer.CodeMeterSettings
        cms.IpAddress = current.IP
        cms.Port = _port_

        If cms.IpAddress = "127.0.0.1" OrElse cms.IpAddress = "localhost" OrElse cms.IpAddress = "::1" Then
            cms.Network = 0
            Helpers.ApiFactory.Current.AccessMode = CmAccessOption.Local
        Else
            cms.Network = 3
            Helpers.ApiFactory.Current.AccessMode = CmAccessOption.LanLocal
            If Helpers.ApiFactory.Current.Port <> cms.Port Then
                Helpers.ApiFactory.DisposeApi()
                Helpers.ApiFactory.CreateApi(CmAccessOption.LanLocal, cms.IpAddress, cms.Port)
            End If
        End If

    End Sub

    Private Shared Sub SetCodemeterSettingsDongle(ByVal current As CmBoxInfo)

        Dim cms As CodeMeterSettings = InstanceContainer.CodeMeterSettings
        cms.BoxMask = current.BoxMask
        cms.SerialNumber = current.SerialNumber

    End Sub

    Private Shared Sub SetCodemeterSettingsLicense(ByVal current As String)

        Dim cms As CodeMeterSettings = InstanceContainer.CodeMeterSettings
        ' The firm code is fixed; the product code must be a decimal UInt32 string, or Parse
        ' throws.
        cms.FirmCode = 100156
        cms.ProductCode = UInt32.Parse(current)

    End Sub

    ''' <summary>
    ''' Derives the dongle key from the license's serial and applies server, dongle and product code
    ''' in turn, so the global settings describe the selected license before LockLicense runs.
    ''' </summary>
    Private Sub SetCodemeterSettingsSelected(ByVal key As String)

        Dim dKey As String = _licenses(key).Serial.ToString
        SetCodemeterSettingsServer(_dongles(dKey).Server)
        SetCodemeterSettingsDongle(_dongles(dKey).Data)
        SetCodemeterSettingsLicense(_licenses(key).ProductCode.ToString)

    End Sub

    ''' <summary>
    ''' Matches by reference, the same way GenerateTree groups dongles under servers.
    ''' </summary>
    Private Function HasDongles(ByVal current As NetworkCapabilities.Server) As Boolean

        For Each d In _dongles
            If d.Value.Server Is current Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' A dongle has licenses when some license's Serial text equals its key.
    ''' </summary>
    Private Function HasLicenses(ByVal current As String) As Boolean

        For Each l In _licenses
            If l.Value.Serial.ToString = current Then
                Return True
            End If
        Next

        Return False

    End Function

#End Region

End Class
