Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinEditors
Imports IxviLin.Wizards.Core
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.SoilModel.Core
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.DataLayer.SoilModelDataSetTableAdapters
Imports IxviLin.Wizards.SoilModel.RichTextEditor
Imports IxviLin.Wizards.StatusBarManager
Imports IxviLin.Common.UI
Imports System.Globalization

Public Class SoilDefaultsPage

    Private _isBeingEdited As Boolean
    Private _nodeInformation As Dictionary(Of UltraTreeNode, String)

    Private _nodeOverrideValueWithRichTextLabel As Override
    Private _nodeOverrideOption As Override

#Region "PageItem Events"

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    Protected Overrides Sub ActivatePage(ByRef wizardForm As WizardForm, ByRef dataManager As IxviLin.Wizards.DataLayer.DataLayer)

        MyBase.ActivatePage(wizardForm, dataManager)

        _tableName = Nothing
        _sortString = ""
        _filterString = ""

        ' BuildList, the relations and the Find calls below need all four tables loaded first.
        _dataManager.LoadMeData("x0_Question")
        _dataManager.LoadMeData("x0_Answer")
        _dataManager.LoadMeData("x0_QuestionAnswers")
        _dataManager.LoadMeData("x0_QuestionResults")

        'Hide standard buttons
        btnNew.Visible = False
        ' The question set is fixed, so items cannot be added or deleted. DeleteItem is empty for
        ' the same reason.
        btnDelete.Visible = False

        'Add rtf-editor to deafult-settings-list
        trList.ColumnSettings.ColumnSets("ValueWithRichTextBox").Columns("RichTextBox").Editor = New RichTextEditor.RichTextEditor

        'Set overrides for diffrent node-types
        _nodeOverrideValueWithRichTextLabel = New Override
        _nodeOverrideValueWithRichTextLabel.ColumnSet = trList.ColumnSettings.ColumnSets("ValueWithRichTextBox")
        _nodeOverrideValueWithRichTextLabel.CellClickAction = CellClickAction.EditCell

        _nodeOverrideOption = New Override
        _nodeOverrideOption.ColumnSet = trList.ColumnSettings.ColumnSets("Option")
        _nodeOverrideOption.CellClickAction = CellClickAction.EditCell

        ' In read-only mode cells cannot be clicked into, so no answer can be changed.
        If IsReadOnly Then
            PageInformation = "The specified settings for the Soil Model Wizard calculation."
            _nodeOverrideValueWithRichTextLabel.CellClickAction = CellClickAction.Disabled
            _nodeOverrideOption.CellClickAction = CellClickAction.Disabled
        End If

        'Appearance
        ModAppearance.SetGuiParametersForControls(Controls, Nothing)

        'Build arry
        BuildList()

        SetSelected(0)

    End Sub

    Protected Overrides Sub SelectItem()

        ' A pending ItemChanged is kept, so selecting another node does not hide unsaved edits.
        If PageMode <> WizardPageMode.EditTree Then PageMode = WizardPageMode.ShowEditableTree

        If trList.SelectedNodes.Count = 1 Then

            Dim selectedNode As UltraTreeNode
            selectedNode = trList.SelectedNodes.Item(0)
            ' Level 1 nodes are answers. Their parent's key is the question_id used for the
            ' lookup.
            If selectedNode.Level = 1 Then
                selectedNode = selectedNode.Parent
            End If

            Dim selectedRow As DataRow
            selectedRow = _dataManager.GetMeData("x0_Question").Rows.Find(selectedNode.Key)

            If Not IsNothing(selectedRow) Then
                WriteFields(selectedRow)
            End If

        Else
            ClearFields()
        End If

    End Sub

    Protected Overrides Sub SaveItem()

        'Check default values
        For Each node As UltraTreeNode In trList.Nodes
            ' A question with exactly one answer is the numeric kind, and its only child carries
            ' the value. Option questions are not checked.
            If node.Nodes(0).Override.ColumnSet.Key = "ValueWithRichTextBox" Then
                ' Empty, non-numeric, zero and negative values are rejected. The first failing
                ' question gets the edit focus, and nothing is saved because SaveTable is not
                ' reached.
                If IsNumeric(node.Nodes(0).Cells("Value").Value) AndAlso CDbl(node.Nodes(0).Cells("Value").Value) > 0 Then
                Else
                    Messages.InfoMsg("Please enter a number > 0.", "Numeric field")
                    If node.Nodes(0).Cells("Value").BeginEdit() Then
                        node.Nodes(0).Cells("Value").EditorResolved.SelectAll()
                    End If
                    Exit Sub
                End If
            End If
        Next

        'End editing
        SaveTable()

        'Change mode
        PageMode = WizardPageMode.ShowEditableTree

    End Sub

    Protected Overrides Sub DeleteItem()

    End Sub

    Protected Overrides Sub CancelSaveItem()

        MyBase.CancelSaveItem()

        'Refresh the tree
        BuildList()

        'Select first
        SetSelected(0)

    End Sub

