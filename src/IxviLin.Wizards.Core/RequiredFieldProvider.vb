' Adds three design-time properties to every non-Label control: whether it is required, whether it
' must be numeric, and a description used in prompts. The designer stores each control's values
' through the Set methods into three hashtables keyed by the control, and all other members read
' from those tables. The coloring methods paint required controls with RequiredColor or reset them
' to SystemColors.Window. RequiredFieldsFilled checks required fields first and numeric fields
' second, sorts the failures by screen position, then reports and focuses the first one. Dispose
' clears and releases the tables, so any member that reads them afterwards will fail.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports IxviLin.Common.UI

<ProvideProperty("IsRequired", GetType(Control))> _
<ProvideProperty("FieldDescription", GetType(Control))> _
<ProvideProperty("IsNumeric", GetType(Control))> _
Public Class RequiredFieldProvider
    Inherits System.ComponentModel.Component
    Implements IExtenderProvider

    ''' <summary>
    ''' Maps a control to its IsRequired flag; a control with no entry reads as Nothing, which CBool
    ''' turns into False, matching the DefaultValue(False) attribute.
    ''' </summary>
    Private _isRequired As New Hashtable
    Private _isNumeric As New Hashtable
    ''' <summary>
    ''' Maps a control to its description; a missing entry is turned into an empty string by
    ''' GetFieldDescription.
    ''' </summary>
    Private _fieldDescriptions As New Hashtable
    Private _activeControl As Windows.Forms.Control

    Protected _nodeInformations As Dictionary(Of Infragistics.Win.UltraWinTree.UltraTree, _
                                            Dictionary(Of Infragistics.Win.UltraWinTree.UltraTreeNode, String)) = New Dictionary(Of Infragistics.Win.UltraWinTree.UltraTree, _
                                                                                                                                     Dictionary(Of Infragistics.Win.UltraWinTree.UltraTreeNode, String))

    Protected _lastNode As Infragistics.Win.UltraWinTree.UltraTreeNode

    ''' <summary>
    ''' Color.Empty until the property is set; every coloring method assigns this value to BackColor
    ''' as it is.
    ''' </summary>
    Protected _requiredColor As Color

    <System.ComponentModel.Category("Wizard"), _
    System.ComponentModel.Description("Color used to color the required fields.")> _
    Public Property RequiredColor() As Color
        Get
            Return _requiredColor
        End Get
        Set(ByVal value As Color)
            _requiredColor = value
        End Set
    End Property

    Public Sub New()
        MyBase.new()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            _isRequired.Clear()
            _isNumeric.Clear()
            _fieldDescriptions.Clear()
            _isRequired = Nothing
            _isNumeric = Nothing
            _fieldDescriptions = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Public Function CanExtend(ByVal target As Object) As Boolean _
    Implements IExtenderProvider.CanExtend
        ' Labels are excluded, so they never show the three extender properties in the designer
        ' even though they are controls.
        If TypeOf target Is Control And Not TypeOf target Is Label Then
            Return True
        Else
            Return False
        End If
    End Function

    <System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Category("Wizard"), _
    System.ComponentModel.Description("IsRequired indicates this field needs to be filled before the item can be saved.")> _
    Public Function GetIsRequired(ByVal ctrl As Control) As Boolean
        Return CBool(_isRequired.Item(ctrl))
    End Function

    Public Sub SetIsRequired(ByVal ctrl As Control, ByVal value As Boolean)
        _isRequired.Item(ctrl) = value
    End Sub

    <System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Category("Wizard"), _
    System.ComponentModel.Description("IsNumeric indicates this field should contain a numeric value.")> _
    Public Function GetIsNumeric(ByVal ctrl As Control) As Boolean
        Return CBool(_isNumeric.Item(ctrl))
    End Function

    Public Sub SetIsNumeric(ByVal ctrl As Control, ByVal value As Boolean)
        _isNumeric.Item(ctrl) = value
    End Sub

    <System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Category("Wizard"), _
    System.ComponentModel.Description("FieldDescription indicates the description of this field. This description is used to notify the user to pass a required (numeric) value.")> _
    Public Function GetFieldDescription(ByVal ctrl As Control) As String
        Dim fieldDescription As String

        fieldDescription = CStr(_fieldDescriptions.Item(ctrl))
        ' CStr of a missing hashtable entry yields Nothing, so this gives callers that build
        ' messages an empty string instead.
        If IsNothing(fieldDescription) Then
            fieldDescription = String.Empty
        End If

        Return fieldDescription
    End Function

    Public Sub SetFieldDescription(ByVal ctrl As Control, ByVal value As String)
        _fieldDescriptions.Item(ctrl) = value
    End Sub

    ''' <summary>
    ''' Controls not flagged as required keep their current BackColor; the same check guards
    ''' UncolorRequiredField.
    ''' </summary>
    Public Sub ColorRequiredField(ByVal ctrl As Control)
        If CBool(_isRequired(ctrl)) Then
            ctrl.BackColor = _requiredColor
        End If
    End Sub

    Public Sub UncolorRequiredField(ByVal ctrl As Control)
        If CBool(_isRequired(ctrl)) Then
            ctrl.BackColor = SystemColors.Window
        End If
    End Sub

    Public Sub ColorRequiredFields()
        For Each ctrl As Control In _isRequired.Keys
            If CBool(_isRequired.Item(ctrl)) Then
                ctrl.BackColor = _requiredColor
            End If
        Next
    End Sub

    Public Sub UncolorRequiredFields()
        For Each ctrl As Control In _isRequired.Keys
            If CBool(_isRequired.Item(ctrl)) Then
                ctrl.BackColor = SystemColors.Window
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns False and paints nothing when every required field is filled; otherwise paints only
    ''' the empty required fields and returns True, leaving the color of filled required fields
    ''' unchanged.
    ''' </summary>
    Public Function ColorNonFilledRequiredFields() As Boolean
        Dim nonFilledRequiredFields As List(Of Control)

        nonFilledRequiredFields = GetNonFilledRequiredFields()

        If nonFilledRequiredFields.Count < 1 Then
            Return False
        End If

        For Each ctrl As Control In nonFilledRequiredFields
            If CBool(_isRequired(ctrl)) Then
                ctrl.BackColor = _requiredColor
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Resets only the required fields that are empty right now, so a field filled since
    ''' ColorNonFilledRequiredFields ran keeps the required color.
    ''' </summary>
    Public Sub UncolorNonFilledRequiredFields()
        Dim nonFilledRequiredFields As List(Of Control)

        nonFilledRequiredFields = GetNonFilledRequiredFields()

        For Each ctrl As Control In nonFilledRequiredFields
            If CBool(_isRequired(ctrl)) Then
                ctrl.BackColor = SystemColors.Window
            End If
        Next

    End Sub


    ''' <summary>
    ''' The result follows the hashtable's key order, which does not match screen order;
    ''' RequiredFieldsFilled sorts it before picking a field to report.
    ''' </summary>
    Protected Overridable Function GetNonFilledRequiredFields() As List(Of Control)
        Dim nonFilledRequiredFields As New List(Of Control)

        For Each ctrl As Control In _isRequired.Keys
            If CBool(_isRequired.Item(ctrl)) Then
                If Not FieldIsFilled(ctrl) Then
                    nonFilledRequiredFields.Add(ctrl)
                End If
            End If
        Next

        Return nonFilledRequiredFields
    End Function

    ''' <summary>
    ''' A control fails only when it is flagged numeric and its trimmed text is non-empty and not
    ''' numeric; see FieldIsNumeric.
    ''' </summary>
    Protected Overridable Function GetNonNumericFields() As List(Of Control)
        Dim nonNumericFields As New List(Of Control)

        For Each ctrl As Control In _isNumeric.Keys
            If CBool(_isNumeric.Item(ctrl)) Then
                If Not FieldIsNumeric(ctrl) Then
                    nonNumericFields.Add(ctrl)
                End If
            End If
        Next

        Return nonNumericFields
    End Function

    ''' <summary>
    ''' Orders top to bottom, then left to right, with Nothing before any control; for example, a
    ''' control at (200, 40) sorts before one at (10, 50) because 40 is less than 50, and the X
    ''' values are compared only when the Y values are equal.
    ''' </summary>
    Protected Overridable Function CompareFieldsByPosition(ByVal x As Control, ByVal y As Control) As Integer

        If x Is Nothing Then
            If y Is Nothing Then
                ' If x is null and y is null, they're equal. 
                Return 0
            Else
                ' If x is null and y is not null, y is greater. 
                Return -1
            End If
        Else
            ' If x is not null and y is null, x is greater.
            If y Is Nothing Then
                Return 1
            Else
                ' Compare vertically
                If x.Location.Y > y.Location.Y Then
                    Return 1
                ElseIf x.Location.Y < y.Location.Y Then
                    Return -1
                Else
                    ' x and y have the same vertical position, compare horizontally
                    If x.Location.X > y.Location.X Then
                        Return 1
                    ElseIf x.Location.X < y.Location.X Then
                        Return -1
                    Else
                        Return 0
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only when both checks pass; on failure, only the topmost offending control is
    ''' reported and focused, even if several fail.
    ''' </summary>
    Public Overridable Function RequiredFieldsFilled() As Boolean
        Dim invalidFields As List(Of Control) = GetNonFilledRequiredFields()

        If invalidFields.Count > 0 Then
            invalidFields.Sort(AddressOf CompareFieldsByPosition)
            Messages.InfoMsg("Please provide " & GetFieldDescription(invalidFields(0)) & ".", "Required field")
            invalidFields(0).Focus()
            Return False
        End If

        ' The numeric check runs only after every required field is filled, so a field that is
        ' both empty and required is always reported as required first.
        invalidFields = GetNonNumericFields()

        If invalidFields.Count > 0 Then
            invalidFields.Sort(AddressOf CompareFieldsByPosition)
            Messages.InfoMsg("Please provide a numeric value.", "Numeric field")
            invalidFields(0).Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' An UltraComboEditor counts as filled only when an item is selected, because SelectedIndex is
    ''' -1 when there is no selection; for every other control, text made up only of whitespace
    ''' counts as empty.
    ''' </summary>
    Protected Function FieldIsFilled(ByRef field As Control) As Boolean
        If TypeOf field Is Infragistics.Win.UltraWinEditors.UltraComboEditor Then
            Return DirectCast(field, Infragistics.Win.UltraWinEditors.UltraComboEditor).SelectedIndex <> -1
        Else
            Return Trim(field.Text) <> String.Empty
        End If
    End Function

    ''' <summary>
    ''' Empty or whitespace-only text passes, so emptiness is left to the required check; otherwise
    ''' the Visual Basic IsNumeric function decides, for example "12.5" passes and "12a" fails.
    ''' </summary>
    Protected Function FieldIsNumeric(ByRef field As Control) As Boolean
        If Trim(field.Text) <> String.Empty Then
            Return IsNumeric(field.Text)
        Else
            Return True 'An empty field is always numeric...
        End If
    End Function


End Class
