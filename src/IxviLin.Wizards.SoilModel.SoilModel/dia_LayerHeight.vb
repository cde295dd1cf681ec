' Modal dialog that asks for the height of one soil layer. The constructor fills in the layer
' name, the current height and the length unit. The value-changed handler keeps OK enabled only
' for a positive number. After ShowDialog returns OK, the caller reads the accepted value from
' LayerHeight.
Imports System.Drawing
Imports System.Windows.Forms

Imports IxviLin.Common.Utils
Imports IxviLin.Wizards.Core

Friend Class dia_LayerHeight

#Region " Public properties "

    Friend ReadOnly Property LayerHeight() As Double
        Get
            Return txx0_LayerHeight.Value
        End Get
    End Property

#End Region

#Region " Private methods "

    Private Sub OK_Button_Click(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles OK_Button.Click

        ' Setting DialogResult is what lets the caller's ShowDialog return OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub txx0_LayerHeighx0_ValueChanged(ByVal sender As Object, _
                                               ByVal e As System.EventArgs) _
                                               Handles txx0_LayerHeight.ValueChanged

        ' OrElse skips CDbl when the value is not numeric. A value of 0 or -2 disables OK, while
        ' 1.5 enables it.
        If Not IsNumeric(txx0_LayerHeight.Value) OrElse Not CDbl(txx0_LayerHeight.Value) > 0 Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If

    End Sub

#End Region


#Region " Constructor "

    Friend Sub New(ByRef layerName As String, ByVal currentLayerHeight As Double, ByRef unitsLength As UnitStructure)

        InitializeComponent()

        Me.lblSoilType.Text = layerName
        Me.txx0_LayerHeight.Value = currentLayerHeight

        'unit symbols
        Me.RichTextBox11.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}{\f1\fswiss\fprq2\fcharset0 Arial;}}" & _
                               "\viewkind4\uc1\pard\cf1\f0\fs17 \f1 " & unitsLength.Unit & "\par" & _
                               "}"
        Me.RichTextBox11.ForeColor = Color.Black

        'ApplicationGUI
        ModAppearance.SetGuiParametersForControls(Me.Controls, Nothing)

    End Sub

#End Region

    Private Sub dia_LayerHeighx0_Load(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) _
                                      Handles Me.Load

        ' Selecting the whole value on load means the user's first keystroke replaces the current
        ' height.
        txx0_LayerHeight.Select()
        txx0_LayerHeight.SelectAll()
        txx0_LayerHeight.Focus()

    End Sub

End Class