#End Region 'PageItem Kopfdaten

#Region "Page"

    Protected Overrides Sub BuildList(Optional ByVal OnlyUpdate As Boolean = False)

        With Me.trList

            .ActiveNode = Nothing
            .BeginUpdate()
            _isBeingEdited = True
            .Nodes.Clear()

            ' Questions appear in question_id order.
            .Nodes.AddRange(GetQuestionNodes(_dataManager.GetMeData("x0_Question").Select(Nothing, "question_id")))

            .ExpandAll()

            ' Columns are sized after all nodes exist so the widths fit every node.
            .ColumnSettings.ColumnSets("ValueWithRichTextBox").Columns(0).PerformAutoResize(ColumnAutoSizeMode.AllNodes)
            .ColumnSettings.ColumnSets("ValueWithRichTextBox").Columns(1).PerformAutoResize(ColumnAutoSizeMode.AllNodes)
            .ColumnSettings.ColumnSets("Option").Columns(0).PerformAutoResize(ColumnAutoSizeMode.AllNodes)
            _isBeingEdited = False
            .EndUpdate()
            .Refresh()

        End With

    End Sub

    Protected Overrides Sub WriteFields(ByRef itemRow As DataRow)

        If Not IsNothing(itemRow) Then
            Dim questionInformation As String = itemRow("question_text").ToString
            ' Question 1's text is generated for the current force and length units instead of
            ' using the stored text.
            If CInt(itemRow("question_id")) = 1 Then
                questionInformation = TableDefaults.GetGeneratedText("SSET", 1, CType(_wizardForm.WizardCommunicator, SoilModelWizard).UnitsForce, CType(_wizardForm.WizardCommunicator, SoilModelWizard).UnitsLength)
            End If
            rtbQuestion.Text = questionInformation
            rtbQuestionEffect.Text = itemRow("question_information").ToString
        End If

    End Sub

    Protected Overrides Sub ClearFields()

        rtbQuestion.Text = Nothing
        rtbQuestionEffect.Text = Nothing

    End Sub

    Protected Overrides Sub DisableFields(ByVal boolLocked As Boolean)

    End Sub

    Protected Overrides Sub SaveTable()

        ' Only the results table is written back. Questions and answers are read-only here.
        Call New x0_QuestionResultsTableAdapter().Update(CType(_dataManager.GetMeData("x0_QuestionResults"), SoilModelDataSet.x0_QuestionResultsDataTable))

    End Sub

    Protected Overrides Function GetDescription(ByRef oRow As DataRow) As String

        Select Case oRow.Table.TableName
            Case _tableName
                Return oRow("layer_id").ToString
            Case "x0_Profile"
                Return oRow("profile_name").ToString
            Case "x0_Layer"
                Return oRow("layer_name").ToString
            Case Else
                Return Nothing
        End Select

    End Function

#End Region ' Page

