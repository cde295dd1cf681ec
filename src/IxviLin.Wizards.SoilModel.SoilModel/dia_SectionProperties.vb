' Shows one soil section's properties in a read-only dialog: begin and end node numbers, element
' count, whether it is defined, and why the section was split. The constructor fills every label
' once from the section. OK and Cancel only set DialogResult and close, so nothing is written back
' to the section. Key presses are matched against the wizard's key mappings to open a help topic.
Imports IxviLin.Wizards.Core
Imports IxviLin.Common.Utils

Friend Class dia_SectionProperties

    Private _soilSection As SoilSection
    Private ReadOnly _wizardForm As WizardForm

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Friend Sub New(ByRef section As SoilSection, ByRef wizardForm As WizardForm)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        Call ModAppearance.SetGuiParametersForControls(Controls, Nothing)

        ' Add any initialization after the InitializeComponent() call.

        _soilSection = section
        _wizardForm = wizardForm

        Me.Text = "Section Properties"

        Me.lbl_BeginNode.Text = section.BeginNodeInfo.NodeNumber
        Me.lbl_EndNode.Text = section.EndNodeInfo.NodeNumber
        ' Both end element numbers are counted, so a section from element 5 to element 9 shows 5.
        Me.lbl_NrOfElements.Text = CStr(section.EndElementNr - section.BeginElementNr + 1)
        If section.IsDefined Then
            Me.lbl_SectionDefined.Text = "Yes"
        Else
            Me.lbl_SectionDefined.Text = "No"
        End If

        ' The reason text starts as Nothing; string concatenation treats it as empty, so each
        ' configuration adds one line.
        Dim reason As String = Nothing
        For Each itm In section.SoilConfigurations
            Select Case itm
                Case SoilSection.SoilConfiguration.Glevel
                    reason += "G-Level changed" & vbNewLine
                Case SoilSection.SoilConfiguration.Wlevel
                    reason += "W-Level changed" & vbNewLine
                Case SoilSection.SoilConfiguration.Bend
                    reason += "Pipeline bends" & vbNewLine
                Case SoilSection.SoilConfiguration.Diameter
                    reason += "Diameter changed" & vbNewLine
                Case SoilSection.SoilConfiguration.EndOfPipeline
                    reason += "End of pipeline reached" & vbNewLine
                Case SoilSection.SoilConfiguration.GroundInfluence
                    reason += "Pipeline (axis) crosses G-Level" & vbNewLine
                Case SoilSection.SoilConfiguration.GroundWaterInfluence
                    reason += "Pipeline (axis) crosses W-Level" & vbNewLine
                Case SoilSection.SoilConfiguration.Zaxis
                    reason += "Z-Axis changed" & vbNewLine
                Case SoilSection.SoilConfiguration.InnerSIS
                    reason += "Start/end inner SIS pipe" & vbNewLine
                ' This case has no body, so weak elements add no line. VB does not fall through
                ' into Case Else.
                Case SoilSection.SoilConfiguration.WeakElement
                Case Else
                    reason += "Something changed" & vbNewLine
            End Select
        Next

        Me.lbl_BreakUpReasons.Text = reason

    End Sub

    Private Sub dia_SectionProperties_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' Without a wizard form the key is ignored entirely.
        If Not IsNothing(_wizardForm) Then
            ' With no help file configured, the key is left unhandled for other handlers.
            If _wizardForm.HelpFile = Nothing Then
                e.Handled = False
                Return
            End If

            ' Only key combinations are looked up: Ctrl or Alt with key code 32 or higher, or a
            ' key code from 112 to 135, which is the F1 to F24 range.
            If ((e.Control Or e.Alt) And CInt(e.KeyCode) >= 32) OrElse (CInt(e.KeyCode) >= 112 And CInt(e.KeyCode) <= 135) Then 'F1 to F12
                Dim keySettingsKey As Settings.ShortcutMeaning = Settings.ShortcutMeaning.Unknown

                ' KeyData includes the modifier keys, so the mapping is matched against the full
                ' combination.
                keySettingsKey = Settings.GetShortcutMeaning(_wizardForm.WizardCommunicator.KeyMappings, e.KeyData)

                If keySettingsKey = Settings.ShortcutMeaning.HelpFind OrElse keySettingsKey = Settings.ShortcutMeaning.HelpToc OrElse keySettingsKey = Settings.ShortcutMeaning.HelpItem Then
                    ' Each of the three help meanings opens the same topic page in the help file
                    ' located in the application's directory.
                    Dim helpContext As String = "ProfileLocationEditor"
                    helpContext += ".htm"
                    Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & _wizardForm.HelpFile, HelpNavigator.Topic, helpContext)
                End If
            Else
                e.Handled = False
            End If
        End If
    End Sub
End Class
