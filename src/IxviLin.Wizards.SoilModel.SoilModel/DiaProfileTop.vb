' Modal dialog that asks for a profile top value, shows the length unit beside the input, and
' returns the entry through ProfileTop. The constructor prefills the input with the given integer
' and renders the unit label, and the OK button stays enabled only while the entry is numeric.
Imports IxviLin.Wizards.Core

Friend Class DiaProfileTop

    Friend ReadOnly Property ProfileTop() As Double
        Get
            ' CType to Double throws on non-numeric text, and the ValueChanged handler disables OK
            ' in that case.
            Return CType(textProfileTop.Value, Double)
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub text_ProfileTop_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textProfileTop.ValueChanged

        If Not IsNumeric(textProfileTop.Value) Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If
    End Sub

    Friend Sub New(ByVal profileTop As Integer, ByRef unitsLength As UnitStructure)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        textProfileTop.Value = profileTop.ToString
        RichTextBox11.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}{\f1\fswiss\fprq2\fcharset0 Arial;}}\viewkind4\uc1\pard\cf1\f0\fs17 \f1 " & unitsLength.Unit & "\par}"
        RichTextBox11.ForeColor = System.Drawing.Color.Black

        ModAppearance.SetGuiParametersForControls(Me.Controls, Nothing)

    End Sub

    Private Sub DiaProfileTop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selecting all the text on load lets typing replace the prefilled value directly.
        textProfileTop.Select()
        textProfileTop.SelectAll()
        textProfileTop.Focus()
    End Sub
End Class