#Region "List Context Menu"

    Protected Overrides Sub InitializeListContextMenu()

        'Reset and clear items
        ListContextMenu.Items.Clear()

    End Sub

    Protected Overrides Sub ListContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        ' The list context menu never opens on this page.
        e.Cancel = True

    End Sub

    Protected Function GetQuestionNodes(ByRef questionRows() As DataRow) As UltraTreeNode()
        'Checks
        If IsNothing(questionRows) OrElse questionRows.GetUpperBound(0) < 0 Then Return Nothing
        Dim resultList As New List(Of UltraTreeNode)
        'Create nodes
        For Each caseRow As DataRow In questionRows

            If CInt(caseRow("question_id")) <> 5 Then 'Question 5 (=infiltration) is not part of ver10
                resultList.Add(New UltraTreeNode(CStr(caseRow("question_id")), CStr(caseRow("question_text"))))
                If CInt(caseRow("question_id")) = 1 Then
                    Dim wizard As SoilModelWizard = CType(_wizardForm.WizardCommunicator, SoilModelWizard)
                    ' The default shown is 0.00000981 divided by the same force/length³ ratio used
                    ' for the cell value. With UnitsForce.Factor 2 and UnitsLength.Factor 0.5 the
                    ' ratio is 16, giving 6.13125E-07.
                    resultList(resultList.Count - 1).Text = "Volume weight of water (Default: " + CStr(0.00000981 / (wizard.UnitsForce.Factor / wizard.UnitsLength.Factor ^ 3)) + " " + wizard.UnitsForce.Unit + "/" + wizard.UnitsLength.Unit + "³)"
                End If

                resultList(resultList.Count - 1).Nodes.AddRange(GetAnswerNodes(caseRow, caseRow.GetChildRows("x0_Question_x0_QuestionAnswers")))
            End If
        Next
        Return resultList.ToArray

    End Function

    Protected Function GetAnswerNodes(ByVal questionRow As DataRow, ByRef questionAnswerRows() As DataRow) As UltraTreeNode()
        'Checks
        If IsNothing(questionAnswerRows) OrElse questionAnswerRows.GetUpperBound(0) < 0 Then Return Nothing
        Dim resultList As New List(Of UltraTreeNode)
        'Create nodes
        For Each questionAnswerRow As DataRow In questionAnswerRows
            Dim answerRow As DataRow = questionAnswerRow.GetParentRow("x0_Answer_x0_QuestionAnswers")
            ' The node key is "questionId-answerId", and SetAnswerResult and SetQuestionResult
            ' split it on "-", so ids must not contain "-".
            Dim questionAnswerNode As UltraTreeNode = New UltraTreeNode(CStr(questionRow("question_id")) & "-" & CStr(answerRow("answer_id")), answerRow("answer_text").ToString)
            'The check for rows != 0 is copy past from description editor and was used for optionButtons. It is no longer used but leave it fo future use!

            If questionAnswerRows.GetUpperBound(0) = 0 Then
                'Text Question

                'Set value node specific override
                questionAnswerNode.Override = _nodeOverrideValueWithRichTextLabel


                'Check if there is value in the result row. This means the question as already been answered
                Dim answerValue As String
                ' QuestionResults is keyed on the pair (question_id, answer_id). A stored
                ' non-empty answer_text wins over the default in x0_Answer, and an empty one falls
                ' back to the default.
                Dim answerResultRow As DataRow = _dataManager.GetMeData("x0_QuestionResults").Rows.Find(New Object() {questionRow("question_id"), answerRow("answer_id")})
                If Not IsNothing(answerResultRow) AndAlso answerResultRow("answer_text").ToString <> Nothing Then
                    answerValue = answerResultRow("answer_text").ToString
                Else
                    answerValue = answerRow("answer_text").ToString
                End If

                'Replace . and , in all cases with numberformat always shows them as left, no matter the local numberformat
                answerValue = Replace(answerValue, ".", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                answerValue = Replace(answerValue, ",", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)

                Dim value As Double = CDbl(answerValue)

                'Set value
                questionAnswerNode.Cells("Value").Value = value

                'Set richtext (some defaults exist)
                questionAnswerNode.Cells("RichTextBox").Value = answerRow("answer_rtf").ToString

                If CInt(questionRow("question_id")) = 1 Then
                    'Volume weight of water
                    Dim wizard As SoilModelWizard = CType(_wizardForm.WizardCommunicator, SoilModelWizard)
                    ' The stored value is divided by UnitsForce.Factor / UnitsLength.Factor ^ 3 so
                    ' the cell shows it in the wizard's units. With a ratio of 16, a stored 32
                    ' shows as 2. SetAnswerResult multiplies by the same ratio on the way back.
                    questionAnswerNode.Cells("Value").Value = value / (wizard.UnitsForce.Factor / wizard.UnitsLength.Factor ^ 3)
                    questionAnswerNode.Cells("RichTextBox").Value = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\froman\fprq2\fcharset2 Symbol;}{\f1\fswiss\fprq2\fcharset0 Arial;}}\viewkind4\uc1\pard\cf1\f0\fs17 \f1 " & wizard.UnitsForce.Unit & "/" & wizard.UnitsLength.Unit & "\super 3\par}"
                End If

            Else
                'Non Text Question

                Dim oneOptionButton As New UltraOptionSet
                ' Every option node gets its own one-item option set whose data value equals the
                ' node key. The control does not group a question's options, so keeping only one
                ' answer per question is done by SetQuestionResult.
                oneOptionButton.ValueList.ValueListItems.Add(CStr(questionRow("question_id")) & "-" & CStr(answerRow("answer_id")), answerRow("answer_text").ToString)

                'Set option button node specific override
                questionAnswerNode.Override = _nodeOverrideOption

                'Add option button to node
                questionAnswerNode.Cells("Option").EditorComponent = oneOptionButton

                'Set option
                If Not IsNothing(_dataManager.GetMeData("x0_QuestionResults").Rows.Find(New Object() {questionRow("question_id"), answerRow("answer_id")})) Then
                    ' An option shows as chosen exactly when a result row exists for its
                    ' question/answer pair.
                    questionAnswerNode.Cells("Option").Value = oneOptionButton.ValueList.ValueListItems(0).DataValue
                End If

            End If

            'Add new node to list
            resultList.Add(questionAnswerNode)

        Next

        Return resultList.ToArray

    End Function

