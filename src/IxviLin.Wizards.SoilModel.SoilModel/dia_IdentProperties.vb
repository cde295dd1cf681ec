' Shows the details of one ident (position, pipe size, node, ground and water level, vertical
' state) and the profiles assigned to it, and lets the user pick new profiles. The constructor
' fills read-only labels from an IdentInfo and keeps both the assigned and the full profile row
' arrays. The Change button opens dia_IdentProfiles, keeps the confirmed choice and enables Apply.
' After this dialog closes, the caller reads GetAssignedProfiles, which returns the new choice if
' there is one and the original rows otherwise. Help shortcuts go through the wizard form's key
' mappings and help file.
Option Explicit On 

Imports System.Windows.Forms
Imports IxviLin.Wizards.SoilModel.Core
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.SoilModel.Eyeshot
Imports IxviLin.Common.UserSettings
Imports IxviLin.Common.Utils

Friend Class dia_IdentProperties
    ''' <summary>
    ''' Every profile row the user may choose from; it is passed on to the selection dialog.
    ''' </summary>
    Private _allProfileRows As DataRow()
    ''' <summary>
    ''' Rows assigned when the dialog opened; this field is never overwritten, so it is the fallback
    ''' result.
    ''' </summary>
    Private _assignedProfileRows As DataRow()
    ''' <summary>
    ''' Stays Nothing until the selection dialog returns OK, and GetAssignedProfiles uses that to
    ''' tell "changed" from "unchanged".
    ''' </summary>
    Private _newlyAssignedProfileRows As DataRow()
    ''' <summary>
    ''' Provides the read-only flag, help file name and key mappings; the constructor reads
    ''' IsReadOnly from it directly.
    ''' </summary>
    Private _wizardForm As WizardForm

    ''' <summary>
    ''' The caller checks this result before taking GetAssignedProfiles.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The arguments are passed ByRef but are only read here.
    ''' </summary>
    Friend Sub New(ByRef idInfo As IdentInfo, ByRef profileRows As DataRow(), ByRef allProfileRows As DataRow(), ByRef unitsLength As UnitStructure, ByRef wizardForm As WizardForm)
        MyBase.New()

        'Set the appearance attributes of the form
        'If you have any other forms or controls they should be added here as well.
        InitializeComponent()
        SetGuiParametersForControls(Controls, Nothing)

        _newlyAssignedProfileRows = Nothing
        _wizardForm = wizardForm

        ' Eventueel andere initialisaties na het aanroepen van InitializeComponent().
        Me.Text = idInfo.IdentName & " Properties"
        lbl_IdentName.Text = idInfo.IdentName
        lbl_PipeAxisZ.Text = idInfo.Point.Z
        lbl_PipeDiameter.Text = idInfo.Diameter
        lbl_WallThickness.Text = idInfo.WallThickness
        lbl_NodeNumber.Text = idInfo.NodeNumber
        lbl_GroundLevel.Text = idInfo.GroundLevel
        ' The water level is optional, so "-" marks its absence instead of a stale or zero value.
        If idInfo.HasWaterLevel Then
            lbl_WaterLevel.Text = idInfo.WaterLevel
        Else
            lbl_WaterLevel.Text = "-"
        End If

        'Vertical indicator
        Select Case idInfo.VerticalIndicator
            ' The jump cases mark the ident where the pipe changes between horizontal and
            ' vertical. Any other value trips the assertion in debug builds and leaves the label
            ' text unchanged.
            Case PipePoint.VerticalAssignment.Horizontal
                lbl_IsVertical.Text = "No"
            Case PipePoint.VerticalAssignment.HorizontalJumpVertical
                lbl_IsVertical.Text = "Just after this Ident"
            Case PipePoint.VerticalAssignment.Vertical
                lbl_IsVertical.Text = "Yes"
            Case PipePoint.VerticalAssignment.VerticalJumpHorizontal
                lbl_IsVertical.Text = "Just before this Ident"
            Case Else
                Debug.Assert(False)
        End Select

        'Assigned profiles
        If IsNothing(profileRows) OrElse profileRows.GetUpperBound(0) + 1 = 0 Then
            lbl_AssignedProfiles.Text = "-"
        Else
            Select Case profileRows.GetUpperBound(0) + 1
                Case 1
                    lbl_AssignedProfiles.Text = profileRows(0)("profile_name").ToString()
                Case 2
                    lbl_AssignedProfiles.Text = profileRows(0)("profile_name").ToString() & ", before and at this Ident" & vbCrLf & _
                                                profileRows(1)("profile_name").ToString() & ", just after this Ident"
            End Select
        End If

        'Set the units in the rich text boxes
        RichTextBox1.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" & _
            "{\f1\fswiss\fprq2\fcharset0 Arial;}}" & _
            "\viewkind4\uc1\pard\cf1\f0\fs17 \f1 " & unitsLength.Unit & "\par}"
        ' Each unit box gets the same RTF: the length unit in Arial at \fs17 (half-points, so 8.5
        ' pt). The color is set after Rtf so it applies to the loaded text.
        RichTextBox1.ForeColor = System.Drawing.Color.Black

        RichTextBox2.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" & _
            "{\f1\fswiss\fprq2\fcharset0 Arial;}}" & _
            "\viewkind4\uc1\pard\cf1\f0\fs17 \f1 " & unitsLength.Unit & "\par}"
        RichTextBox2.ForeColor = System.Drawing.Color.Black

        RichTextBox3.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" & _
            "{\f1\fswiss\fprq2\fcharset0 Arial;}}" & _
            "\viewkind4\uc1\pard\cf1\f0\fs17 \f1 " & unitsLength.Unit & "\par}"
        RichTextBox3.ForeColor = System.Drawing.Color.Black

        RichTextBox5.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" & _
            "{\f1\fswiss\fprq2\fcharset0 Arial;}}" & _
            "\viewkind4\uc1\pard\cf1\f0\fs17 \f1 " & unitsLength.Unit & "\par}"
        RichTextBox5.ForeColor = System.Drawing.Color.Black

        RichTextBox6.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}" & _
            "{\f1\fswiss\fprq2\fcharset0 Arial;}}" & _
            "\viewkind4\uc1\pard\cf1\f0\fs17 \f1 " & unitsLength.Unit & "\par}"
        RichTextBox6.ForeColor = System.Drawing.Color.Black

        _allProfileRows = allProfileRows
        _assignedProfileRows = profileRows

        ' In read-only mode Change stays disabled, so _newlyAssignedProfileRows remains Nothing
        ' and the original rows are returned.
        If _wizardForm.IsReadOnly Then
            btn_Change.Enabled = False
        End If

    End Sub

    
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Change.Click
        ' The selection dialog always starts from the original assignment, even after an earlier
        ' confirmed change.
        Dim frmIdentDialog As New dia_IdentProfiles(_assignedProfileRows, _allProfileRows, _wizardForm)
        Dim DialogResult As System.Windows.Forms.DialogResult

        DialogResult = frmIdentDialog.ShowDialog()
        If DialogResult = System.Windows.Forms.DialogResult.OK Then
            _newlyAssignedProfileRows = frmIdentDialog.GetAssignedProfiles()
            ' This uses the same display rules as the constructor: 0 rows shows "-", 1 row a name,
            ' 2 rows before/after text.
            If IsNothing(_newlyAssignedProfileRows) OrElse _newlyAssignedProfileRows.GetUpperBound(0) + 1 = 0 Then
                lbl_AssignedProfiles.Text = "-"
            Else
                Select Case _newlyAssignedProfileRows.GetUpperBound(0) + 1
                    Case 1
                        lbl_AssignedProfiles.Text = _newlyAssignedProfileRows(0)("profile_name").ToString()
                    Case 2
                        lbl_AssignedProfiles.Text = _newlyAssignedProfileRows(0)("profile_name").ToString() & ", before and at this Ident" & vbCrLf & _
                                    _newlyAssignedProfileRows(1)("profile_name").ToString() & ", just after this Ident"
                End Select
            End If
            ' Apply becomes usable only after a confirmed selection, even if that selection is
            ' empty.
            btn_Apply.Enabled = True
        End If
        ' The child dialog is closed and disposed whether it returned OK or not.
        frmIdentDialog.Close()
        frmIdentDialog.Dispose()

    End Sub

    ''' <summary>
    ''' If the user confirmed a two-row selection, those two rows are returned. If not, the rows
    ''' given to the constructor come back, which may be Nothing.
    ''' </summary>
    Friend Function GetAssignedProfiles() As DataRow()
        If Not IsNothing(_newlyAssignedProfileRows) Then
            GetAssignedProfiles = _newlyAssignedProfileRows
        Else
            GetAssignedProfiles = _assignedProfileRows
        End If
    End Function

    'Show help when F1 is pressed
    Private Sub dia_IdentProperties_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim helpFile As String
        Dim shortcut As Settings.ShortcutMeaning = Settings.ShortcutMeaning.Unknown

        'If wizardForm is nothing then don't handle shortcut keys
        If IsNothing(_wizardForm) Then Exit Sub

        'If helpfile is not defined then don't handle shortcut keys
        If _wizardForm.HelpFile = Nothing Then
            e.Handled = False
            Exit Sub
        End If

        'Bug fix PW-1466
        '-> Take care: Keyvalue F1 = 112
        'And some functionality could be lost by intercepting the function keys
        '-> Restrict it to F1 up till F24
        If (e.Control Or e.Alt) And e.KeyCode >= 32 OrElse (e.KeyCode >= 112 And e.KeyCode <= 135) Then

            'What shortcut is it?
            shortcut = Settings.GetShortcutMeaning(_wizardForm.WizardCommunicator.KeyMappings, e.KeyData)
            Select Case shortcut
                ' Every help meaning opens the same topic file, ProfileLocationEditor.htm. Other
                ' shortcuts are ignored without changing e.Handled.
                Case Settings.ShortcutMeaning.HelpItem, Settings.ShortcutMeaning.HelpItem, Settings.ShortcutMeaning.HelpFind
                    'Build the html-helpfile
                    helpFile = "ProfileLocationEditor"
                    helpFile = helpFile & ".htm"
                    ' Every help shortcut opens the same ProfileLocationEditor topic, resolved
                    ' against the application directory. This dialog only serves as the owner
                    ' argument.
                    Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\" & _wizardForm.HelpFile, HelpNavigator.Topic, helpFile)
            End Select
        Else
            e.Handled = False
        End If
    End Sub
End Class
