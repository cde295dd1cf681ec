' Runs the multi table wizard for print, export, import and template generation, and builds tree
' nodes that describe tables. The constructor picks the wizard pages and the finish button caption
' from the mode. SaveDefinition reads that mode back through WizardCommunicator, cast to
' PRNSELWizard, to set the definition's flags and the window title, then writes the definition and
' its selected-table rows with the table adapters. Finish closes the form with OK only when at
' least one selected table exists. TableNode reads one row of the table of tables into read-only
' flags, gives two comparers that order nodes, and computes a node's flat position in the tree.
Imports IxviLin.Wizards.MultiTable.DataLayer
Imports Infragistics.Win.UltraWinTree
Imports IxviLin.Wizards.DataLayer

Public Class PRNSELWizardForm : Inherits IxviLin.Wizards.Core.WizardForm

 ''' <summary>
 ''' The mode fixes the page list: Print and Export get all three pages, Generate skips Options, and
 ''' Import keeps only Selection. Unknown adds no pages and keeps the default captions.
 ''' </summary>
 Public Sub New(ByVal prnselMode As PRNSELMode)
  InitializeComponent()
  UltraGroupBox1.Text = "Multi Table controls"
  Select Case prnselMode
   Case PRNSELMode.Print
    WizardPageTypes.Add(New KeyValuePair(Of String, Type)("1. Selection", GetType(PRNSELSelectionsPage)))
    WizardPageTypes.Add(New KeyValuePair(Of String, Type)("2. Options" , GetType(PRNSELOptionsPage)))
    WizardPageTypes.Add(New KeyValuePair(Of String, Type)("3. Layout"  , GetType(PRNSELLayoutPage)))
    btnFinish.Text = "Print"
    Me.Text = "Multi Table: Print"
   Case PRNSELMode.Export
    WizardPageTypes.Add(New KeyValuePair(Of String, Type)("1. Selection", GetType(PRNSELSelectionsPage)))
    WizardPageTypes.Add(New KeyValuePair(Of String, Type)("2. Options" , GetType(PRNSELOptionsPage)))
    WizardPageTypes.Add(New KeyValuePair(Of String, Type)("3. Layout"  , GetType(PRNSELLayoutPage)))
    btnFinish.Text = "Export"
    ToolTips.GetUltraToolTip(btnFinish).ToolTipText = "Export Multi Tables"
    Me.Text = "Multi Table: Export"
   Case PRNSELMode.Import
    WizardPageTypes.add(New KeyValuePair(Of String, Type)("1. Selection", GetType (PRNSELSelectionsPage)))
    btnFinish.Text = "Import"
    ToolTips.GetUltraToolTip(btnFinish).ToolTipText = "Import Multi Tables"
    ' Import has only the selection page, so there is nothing to move on to.
    btnNext.Enabled = false
    Me.Text = "Multi Table: Import"
   Case PRNSELMode.Generate
    WizardPageTypes.add(New KeyValuePair(Of String, Type)("1. Selection", GetType (PRNSELSelectionsPage)))
    WizardPageTypes.add(New KeyValuePair(Of String, Type)("2. Layout"   , GetType (PRNSELLayoutPage)))
    btnFinish.Text = "Generate"
    ToolTips.GetUltraToolTip(btnFinish).ToolTipText = "Create Template"
    Me.Text = "Multi Table: Template"
  End Select
 End Sub

 Protected Overrides Sub ActivatePage(ByVal pageIndex As Integer)
  MyBase.ActivatePage(pageIndex)
 End Sub

 Protected Friend Property CurrentDefinition As DataRow

 ''' <summary>
 ''' Both arguments are ByRef because a modified definition saved under a new name is swapped for a
 ''' copy, and the caller then holds that copy. All writing happens only when the name dialog
 ''' returns OK. The dialog is disposed in either case.
 ''' </summary>
 Friend Sub SaveDefinition(ByRef definitionRow As DataRow, ByRef selectedTables As DataTable)
  Dim definitionDialog As New dialogPRNSELDefinition(dialogPRNSELDefinition.DialogType.SaveAs,DataManager.GetMeData("t0_PRNSELDefinition"),Me)
  definitionDialog.UltraComboEditor1.Text = definitionRow.Item("PRNSEL_name").ToString
  If definitionDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
   Dim newDefinitionName As String = definitionDialog.UltraComboEditor1.Text

   Me.Cursor = Cursors.WaitCursor

   ' Print and Export store both layout and options, Import stores neither, and Generate stores a
   ' layout only. Unknown leaves both flags as they were.
   Select Case DirectCast(WizardCommunicator, PRNSELWizard).PRNSELMode
    Case PRNSELMode.Print,PRNSELMode.Export
     definitionRow.Item("has_layout") = True
     definitionRow.Item("has_options") = True
    Case PRNSELMode.Import
     definitionRow.Item("has_layout") = False
     definitionRow.Item("has_options") = False
    Case PRNSELMode.Generate
     definitionRow.Item("has_layout") = True
     definitionRow.Item("has_options") = False
   End Select

   If definitionDialog.Overwrite Then
    ' Check for existing definition
    If definitionRow.RowState = DataRowState.Added OrElse definitionRow.Item("PRNSEL_name").ToString.ToUpper <> newDefinitionName.ToUpper Then
     ' Single quotes are doubled for the DataTable.Select filter syntax, so a name A'B becomes the
     ' filter 'A''B'.
     Dim definitionRows() As DataRow = DataManager.GetMeData("t0_PRNSELDefinition").Select("PRNSEL_name = '" & newDefinitionName.Replace("'", "''") & "'")
     ' GetUpperBound(0) is -1 for an empty result, so this is true when at least one definition
     ' matches.
     If definitionRows.GetUpperBound(0) >= 0 Then
      ' Delete existing definition
      DataManager.DeleteChildRows(definitionRows(0))
      definitionRows(0).Delete()
      Dim ta As New PRNSELDataSetTableAdapters.t0_PRNSELDefinitionTableAdapter()
      ta.Update(definitionRows(0))
     End If
    End If
   End If

   ' Save as: a row that is already stored gets a new name. A row that is still Added is only
   ' renamed and is inserted by the update below.
   If definitionRow.RowState <> DataRowState.Added AndAlso definitionRow.Item("PRNSEL_name").ToString.ToUpper <> newDefinitionName.ToUpper Then ' Save as
    'Create new PRNSEL
    If definitionRow.RowState = DataRowState.Unchanged Then
     ' An untouched row is simply marked Added, so the adapter inserts it as a new record and the
     ' stored original stays as it is.
     definitionRow.SetAdded()
    Else
     ' An edited row is copied instead, so that its edits go to the new record.
     Dim newDefinitionRow As DataRow = DataManager.GetMeData("t0_PRNSELDefinition").NewRow()
     DataManager.GetMeData("t0_PRNSELDefinition").Rows.Add(newDefinitionRow)
     ' Every column except the first is copied, so the first column keeps the value the new row
     ' was created with.
     For i As Integer = 1 To newDefinitionRow.Table.Columns.Count - 1
      newDefinitionRow.Item(i) = definitionRow.Item(i)
     Next
     ' RejectChanges puts the original back to its stored values, so the update sends nothing for
     ' it. From here on the ByRef variable points to the copy.
     definitionRow.RejectChanges()
     definitionRow = newDefinitionRow
    End If

    ' Tables taken out before the save as stay with the stored original, so no delete is sent.
    For Each deletedRow As DataRow In selectedTables.Select(Nothing, Nothing, DataViewRowState.Deleted)
     ' AcceptChanges on a Deleted row removes it from the table without it ever being written.
     deletedRow.AcceptChanges()
    Next
    ' Select() with no arguments returns only the current rows, not the deleted ones. Each current
    ' row must end up as an insert under the new definition.
    For Each selectedTableRow As DataRow In selectedTables.Select()
     If selectedTableRow.RowState = DataRowState.Added Then
      ' Keep as added, under the current definition
      selectedTableRow.SetParentRow(definitionRow)
     ElseIf selectedTableRow.RowState = DataRowState.Unchanged Then
      ' An untouched child becomes an insert that points to the new parent, and its stored row for
      ' the old definition is left alone.
      selectedTableRow.SetAdded()
      selectedTableRow.SetParentRow(definitionRow)
     Else
      ' Create copy
      Dim NewRow As DataRow = selectedTables.NewRow()
      ' An edited child is copied and the original is removed from the collection. No update or
      ' delete is sent for the original, and its edits go to the insert.
      NewRow.ItemArray = selectedTableRow.ItemArray
      NewRow.SetParentRow(definitionRow)
      selectedTables.Rows.Remove(selectedTableRow)
      selectedTables.Rows.Add(NewRow)
     End If
    Next
   End If

   ' The name is set only after the save-as checks, because those checks compare the old name with
   ' the new one.
   definitionRow.Item("PRNSEL_name") = newDefinitionName
   Dim ta1 As New PRNSELDataSetTableAdapters.t0_PRNSELDefinitionTableAdapter()
   ' The definition is written before its selected-table rows, so those inserts come after the
   ' parent they point to.
   ta1.Update(definitionRow)

   Dim ta2 As New PRNSELDataSetTableAdapters.t0_SelectedTablesTableAdapter()
   ta2.Update(selectedTables)

   ' The shared definition table is reloaded after writing, so later GetMeData calls see the saved
   ' state.
   DataManager.LoadMeData("t0_PRNSELDefinition")
   ' This sets the backing field of the CurrentDefinition auto-property, so that property returns
   ' the saved row, or the copy when one was made.
   _currentDefinition = definitionRow

   Select Case DirectCast(WizardCommunicator, PRNSELWizard).PRNSELMode
    ' The title now shows the saved name, for example "Multi Table: Print (name)".
    Case PRNSELMode.Print   : Me.Text = "Multi Table: Print ("    & definitionRow.Item("PRNSEL_name").ToString & ")"
    Case PRNSELMode.Export   : Me.Text = "Multi Table: Export ("    & definitionRow.Item("PRNSEL_name").ToString & ")"
    Case PRNSELMode.Import  : Me.Text = "Multi Table: Import ("   & definitionRow.Item("PRNSEL_name").ToString & ")"
    Case PRNSELMode.Generate: Me.Text = "Multi Table: Template (" & definitionRow.Item("PRNSEL_name").ToString & ")"
   End Select

   Me.Cursor = Cursors.Default

  End If
  definitionDialog.Dispose()
 End Sub

 Protected Overrides Sub Finish()
  ' Validate for existence of selected tables
  Dim selectedTables As DataTable = DataManager.GetMeData("t0_SelectedTables")
  ' If the data manager has no selected-tables table, the form stays open.
  If IsNothing(selectedTables) Then
   MsgBox("Error: Could not find SelectedTables table")
   Return
  End If
  If selectedTables.Select.GetUpperBound(0) >= 0 Then
   Dim selectedDefinition As DataRow = selectedTables.Select()(0).GetParentRow("t0_PRNSELDefinitiont0_SelectedTables")
  Else
   ' The message box title follows the mode, for example "Nothing to export". The form stays open.
   Dim messageText as String = "Nothing to "
   Select Case DirectCast(WizardCommunicator, PRNSELWizard).PRNSELMode
     Case PRNSELMode.Print    : messageText += "print"
     Case PRNSELMode.Export   : messageText += "export"
     Case PRNSELMode.Import   : messageText += "import"
     Case PRNSELMode.Generate : messageText += "generate"
   End Select
   MsgBox("Please select at least one table.", MsgBoxStyle.Information, messageText)
   Return
  End If

  LockedPageNavigation = True
  LockedPageNavigation = False

  ' Setting DialogResult before Close lets the caller of ShowDialog see OK.
  Me.DialogResult = Windows.Forms.DialogResult.OK
  Me.Close()
 End Sub

End Class

''' <summary>The class TableNode represents the nodes in the layout tree controling
''' the tables to be printed</summary>
Friend Class TableNode : Inherits UltraTreeNode

 ''' <summary>
 ''' These short names are never printable. They are matched against Key exactly, so the case must
 ''' match.
 ''' </summary>
 Private ReadOnly _hiddenTables As New List(Of String)(New String() _
  {"HISTORY", "WARNING", "WARNIN2"})
 Private ReadOnly _tableType As TableType
 Private ReadOnly _hasData As Boolean
 Private ReadOnly _isPrintable As Boolean
 Private ReadOnly _isImportable As Boolean
 Private ReadOnly _isPartOfDesignFunction As Boolean
 ''' <summary>
 ''' This holds the design function number with its last digit replaced by 0. It stays 0 when the
 ''' table belongs to no function.
 ''' </summary>
 Private ReadOnly _designFunctionBeingPartOf As Integer
 ''' <summary>
 ''' This holds the full entry from PartOf, which is the first sort key among members of a design
 ''' function.
 ''' </summary>
 Private ReadOnly _detailedDesignFunctionBeingPartOf As Integer
 ''' <summary>
 ''' This stays -1 when the table has no usable rank.
 ''' </summary>
 Private ReadOnly _rankWithinDesignFunction As Integer

 Friend ReadOnly Property TableType As TableType
  Get
   Return _tableType
  End Get
 End Property
 Friend ReadOnly Property HasData As Boolean
  Get
   Return _hasData
  End Get
 End Property
 ''' <summary>
 ''' Key was set from the row's ShortName in the constructor.
 ''' </summary>
 Friend ReadOnly Property TableShortName As String
  Get
   Return Me.Key
  End Get
 End Property
 ''' <summary>
 ''' By default an empty table counts as printable. With emptyIsPrintable False the table must also
 ''' hold data.
 ''' </summary>
 Friend ReadOnly Property IsPrintable(Optional ByVal emptyIsPrintable As Boolean = true) As Boolean
  Get
   If emptyIsPrintable Then
    Return me._isPrintable
   Else
    Return me._hasData And me._isPrintable
   End If
  End Get
 End Property
 Friend ReadOnly Property IsImportable As Boolean
  Get
   Return _isImportable
  End Get
 End Property
 Friend ReadOnly Property IsPartOfDesignFunction As Boolean
  Get
   Return _isPartOfDesignFunction
  End Get
 End Property
 Friend ReadOnly Property DesignFunctionDetailed As Integer
  Get
   Return _detailedDesignFunctionBeingPartOf
  End Get
 End Property
 Friend ReadOnly Property DesignFunction As Integer
  Get
   Return _designFunctionBeingPartOf
  End Get
 End Property
 Friend ReadOnly Property RankWithinDesignFunction As Integer
  Get
   Return _rankWithinDesignFunction
  End Get
 End Property

 Friend ReadOnly Property IsSpecial As Boolean
  Get
   Return Me._tableType = IxviLin.Wizards.MultiTable.Core.TableType.Special
  End Get
 End Property

 ''' <summary>
 ''' The icon follows the table type and whether the table holds data. Special tables pick their
 ''' icon by short name, ignoring case, and unknown names get a blank icon.
 ''' </summary>
 Friend Sub SetTypeOfTableImage()
  Dim newImage as Bitmap
  Select Case me._tableType
   Case IxviLin.Wizards.MultiTable.Core.TableType.Input
    If me._hasData  Then
     newImage = My.Resources.Input_Table_Green
    Else
     newImage = My.Resources.Input_Table_Green_Empty
    End If
   Case IxviLin.Wizards.MultiTable.Core.TableType.Output
    If me._hasData  Then
     newImage = My.Resources.Output_Table_Yellow
    Else
     newImage = My.Resources.Output_Table_Yellow_Empty
    End If
   Case IxviLin.Wizards.MultiTable.Core.TableType.Special
    Select Case Me.Key.ToUpper
     Case "NOTICES"
      If me._hasData  Then
       newImage = My.Resources.Warning_Table
      Else
       newImage = My.Resources.Warning_Table_Empty
      End If
     Case "STATUS"
      If me._hasData  Then
       newImage = My.Resources.Info_Table
      Else
       newImage = My.Resources.Info_Table_Empty
      End If
     Case "JOURNAL"
      If me._hasData  Then
       newImage = My.Resources.History_Table
      Else
       newImage = My.Resources.History_Table_Empty
      End If
     Case Else
      newImage = My.Resources.Blank
    End Select
   Case IxviLin.Wizards.MultiTable.Core.TableType.Unknown
    newImage = My.Resources.Blank
   Case Else
    newImage = My.Resources.Blank
  End Select

  ' The first left image is replaced, so calling this again does not add more images.
  If LeftImages.Count = 0 Then
   LeftImages.Add(newImage)
  Else
   LeftImages.Item(0) = newImage
  End If
 End Sub

 ''' <summary>Liest alle nötigen Infos aus einer Zeile der t0_Tables Datatable aus
 ''' Die Resultate sind: <br/>
 ''' _tableType (Input, Output, Special oder Unknown);
 ''' _hasData (True, False);
 ''' _isImportable (False für bewusst als nicht laden deklarierte Tabellen);
 ''' _designFunctionBeingPartOf für Mitglied einer Design Function;
 ''' _rankWithinDesignFunction (laufende Nummer in der Sequenz);
 ''' _isPrintable (False für bekanntermassen nicht zu druckende Tabellen wie History, Warning, Warnin2 und alle Tabellen, welche als unsichtbar (X, U oder V) deklariert wurden)</summary>
 Friend Sub New(ByRef tableOfTablesRow As DataRow, ByRef functionList As List(Of Integer), ByVal nodeText As String)
  MyBase.New(tableOfTablesRow.Item("ShortName").ToString, nodeText)

  ' An RcoType of S makes the table Special, whatever IoType says.
  If CStr(tableOfTablesRow.Item("RcoType")).ToUpper = "S" Then
   _tableType = IxviLin.Wizards.MultiTable.Core.TableType.Special
  Else
   Select Case CStr(tableOfTablesRow.Item("IoType")).ToUpper
    Case "I"
     _tableType = IxviLin.Wizards.MultiTable.Core.TableType.Input
    Case "O"
     _tableType = IxviLin.Wizards.MultiTable.Core.TableType.Output
    Case Else
     _tableType = IxviLin.Wizards.MultiTable.Core.TableType.Unknown
   End Select
  End If

  ' A table without D in its Status counts as empty and is drawn in blue.
  If IxviLinFunctions.C2Str(tableOfTablesRow.Item("Status")).IndexOf("D"c) < 0 Then
   _hasData = False
   Me.Override.NodeAppearance.ForeColor = Drawing.Color.Blue
  Else
   _hasData = True
  End If

  ' An X, U or V in RcoActual makes the table unprintable. Otherwise the table is printable unless
  ' its key is in the hidden list.
  If IxviLinFunctions.C2Str(tableOfTablesRow.Item("RcoActual")).IndexOfAny (New Char(){"X"c, "U"c, "V"c}) >= 0 Then _
      _isPrintable = False Else _
      _isPrintable = Not _hiddenTables.Contains(Me.Key)

  ' Value 0 of TableType is Input, so only printable input tables can be imported. Even then, an L
  ' in Status blocks the import.
  If CInt(_tableType) = 0 AndAlso me._isPrintable Then
   If IxviLinFunctions.C2Str(tableOfTablesRow.Item("Status")).IndexOf("L"c) >= 0 Then
    _isImportable = False
   Else
    _isImportable = True
   End If
  Else
   _isImportable = False
  End If


  _isPartOfDesignFunction = False
  _rankWithinDesignFunction = -1
  _designFunctionBeingPartOf = 0

  ' PartOf is a comma-separated list of function numbers, and the first one whose group is in
  ' functionList wins. Example: PartOf "2315,4021" with functionList holding 4020 but not 2310.
  ' Entry 0 gives group 2310, which is skipped. Entry 1 gives group 4020, which matches, so the
  ' detailed value is 4021. With Rank "3,7" the rank is then 7.
  Dim designFunctionString As String = IxviLinFunctions.C2Str(tableOfTablesRow.Item("PartOf"))
  If designFunctionString <> Nothing Then
   Dim designFunctionSingleDF() As String = designFunctionString.Split(",")
   Dim designFunctionSingleDFAsInteger as Integer
   For i As Integer = 0 To designFunctionSingleDF.GetUpperBound(0)
    If designFunctionSingleDF(i).Length > 0 Then
     ' The last character is replaced by "0" and the result is converted to Integer implicitly, so
     ' 4021 gives the group 4020.
     designFunctionSingleDFAsInteger = Left(designFunctionSingleDF(i), designFunctionSingleDF(i).Length - 1) & "0"
     If functionList.Contains(designFunctionSingleDFAsInteger) Then
      _isPartOfDesignFunction = True
      _detailedDesignFunctionBeingPartOf = designFunctionSingleDF(i)
      _designFunctionBeingPartOf = designFunctionSingleDFAsInteger
      Dim rank As String = IxviLinFunctions.C2Str(tableOfTablesRow.Item("Rank"))
      If rank = Nothing Then Exit For
      Dim ranks() As String = rank.Split(",")
      ' When Rank is missing or does not pair up one to one with PartOf, membership is still
      ' recorded but the rank stays -1.
      If ranks.Length <> designFunctionSingleDF.Length Then Exit For
      _rankWithinDesignFunction = ranks(i)
      Exit For
     End If
    End If
   Next
  End If
 End Sub

 ''' <summary>
 ''' This returns a value for sorting two nodes. Unprintable nodes count as Nothing and come first.
 ''' Special tables come last and are ordered among themselves by short name in descending order.
 ''' Tables outside any design function come before members and compare equal to each other. Members
 ''' are ordered by their detailed function number, then by rank.
 ''' </summary>
 Friend Shared Function CompareTableNodesByDF(ByVal x As TableNode, ByVal y As TableNode) As Integer
  If Not IsNothing(x) AndAlso Not x.IsPrintable Then x = Nothing
  If Not IsNothing(y) AndAlso Not y.IsPrintable Then y = Nothing
  If IsNothing(x) Then
   If IsNothing(y) Then
    Return 0
   Else
    Return -1
   End If
  Else
   If IsNothing(y) Then
    Return 1
   Else
    If x.Equals(y) Then
     Return 0
    ElseIf x.IsSpecial Then
     If y.IsSpecial Then
      If x.TableShortName < y.TableShortName Then
       Return 1
      Else
       Return -1
      End If
     Else
      Return 1
     End If
    ElseIf y.IsSpecial Then
     Return -1
    ElseIf Not x.IsPartOfDesignFunction Then
     If Not y.IsPartOfDesignFunction Then
      Return 0
     Else
      Return -1
     End If
    ElseIf Not y.IsPartOfDesignFunction Then
     Return 1
    Else ' Both x and y are part of a design function
     If x.DesignFunctionDetailed > y.DesignFunctionDetailed Then
      Return 1
     ElseIf x.DesignFunctionDetailed < y.DesignFunctionDetailed Then
      Return -1
     Else
      ' The rank difference orders members of one function, so ranks 2 and 5 give -3 and the rank
      ' 2 node sorts first. A missing rank (-1) sorts before any set rank.
      Return x.RankWithinDesignFunction - y.RankWithinDesignFunction
     End If
    End If
   End If
  End If
 End Function

 ''' <summary>
 ''' This works like CompareTableNodesByDF, except that members are split by TableType first. All
 ''' Input members therefore come before Output members, and only then are detailed function number
 ''' and rank compared.
 ''' </summary>
 Friend Shared Function CompareTableNodesByIO(ByVal x As TableNode, ByVal y As TableNode) As Integer
  If Not IsNothing(x) AndAlso Not x.IsPrintable Then x = Nothing
  If Not IsNothing(y) AndAlso Not y.IsPrintable Then y = Nothing
  If IsNothing(x) Then
   If IsNothing(y) Then
    Return 0
   Else
    Return -1
   End If
  Else
   If IsNothing(y) Then
    Return 1
   Else
    If x.Equals(y) Then
     Return 0
    ElseIf x.IsSpecial Then
     If y.IsSpecial Then
      If x.TableShortName < y.TableShortName Then
       Return 1
      Else
       Return -1
      End If
     Else
      Return 1
     End If
    ElseIf y.IsSpecial Then
     Return -1
    ElseIf Not x.IsPartOfDesignFunction Then
     If Not y.IsPartOfDesignFunction Then
      Return 0
     Else
      Return -1
     End If
    ElseIf Not y.IsPartOfDesignFunction Then
     Return 1
    ElseIf x.TableType > y.TableType Then
     Return 1
    ElseIf x.TableType < y.TableType Then
     Return -1
    ElseIf x.DesignFunctionDetailed > y.DesignFunctionDetailed Then
     Return 1
    ElseIf x.DesignFunctionDetailed < y.DesignFunctionDetailed Then
     Return -1
    Else
     Return x.RankWithinDesignFunction - y.RankWithinDesignFunction
    End If
   End If
  End If
 End Function

 ''' <summary>
 ''' The result is the parent's result plus one for the parent itself (if any), plus all descendants
 ''' of earlier siblings, plus the sibling index. For example, a second root node after a root with
 ''' two children gets 0 + 2 + 1 = 3.
 ''' Nothing gives 0.
 ''' </summary>
 Friend Shared Function GetAbsoluteIndexInTree(ByRef t As UltraTreeNode) As Integer
  If IsNothing(t) Then
   Return 0
  Else
   ' The count is the node's position in a depth-first listing where each parent comes before its
   ' children. Recursing through the parents adds up all the nodes that come before it higher in
   ' the tree.
   Dim result As Integer = GetAbsoluteIndexInTree(t.Parent)
   If Not IsNothing(t.Parent) Then result += 1
   For i As Integer = 0 To t.Index - 1
    ' ParentNodesCollection holds this node and its siblings, so items 0 to Index-1 are the
    ' earlier siblings, and each one's whole subtree comes before this node.
    result += GetNumberOfChilds(t.ParentNodesCollection.Item(i))
   Next
   result += t.Index
   Return result
  End If
 End Function

 ''' <summary>
 ''' This counts all descendants, not only direct children. A node with two children, one of which
 ''' has a child of its own, gives 3.
 ''' </summary>
 Friend Shared Function GetNumberOfChilds(ByRef t As UltraTreeNode) As Integer
  If IsNothing(t) Then
   Return 0
  Else
   Dim result As Integer = 0
   For Each child As UltraTreeNode In t.Nodes
    result += 1
    result += GetNumberOfChilds(child)
   Next
   Return result
  End If
 End Function

End Class