#End Region 'List Context Menu

#Region " Own "



    ''' <summary>
    ''' Event handling methode for AfterCellExitEditMode. Save changes after exiting edit mode
    ''' </summary>
    ''' <param name="sender">Source of the event.</param>
    ''' <param name="e"><code>AfterCellExitEditModeEventArgs</code> that contains the event data.</param>
    ''' <remarks>
    ''' This event raises before e.g. a RichtextBox text changed event so this works here.
    ''' </remarks>
    Private Sub trList_AfterCellExitEditMode(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.AfterCellExitEditModeEventArgs) Handles trList.AfterCellExitEditMode
        ' Values are converted and stored only when editing ends. CellValueChanged ignores the
        ' "Value" column so partial input is not stored.
        If Not IsNothing(e.Cell) AndAlso e.Column.Key = "Value" Then
            Dim cell As UltraTreeNodeCell = e.Cell
            Dim value As Object = cell.Value
            Dim storedValue As Object = value
            'Check if value is a lenght, force or some other answer and calc/convert if needed
            SetAnswerResult(storedValue, e.Cell.Node)
            cell.Value = value
        End If
    End Sub

    Private Sub trList_EnabledChanged(sender As Object, e As EventArgs) Handles trList.EnabledChanged
        If trList.Enabled = True Then

            'Make OptionSet x Questions clickable without prio activation (defect 182)
            For Each questionNode As UltraTreeNode In trList.Nodes
                For Each answerNode As UltraTreeNode In questionNode.Nodes
                    ' Only option cells of expanded nodes are re-enabled.
                    If answerNode.Cells.Count > 0 AndAlso answerNode.Cells(0).Column.Key = "Option" AndAlso answerNode.Expanded Then
                        answerNode.Cells(0).UIElement.Enabled = True
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Event handling methode for CellValueChanged. Save changes and set wizard state to modified
    ''' </summary>
    ''' <param name="sender">Source of the event.</param>
    ''' <param name="e"><code>CellEventArgs</code> that contains the event data.</param>
    Private Sub trList_CellValueChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.CellValueChangedEventArgs) Handles trList.CellValueChanged

        Dim selectionStart As Integer
        Dim selectionLength As Integer
        If Not IsNothing(e.Cell) Then
            Select Case e.Column.Key
                Case "Value"
                    'Done in trList_AfterCellExitEditMode event handling methode 


                Case "Option"
                    'Set answered question if changed
                    SetQuestionResult(e.Node)

            End Select

            If UserTouched.WatchForChanges Then

                'if cell (and probably parents like row and col) is in edit mode store info on text-selection and set to changed
                'https://infragistics.jiveon.com/thread/10563
                If e.Cell.IsInEditMode AndAlso e.Cell.EditorResolved.SupportsSelectableText Then
                    ' The selection is taken before PageMode changes and restored after
                    ' re-entering edit mode. If the cell was not editing, both stay 0 and the
                    ' caret goes to the start.
                    selectionStart = e.Cell.EditorResolved.SelectionStart
                    selectionLength = e.Cell.EditorResolved.SelectionLength
                End If

                'Change mode
                PageMode = WizardPageMode.EditTree

                'Save again old text-selection if needed
                If e.Cell.EditorResolved.SupportsSelectableText Then
                    e.Cell.BeginEdit()
                    e.Cell.EditorResolved.SelectionStart = selectionStart
                    e.Cell.EditorResolved.SelectionLength = selectionLength
                End If
            End If
        End If

    End Sub

    Protected Sub SetAnswerResult(ByRef value As Object, ByVal answerNode As UltraTreeNode)

        If Not IsNothing(answerNode) Then

            'Convert value if needed

            Dim answer As String
            If Not IsNothing(value) AndAlso Not IsDBNull(value) Then
                answer = CStr(value)
            Else
                answer = Nothing
            End If
            'Replace . and , in all cases with numberformat always shows them as left, no matter the local numberformat
            answer = Replace(answer, ".", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            answer = Replace(answer, ",", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)

            ' Only question 1 is converted. A non-numeric answer is stored as typed, without
            ' conversion.
            If answerNode.Parent.Key = "1" AndAlso IsNumeric(answer) Then
                'Volume weight of water
                Dim wizard As SoilModelWizard = CType(_wizardForm.WizardCommunicator, SoilModelWizard)
                ' Stored value = typed value * UnitsForce.Factor / UnitsLength.Factor ^ 3, the
                ' inverse of the division in GetAnswerNodes. With Factor 2 and 0.5 the ratio is 2
                ' / 0.125 = 16, so a typed 2 is stored as 32.
                value = CDbl(answer) * wizard.UnitsForce.Factor / wizard.UnitsLength.Factor ^ 3
            End If

            ' Key part 0 is the question id and part 1 is the answer id. If either row is missing,
            ' nothing is stored.
            SetAnswerResult(_dataManager.GetMeData("x0_Question").Rows.Find(Split(answerNode.Key, "-")(0)), _dataManager.GetMeData("x0_Answer").Rows.Find(Split(answerNode.Key, "-")(1)), value)
        End If

    End Sub

    Protected Sub SetAnswerResult(ByRef questionRow As DataRow, ByRef answerRow As DataRow, ByVal value As Object)

        If Not IsNothing(questionRow) AndAlso Not IsNothing(answerRow) Then

            'Delete previus result
            Dim previusAnswerRowArray() As DataRow = questionRow.GetChildRows("x0_Question_x0_QuestionResults")
            ' All earlier results of the question are removed first, so each question keeps one
            ' result row. Update then sends the deletes together with the new insert.
            For Each previusAnswerRow As DataRow In previusAnswerRowArray
                previusAnswerRow.Delete()
            Next

            'Add new
            Dim answerResultRow As DataRow = _dataManager.GetMeData("x0_QuestionResults").NewRow
            answerResultRow.SetParentRow(CType(questionRow, SoilModelDataSet.x0_QuestionRow))
            answerResultRow.SetParentRow(CType(answerRow, SoilModelDataSet.x0_AnswerRow))
            ' A Double is written with the current culture's separator, which is why readers map
            ' both '.' and ',' back before parsing.
            answerResultRow("answer_text") = Convert.ToString(value)
            _dataManager.GetMeData("x0_QuestionResults").Rows.Add(answerResultRow)
        End If

    End Sub

    ''' <summary>
    ''' Store a answered question. The question/answer has to be part of the same question, otherwise both have to be set, also for non selected options answers. This is why this routine runs through all question answers and store the question result to the selected one. For that reason all previus selcted questionresults will be deleted
    ''' </summary>
    ''' <param name="answerNode"></param>
    Protected Sub SetQuestionResult(ByRef answerNode As UltraTreeNode)

        If Not IsNothing(answerNode) Then
            For Each answerNodePrevRow As UltraTreeNode In answerNode.ParentNodesCollection
                If Not answerNodePrevRow.Equals(answerNode) Then
                    answerNodePrevRow.Cells("Option").Value = Nothing 'Deletes also all answerResults
                End If
            Next
            SetQuestionResult(_dataManager.GetMeData("x0_Question").Rows.Find(Split(answerNode.Key, "-")(0)), _dataManager.GetMeData("x0_Answer").Rows.Find(Split(answerNode.Key, "-")(1)))
        End If

    End Sub

    ''' <summary>
    ''' Store a answered question. The question/answer has to be part of the same question, otherwise both have to be set, also for non selected options answers.
    ''' </summary>
    ''' <param name="questionRow"></param>
    ''' <param name="answerRow"></param>
    ''' <remarks>This does not mean this answer isn`t set when the node is selected again but sometimes a double click is needed on the node to start the check  cell_value_changed.</remarks>
    Protected Sub SetQuestionResult(ByRef questionRow As DataRow, ByRef answerRow As DataRow)

        If Not IsNothing(questionRow) AndAlso Not IsNothing(answerRow) Then

            'Delete previus result
            Dim previusAnswerRowArray() As DataRow = questionRow.GetChildRows("x0_Question_x0_QuestionResults")
            ' Same rule as for value answers: one result row per question. An option result stores
            ' only the pair, with no answer_text.
            For Each previusAnswerRow As DataRow In previusAnswerRowArray
                previusAnswerRow.Delete()
            Next

            'Add new
            Dim answerResultRow As DataRow = _dataManager.GetMeData("x0_QuestionResults").NewRow
            answerResultRow.SetParentRow(CType(questionRow, SoilModelDataSet.x0_QuestionRow))
            answerResultRow.SetParentRow(CType(answerRow, SoilModelDataSet.x0_AnswerRow))
            _dataManager.GetMeData("x0_QuestionResults").Rows.Add(answerResultRow)
        End If

    End Sub

#End Region 'Own

#Region " Optical"


#End Region 'Optical

End Class
