' A modal dialog for choosing a stored multi-table definition to open, or a name to save one
' under. Definitions come from the primary DataTable passed in, or from a secondary database that
' is opened the first time it is chosen. The constructor fills three combo editors, adapts the
' captions and lists to Open or SaveAs, then loads the list view. After that, the database combo,
' the type combo, the name combo, the list bar and the list view drive one another through their
' events. IsUpdating checks stop changes made in code from firing those handlers again. DoFinish
' sets DialogResult and Overwrite, and the caller can read those along with GetDataLayerSecondary.
Option Explicit On
Imports Infragistics.Win.UltraWinListView
Imports IxviLin.Wizards.Core.ModAppearance
Imports IxviLin.Common.Utils
Imports Infragistics.Win.UltraWinListBar
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Friend Class dialogPRNSELDefinition
#Region "Data Members"
    ''' <summary>
    ''' Primary definitions table, held by reference from the constructor. Rows whose RowState is
    ''' Added are left out of the list by LoadDefinitions.
    ''' </summary>
    Private _PRNSELDefinitions As DataTable

    ''' <summary>
    ''' Stays Nothing until the secondary database is first chosen in LoadDefinitions2, and is
    ''' exposed through GetDataLayerSecondary.
    ''' </summary>
    Private _dataLayerSecondary As Wizards.DataLayer.DataLayer = Nothing

    ''' <summary>
    ''' Cache of the secondary definitions, so switching back to Secondary does not query the
    ''' database again.
    ''' </summary>
    Private _PRNSELDefinitions2 As DataTable = Nothing
    ''' <summary>
    ''' Set after a failed open so LoadDefinitions2 does not retry. Later visits then show an empty
    ''' list without a second error message.
    ''' </summary>
    Private _unableToOpenSecondary As Boolean = False

    Private _wizardForm As Wizards.Core.WizardForm

    Private _dialogType As DialogType

    ''' <summary>
    ''' True only in SaveAs mode, after the user answers Yes to overwriting an existing name.
    ''' </summary>
    Private _overwrite As Boolean = False
#End Region

#Region "Properties"
    Friend ReadOnly Property Overwrite() As Boolean
        Get
            Return Me._overwrite
        End Get
    End Property

    Friend ReadOnly Property GetDataLayerSecondary() As Wizards.DataLayer.DataLayer
        Get
            Return Me._dataLayerSecondary
        End Get
    End Property
#End Region

#Region "Event procedures"
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DoFinish()
    End Sub

    ''' <summary>
    ''' In SaveAs mode the typed name is compared case-insensitively with every listed item. On a
    ''' match the user is asked whether to overwrite. Yes copies the item's text into the name box,
    ''' so the stored spelling is kept. No or Cancel returns and leaves the dialog open. Open mode
    ''' skips the check and closes straight away.
    ''' </summary>
    Private Sub DoFinish()
        If Me._dialogType = DialogType.SaveAs Then
            'See if definition already exists
            Dim item As UltraListViewItem
            For Each item In Me.UltraListView1.Items
                If item.Text.ToUpper = Me.UltraComboEditor1.Text.ToUpper Then
                    If MsgBox("Do you want to overwrite definition '" & item.Text & "'?", MsgBoxStyle.YesNoCancel, "Overwrite definition") = MsgBoxResult.Yes Then
                        Me._overwrite = True
                        Me.UltraComboEditor1.Text = item.Text
                        Exit For
                    Else
                        Me._overwrite = False
                        Exit Sub
                    End If

                End If
            Next
        End If
        ' Reached in Open mode, and in SaveAs mode when no name matched or the overwrite was
        ' confirmed.
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Friend Enum DialogType
        Open = 1
        SaveAs = 2
    End Enum
    Friend Sub New(ByVal selectedDialogType As DialogType, ByRef PRNSELDefinitions As DataTable, ByRef parentWizardForm As Wizards.Core.WizardForm)
        MyBase.New()

        Me.InitializeComponent()
        Me._dialogType = selectedDialogType
        Me._PRNSELDefinitions = PRNSELDefinitions
        Me._wizardForm = parentWizardForm
        SetGuiParametersForControls(Me.Controls, Nothing)

        'Add databases
        With Me.UltraComboEditor3
            .BeginUpdate()
            .Items.Clear()
            .Items.Add("Primary", CType(Me._wizardForm.WizardCommunicator, PRNSELWizard).GetProjectName)
            .Items(0).Appearance.Image = My.Resources.Feature_Primary_16
            .SelectedIndex = 0
            .EndUpdate()
        End With

        'Add different definitiontypes
        With Me.UltraComboEditor2
            .BeginUpdate()
            .Items.Add("All", "All Definition types")
            .Items.Add("Print/Export", "Selection, Options and Layout settings")
            .Items.Add("Generate", "Selection and Layout settings")
            .Items.Add("Import", "Selection settings only")
            .SelectedIndex = 0
            .EndUpdate()
        End With

        'Adjust the dialog to its type
        Select Case Me._dialogType
            Case DialogType.SaveAs
                Me.Text = "Save Multi Table Definition As"
                Me.UltraLabel1.Text = "Save in:"
                Me.UltraLabel3.Text = "Save as type:"
                Me.btnOK.Text = "Save"

                'Remove secondary
                Me.UltraListBar1.Groups.Item(0).Items.RemoveAt(1)

                With Me.UltraComboEditor2
                    .BeginUpdate()
                    ' The type is fixed by the wizard mode and then locked, with Print and Export
                    ' sharing index 1. For any other mode, index 0 (All) from above stays
                    ' selected.
                    Select Case CType(Me._wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode
                        Case PRNSELMode.Print, PRNSELMode.Export
                            .SelectedIndex = 1
                        Case PRNSELMode.Generate
                            .SelectedIndex = 2
                        Case PRNSELMode.Import
                            .SelectedIndex = 3
                    End Select
                    .Enabled = False
                    .EndUpdate()
                End With

            Case Else
                Me.Text = "Open Multi Table Definition"
                ' A Secondary source is offered only when the wizard reports a second project
                ' name.
                If CType(Me._wizardForm.WizardCommunicator, PRNSELWizard).GetProjectName2() <> Nothing Then
                    'Add secondary
                    With Me.UltraComboEditor3
                        .BeginUpdate()

                        .Items(0).DisplayText &= " (Primary Database)"

                        .Items.Add("Secondary", CType(Me._wizardForm.WizardCommunicator, PRNSELWizard).GetProjectName2 & " (" & "Secondary Database" & ")")
                        .Items(1).Appearance.Image = My.Resources.Feature_Secondary_16
                        .SelectedIndex = 0
                        .EndUpdate()
                    End With
                Else
                    'Remove secondary
                    Me.UltraListBar1.Groups.Item(0).Items.RemoveAt(1)
                End If
        End Select

        With Me.UltraListBar1
        End With
        ' Selections made above inside BeginUpdate/EndUpdate are ignored by the IsUpdating guards,
        ' so the list is filled here explicitly. It is called with the default All, so SaveAs
        ' lists every primary definition whatever type was preselected.
        Me.LoadDefinitions()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the primary table. Select with no filter returns the current rows
    ''' sorted by PRNSEL_name. Rows still in the Added state (not yet saved) are skipped, and the
    ''' rest go through ShowDefinition's type filter.
    ''' </summary>
    Private Sub LoadDefinitions(Optional ByVal definitionTypes As DefinitionType = DefinitionType.All)
        'Chronolist refresh definitions
        With Me.UltraListView1
            .BeginUpdate()
            .Items.Clear()
            Dim row As DataRow
            For Each row In Me._PRNSELDefinitions.Select(Nothing, "PRNSEL_name")
                If row.RowState <> DataRowState.Added Then
                    Me.ShowDefinition(row, definitionTypes)
                End If
            Next
            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Adds a row only if its type matches the filter or the filter is All. The item key is the
    ''' upper-cased name and Value is the original name. Only the last added item is checked for a
    ''' duplicate, so this relies on the sorted input. For example, rows "Sales" and "SALES" both
    ''' give key "SALES", and only the first is shown.
    ''' </summary>
    Private Sub ShowDefinition(ByRef row As DataRow, Optional ByVal allowedDefinitions As DefinitionType = DefinitionType.All)
        Dim rowDefinitionType As DefinitionType = GetDefinitionTypeOfDefinitionRow(row)
        If allowedDefinitions = DefinitionType.All OrElse rowDefinitionType = allowedDefinitions Then
            Dim itemP As New UltraListViewItem(row.Item("PRNSEL_name").ToString.ToUpper)
            With itemP
                .Value = row.Item("PRNSEL_name")
                Select Case rowDefinitionType
                    Case DefinitionType.Sel
                        .Appearance.Image = My.Resources.Prnsel_Type_1
                    Case DefinitionType.SelLay
                        .Appearance.Image = My.Resources.Prnsel_Type_2
                    Case DefinitionType.SelOptLay
                        .Appearance.Image = My.Resources.Prnsel_Type_3
                End Select
                'Skip the item if the previous item has the same name
                If Me.UltraListView1.Items.Count = 0 OrElse Me.UltraListView1.Items(Me.UltraListView1.Items.Count - 1).Key <> itemP.Key Then
                    Me.UltraListView1.Items.Add(itemP)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' has_layout and has_options both true gives SelOptLay, layout only gives SelLay, and no
    ''' layout gives Sel whatever has_options holds. Both columns must hold values CBool can
    ''' convert. A Nothing row gives All, which ShowDefinition draws without an icon.
    ''' </summary>
    Private Function GetDefinitionTypeOfDefinitionRow(ByRef definitionRow As DataRow) As DefinitionType
        If IsNothing(definitionRow) Then
            Return DefinitionType.All
        Else
            If CBool(definitionRow("has_layout")) Then
                If CBool(definitionRow("has_options")) Then
                    Return DefinitionType.SelOptLay
                Else
                    Return DefinitionType.SelLay
                End If
            Else
                Return DefinitionType.Sel
            End If
        End If
    End Function
    ''' <summary>
    ''' The numbers happen to equal the type combo indices (0 All, 1 Print/Export, 2 Generate, 3
    ''' Import), but the handlers map them explicitly anyway.
    ''' </summary>
    Private Enum DefinitionType
        All = 0
        SelOptLay = 1
        SelLay = 2
        Sel = 3
    End Enum

    ''' <summary>
    ''' Same as LoadDefinitions but for the secondary database, which is opened only on the first
    ''' call. Unlike the primary list, rows in the Added state are not skipped.
    ''' </summary>
    Private Sub LoadDefinitions2(Optional ByVal definitionTypes As DefinitionType = DefinitionType.All)
        'Check whether project 2 is defined
        If CType(Me._wizardForm.WizardCommunicator, PRNSELWizard).GetProjectName2 = Nothing Then
            MsgBox("Loading definitions from Secondary Database failed. Please contact the developer")
            Me.ClearDefinitions()
            Exit Sub
        End If

        'Definities ophalen voor project2
        If IsNothing(Me._PRNSELDefinitions2) AndAlso Not Me._unableToOpenSecondary Then
            Try
                ' The connection string comes from the wizard. The new manager is kept in
                ' _dataLayerSecondary so the caller can reuse it after the dialog closes.
                Me._dataLayerSecondary = New Wizards.MultiTable.DataLayer.DataManagerPRNSEL(CType(Me._wizardForm.WizardCommunicator, PRNSELWizard).GetConnectionString2)
                Me._PRNSELDefinitions2 = Me._dataLayerSecondary.GetMeData("t0_PRNSELDefinition")
            Catch ex As Exception
                ' After this, _PRNSELDefinitions2 stays Nothing, so the list below ends up empty.
                Me._unableToOpenSecondary = True
                MsgBox("Loading definitions from Secondary Database failed: " & ex.Message)
            End Try
        End If

        'Chronolist refresh definitions
        With Me.UltraListView1
            .BeginUpdate()
            .Items.Clear()
            If Not IsNothing(Me._PRNSELDefinitions2) Then
                Dim row As DataRow
                For Each row In Me._PRNSELDefinitions2.Select(Nothing, "PRNSEL_name")
                    Me.ShowDefinition(row, definitionTypes)
                Next
            End If
            .EndUpdate()
        End With
    End Sub
    Private Sub ClearDefinitions()
        'Chronolist refresh definitions
        With Me.UltraListView1
            .BeginUpdate()
            .Items.Clear()
            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' In SaveAs mode any non-empty text enables OK. In Open mode the text must match a listed key,
    ''' case-insensitively, before OK is enabled. The matching item is selected inside BeginUpdate
    ''' so that UltraListView1_ItemSelectionChanged does not rewrite the name box in turn.
    ''' </summary>
    Private Sub UltraComboEditor1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraComboEditor1.ValueChanged
        With Me.UltraComboEditor1
            If Not .IsUpdating Then


                If Me._dialogType = DialogType.SaveAs Then
                    'Activate OK button
                    Me.btnOK.Enabled = (.Text <> Nothing)
                Else
                    'Check whether a known definition was selected
                    Dim item As UltraListViewItem
                    For Each item In Me.UltraListView1.Items
                        If item.Key = .Text.ToUpper Then
                            Me.UltraListView1.BeginUpdate()
                            Me.UltraListView1.SelectedItems.Clear()
                            Me.UltraListView1.SelectedItems.Add(item)
                            Me.UltraListView1.EndUpdate()
                            'Activate OK button
                            Me.btnOK.Enabled = True
                            Exit Sub
                        End If
                    Next
                    Me.btnOK.Enabled = False
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reloads the list for the chosen type from whichever source the database combo shows. SaveAs
    ''' ignores this, since there the type combo is locked.
    ''' </summary>
    Private Sub UltraComboEditor2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraComboEditor2.ValueChanged
        With Me.UltraComboEditor2
            If Not .IsUpdating Then
                If Me._dialogType <> DialogType.SaveAs Then
                    Dim selectedDefinitionType As DefinitionType
                    Select Case .SelectedIndex
                        Case 0 'All
                            selectedDefinitionType = DefinitionType.All
                        Case 1 'PrintExport
                            selectedDefinitionType = DefinitionType.SelOptLay
                        Case 2 'Generate
                            selectedDefinitionType = DefinitionType.SelLay
                        Case 3 'Import
                            selectedDefinitionType = DefinitionType.Sel
                        Case Else
                            selectedDefinitionType = DefinitionType.All
                    End Select

                    Select Case Me.UltraComboEditor3.SelectedItem.DataValue
                        Case "Primary"
                            LoadDefinitions(selectedDefinitionType)
                        Case "Secondary"
                            Me.LoadDefinitions2(selectedDefinitionType)
                    End Select
                End If
            End If
        End With
    End Sub

    Private Sub UltraComboEditor3_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles UltraComboEditor3.Disposed
        Console.WriteLine("Disposing: " & sender.ToString)
    End Sub

    ''' <summary>
    ''' Reloads with the type currently in the type combo. Any DataValue other than Primary or
    ''' Secondary just empties the list.
    ''' </summary>
    Private Sub UltraComboEditor3_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UltraComboEditor3.ValueChanged
        With Me.UltraComboEditor3
            If Not .IsUpdating Then
                Dim selectedDefinitionType As DefinitionType
                Select Case Me.UltraComboEditor2.SelectedIndex
                    Case 0 'All
                        selectedDefinitionType = DefinitionType.All
                    Case 1 'PrintExport
                        selectedDefinitionType = DefinitionType.SelOptLay
                    Case 2 'Generate
                        selectedDefinitionType = DefinitionType.SelLay
                    Case 3 'Import
                        selectedDefinitionType = DefinitionType.Sel
                    Case Else
                        selectedDefinitionType = DefinitionType.All
                End Select

                'Load definitions
                If .SelectedItem.DataValue = "Primary" Then
                    LoadDefinitions(selectedDefinitionType)
                ElseIf .SelectedItem.DataValue = "Secondary" Then
                    LoadDefinitions2(selectedDefinitionType)
                Else
                    Me.ClearDefinitions()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Used only when the wizard has a help file. Because And binds tighter than OrElse, the test
    ''' passes for Ctrl or Alt with a key code of 32 or more, or for plain F1 to F24. For example,
    ''' Ctrl+A and F1 are looked up, while a plain A is not.
    ''' </summary>
    Private Sub dia_IdentProfiles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If Not IsNothing(Me._wizardForm) Then
            If Me._wizardForm.HelpFile = Nothing Then
                e.Handled = False
                Exit Sub
            End If

            If (e.Control Or e.Alt) And e.KeyCode >= 32 OrElse (e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24) Then
                'Known helpfile
                Dim meaning As Settings.ShortcutMeaning = Settings.ShortcutMeaning.Unknown
                meaning = Settings.GetShortcutMeaning(Me._wizardForm.WizardCommunicator.KeyMappings, CType(e.KeyData, Shortcut))

                Select Case meaning
                    Case Settings.ShortcutMeaning.HelpItem, Settings.ShortcutMeaning.HelpFind, Settings.ShortcutMeaning.HelpToc
                        Dim topic As String = Nothing
                        ' The topic is picked from the wizard mode. If the mode matches none of
                        ' the four, the topic is just ".htm". The help file path is relative to
                        ' the application directory.
                        Select Case CType(Me._wizardForm.WizardCommunicator, PRNSELWizard).PRNSELMode
                            Case PRNSELMode.Print
                                topic = "Multiple_Tables_Print"
                            Case PRNSELMode.Export
                                topic = "Multiple_Tables_Export"
                            Case PRNSELMode.Import
                                topic = "Multiple_Tables_Import"
                            Case PRNSELMode.Generate
                                topic = "Multiple_Tables_Generate"
                        End Select
                        topic &= ".htm"
                        Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & Me._wizardForm.HelpFile, HelpNavigator.Topic, topic)
                    ' Other shortcut meanings leave e.Handled unchanged.
                    Case Else
                        'Just discard the key (like a beep ;-))
                End Select
            Else
                e.Handled = False
            End If

        End If
    End Sub


    ''' <summary>
    ''' Replaces the name combo's items with this single item and selects it. Doing this inside
    ''' BeginUpdate keeps UltraComboEditor1_ValueChanged from reacting and reselecting in the list.
    ''' Nothing happens if the combo is already being updated.
    ''' </summary>
    Private Sub SetSelectedObject(ByRef item As ValueListItem)
        With Me.UltraComboEditor1
            If Not .IsUpdating Then
                .BeginUpdate()
                .Items.Clear()
                .Items.Add(item)
                .SelectedIndex = 0
                .EndUpdate()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Double-clicking behaves like OK, including the overwrite prompt in SaveAs mode.
    ''' </summary>
    Private Sub UltraListView1_ItemDoubleClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinListView.ItemDoubleClickEventArgs) Handles UltraListView1.ItemDoubleClick
        Me.DoFinish()
    End Sub

    ''' <summary>
    ''' With exactly one item selected, its key becomes the data value and its text the display text
    ''' of the name combo, and OK is enabled. Any other count clears the name and disables OK. The
    ''' IsUpdating guard ignores selections made in code, such as the one in
    ''' UltraComboEditor1_ValueChanged.
    ''' </summary>
    Private Sub UltraListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs) Handles UltraListView1.ItemSelectionChanged
        If Not Me.UltraListView1.IsUpdating Then
            With Me.UltraListView1
                'Activate OK button
                If .SelectedItems.Count = 1 Then
                    Dim ValueItem As New Infragistics.Win.ValueListItem(.SelectedItems.Item(0).Key, DirectCast(.SelectedItems.Item(0), UltraListViewItemBase).Text)
                    Me.SetSelectedObject(ValueItem)
                    Me.btnOK.Enabled = True
                Else
                    Me.UltraComboEditor1.Clear()
                    Me.btnOK.Enabled = False
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the list bar choice into the database combo by index. That change fires
    ''' UltraComboEditor3_ValueChanged, which reloads the list. The comparison avoids a reload when
    ''' the index is already the same.
    ''' </summary>
    Private Sub UltraListBar1_ItemSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinListBar.ItemEventArgs) Handles UltraListBar1.ItemSelected
        With Me.UltraListBar1
            If Me.UltraComboEditor3.SelectedIndex <> e.Item.Index Then Me.UltraComboEditor3.SelectedIndex = e.Item.Index
        End With
    End Sub
#End Region

End Class
