' A modal dialog for choosing either one profile row, or two profile rows, from a shared list, and
' returning the choice as an array. The constructor fills both combos with the same rows in the
' same order, so a combo's SelectedIndex is also an index into the stored array, and
' GetAssignedProfiles relies on that. An option set switches between one-profile and two-profile
' mode. In two-profile mode the OK button stays disabled until the second combo has a selection.
' Mapped help shortcuts open a help topic.
Imports System.Windows.Forms

Class dia_IdentProfiles

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

#Region "Member Variables"
  ''' <summary>
  ''' The order must match the combo items, because GetAssignedProfiles turns selected indexes back
  ''' into rows by position.
  ''' </summary>
  Private ReadOnly _allProfileRows As DataRow()
  Private ReadOnly _wizardForm As Wizards.Core.WizardForm
#End Region

#Region "Methods"
  ''' <summary>
  ''' Preselects from assignedProfileRows. Nothing or an empty array leaves the defaults, one row
  ''' selects mode 0, and two rows select mode 1.
  ''' </summary>
  Friend Sub New(ByRef assignedProfileRows As DataRow(), ByRef allProfileRows As DataRow(), ByRef wizardForm As Wizards.Core.WizardForm)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    _allProfileRows = allProfileRows
    _wizardForm = wizardForm

    For Each profileRow In allProfileRows
      UltraComboEditor1.Items.Add(profileRow, CStr(profileRow.Item("profile_name")))
      UltraComboEditor2.Items.Add(profileRow, CStr(profileRow.Item("profile_name")))
    Next

    Wizards.Core.ModAppearance.SetGuiParametersForControls(Me.Controls, Nothing)

    If IsNothing(assignedProfileRows) Then
      Exit Sub
    End If

    ' This is the array length, so three or more rows match no case and nothing is preselected.
    Select Case assignedProfileRows.GetUpperBound(0) + 1
      Case 0
      Case 1
        ' Comparing string forms works whatever numeric type the column holds. Ids -12 and -13
        ' both select the first list entry instead of being looked up.
        If assignedProfileRows(0).Item("profile_id").ToString = (-12).ToString Or assignedProfileRows(0).Item("profile_id").ToString = (-13).ToString Then
          UltraComboEditor1.SelectedIndex = 0
        Else
          ' Array.IndexOf compares by reference, so the row must be the same DataRow object held
          ' in allProfileRows. Otherwise the result is -1 and the combo has no selection.
          UltraComboEditor1.SelectedIndex = Array.IndexOf(allProfileRows, assignedProfileRows(0))
        End If
        UltraOptionSet1.Value = 0
        ' Only -12 locks the choice. The combo and the mode switch are disabled, so the user
        ' cannot change it.
        If assignedProfileRows(0).Item("profile_id").ToString = (-12).ToString Then
          UltraComboEditor1.Enabled = False
          UltraOptionSet1.Enabled = False
        End If
      Case 2
        If assignedProfileRows(0).Item("profile_id").ToString = (-12).ToString Or assignedProfileRows(0).Item("profile_id").ToString = (-13).ToString Then
          UltraComboEditor1.SelectedIndex = 0
        Else
          UltraComboEditor1.SelectedIndex = Array.IndexOf(allProfileRows, assignedProfileRows(0))
        End If
        If assignedProfileRows(1).Item("profile_id").ToString = (-12).ToString Or assignedProfileRows(1).Item("profile_id").ToString = (-13).ToString Then
          UltraComboEditor2.SelectedIndex = 0
        Else
          UltraComboEditor2.SelectedIndex = Array.IndexOf(allProfileRows, assignedProfileRows(1))
        End If
        ' Setting Value raises ValueChanged, which shows the second combo and sets the OK state.
        UltraOptionSet1.Value = 1
        If assignedProfileRows(0).Item("profile_id").ToString = (-12).ToString Then
          UltraComboEditor1.Enabled = False
          UltraOptionSet1.Enabled = False
        End If
        If assignedProfileRows(1).Item("profile_id").ToString = (-12).ToString Then
          UltraComboEditor2.Enabled = False
          UltraOptionSet1.Enabled = False
        End If
    End Select


  End Sub

  Private Sub UltraOptionSet1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraOptionSet1.ValueChanged

    Select Case CType(Me.UltraOptionSet1.Value, Integer)
      Case 0
        UltraLabel2.Text = "Profile assigned at ident:"
        UltraLabel3.Visible = False
        UltraComboEditor2.Visible = False
        OK_Button.Enabled = True
      Case 1
        UltraLabel2.Text = "Profile assigned before and at ident:"
        UltraLabel3.Visible = True
        UltraComboEditor2.Visible = True
        ' OK stays disabled until a second profile is picked.
        If UltraComboEditor2.SelectedIndex < 0 Then
          OK_Button.Enabled = False
        Else
          OK_Button.Enabled = True
        End If

    End Select
  End Sub

  Friend Function GetAssignedProfiles() As DataRow()
    ' Adding 1 maps option values 0 and 1 to cases 1 and 2. Any other value yields Nothing, as
    ' does a needed combo with no selection.
    Select Case CType(UltraOptionSet1.Value, Integer) + 1
      Case 1
        If UltraComboEditor1.SelectedIndex < 0 Then
          Return Nothing
        Else
          Dim result As DataRow() = {Me._allProfileRows(UltraComboEditor1.SelectedIndex)}
          Return result
        End If
      Case 2
        If UltraComboEditor1.SelectedIndex < 0 Or UltraComboEditor2.SelectedIndex < 0 Then
          Return Nothing
        End If
        Dim result2 As DataRow() = {Me._allProfileRows(UltraComboEditor1.SelectedIndex), Me._allProfileRows(UltraComboEditor2.SelectedIndex)}
        Return result2
      Case Else
        Return Nothing
    End Select
  End Function

  Private Sub UltraComboEditor2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraComboEditor2.ValueChanged
    If UltraComboEditor2.SelectedIndex < 0 Then
      OK_Button.Enabled = False
    Else
      OK_Button.Enabled = True
    End If
  End Sub

#End Region

  ''' <summary>
  ''' Does nothing without a wizard form. A missing or empty help file leaves the key unhandled.
  ''' </summary>
  Private Sub dia_IdentProfiles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    If IsNothing(_wizardForm) Then
      Exit Sub
    End If
    If _wizardForm.HelpFile = Nothing Then
      e.Handled = False
      Exit Sub
    End If
    ' And binds tighter than Or. The test reads as Ctrl or Alt with a key at or above Space, or
    ' else any key from F1 to F24.
    If (e.Control Or e.Alt) And (e.KeyCode >= Keys.Space) Or (e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24) Then
      Dim sMeaning As IxviLin.Common.Utils.Settings.ShortcutMeaning = IxviLin.Common.Utils.Settings.ShortcutMeaning.Unknown
      sMeaning = IxviLin.Common.Utils.Settings.GetShortcutMeaning(_wizardForm.WizardCommunicator.KeyMappings, CType(e.KeyData, Shortcut))
      Select Case sMeaning
        ' These shortcut meanings open a fixed topic page in the help file, resolved relative to
        ' the application directory.
        Case 18, 19, 20
          Dim asdf As String = "ProfileLocationEditor"
          asdf = asdf & ".htm"
          Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & _wizardForm.HelpFile, HelpNavigator.Topic, asdf)
      End Select
    Else
      e.Handled = False
    End If
  End Sub
End Class
