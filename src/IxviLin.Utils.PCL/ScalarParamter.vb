' Defines the value objects a PCL expression is built from, all read through IParameter.Value. A
' constant returns what it was built with. A variable looks its name up either in
' PCLExecutor.PCLVariables or through PCL_GetPleVariable. An Evaluation combines scalar parameters
' with arithmetic operators, applying precedence, or with one comparison. A CellContent reads a
' table cell by row or by min/max. Values are computed on every read rather than cached, and the
' Evaluation and CellContent getters overwrite PCLExecutor.VerboseValues, so the most recently
' read one decides its contents.
Imports IxviLin.App.Core

Public MustInherit Class ScalarParameter
    Implements IParameter

  ''' <summary>
  ''' Holds the stored value, set only through MyValue; subclasses that override Value ignore it.
  ''' </summary>
  Private _value As Object

  Protected WriteOnly Property MyValue As Object
    Set(value As Object)
      _value = value
    End Set
  End Property

  ''' <summary>
  ''' Overridable so that subclasses can compute a fresh result on each read instead of returning
  ''' the stored one.
  ''' </summary>
  Public Overridable ReadOnly Property Value As Object Implements IParameter.Value
    Get
      Return _value
    End Get
  End Property

End Class

Public Class Constant : Inherits ScalarParameter
  Public Sub New(value As Object)
    MyValue = value
  End Sub
  Public Overrides Function ToString() As String
    Return "Constant: " & Value.ToString
  End Function
End Class

Public MustInherit Class Variable : Inherits ScalarParameter
  Private ReadOnly _name As String

  Public ReadOnly Property Name As String
    Get
      Return _name
    End Get
  End Property

  Public Sub New(name As String)
    _name = name
  End Sub

End Class

Public Class PCLVariable : Inherits Variable
  Public Sub New(name As String)
    MyBase.New(name)
  End Sub

  Public Overrides ReadOnly Property Value As Object
    Get
      ' An absent dictionary, an empty one or an unknown name all give Nothing, so an undefined
      ' variable evaluates to Nothing instead of throwing.
      If IsNothing(PCLExecutor.PCLVariables) Then
        Return Nothing
      ElseIf PCLExecutor.PCLVariables.Count = 0 Then
        Return Nothing
      ElseIf Not PCLExecutor.PCLVariables.ContainsKey(Name) Then
        Return Nothing
      Else
        Return PCLExecutor.PCLVariables(Name)
      End If
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return "PCLVariable: " & Name
  End Function
End Class

Public Class PLEVariableReadOnly : Inherits Variable
  Public Sub New(name As String)
    MyBase.New(name)
  End Sub

  Public Overrides ReadOnly Property Value As Object
    Get
      Dim number As Double
      ' Starts as Nothing so that, unless the call supplies text, the boxed number is returned;
      ' text takes priority whenever it is set.
      Dim text As String = Nothing
      PCL_GetPleVariable(Name, number, text)
      Return If(text, CObj(number))
    End Get
  End Property

  ''' <summary>
  ''' Always True here, while PLEVariable's flag is always False.
  ''' </summary>
  Public ReadOnly Property [ReadOnly] As Boolean
    Get
      Return True
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return "PLEVariableReadOnly: " & Name
  End Function
End Class

Public Class PLEVariable : Inherits Variable
  Public ReadOnly Property [ReadOnly] As Boolean
    Get
      Return False
    End Get
  End Property

  Public Sub New(name As String)
    MyBase.New(name)
  End Sub

  Public Overrides Function ToString() As String
    Return "PLEVariable: " & Name
  End Function
End Class

Public Class Evaluation : Inherits ScalarParameter
  ''' <summary>
  ''' Only one of the two operator lists is filled, depending on the constructor used; Value and
  ''' ToString branch on whether the arithmetic list is Nothing.
  ''' </summary>
  Private ReadOnly _parameters As List(Of ScalarParameter)
  Private ReadOnly _arithmaticOperators As List(Of ArithmaticOperators) = Nothing
  Private ReadOnly _logicalOperators As List(Of LogicalOperators) = Nothing

  ''' <summary>
  ''' Operator i sits between parameters i and i+1, so the parameter list is expected to be one
  ''' longer than the operator list.
  ''' </summary>
  Public Sub New(ByRef parameters As List(Of ScalarParameter), ByRef arithmaticOperators As List(Of ArithmaticOperators))
    _parameters = parameters
    _arithmaticOperators = arithmaticOperators
  End Sub

  Public Sub New(ByRef parameters As List(Of ScalarParameter), ByRef logicalOperators As List(Of LogicalOperators))
    _parameters = parameters
    _logicalOperators = logicalOperators
  End Sub

  Public Overrides ReadOnly Property Value As Object
    Get
      If Not IsNothing(_arithmaticOperators) Then
        Dim val As Double
        ' Working copies, so the folding below never shortens the stored lists and repeated reads
        ' give the same result.
        Dim myValues As New List(Of Object)
        Dim myArithmaticOperators As New List(Of ArithmaticOperators)
        Dim bContinue As Boolean = True

        For Each parameter In _parameters
          myValues.Add(parameter.Value)
        Next

        For Each op In _arithmaticOperators
          myArithmaticOperators.Add(op)
        Next

        'do multiply and division first
        While bContinue

          ' Reset on each pass and set only when a fold happens, so a pass with no fold stops the
          ' While.
          bContinue = False

          For i = 0 To myArithmaticOperators.Count - 1

            Select Case myArithmaticOperators(i)

              Case ArithmaticOperators.multiply
                myValues(i) = CDbl(myValues(i)) * CDbl(myValues(i + 1))
                bContinue = True
              Case ArithmaticOperators.division
                myValues(i) = CDbl(myValues(i)) / CDbl(myValues(i + 1))
                bContinue = True

            End Select

            ' The For must be left after a removal because the lists have shifted and shrunk, so
            ' the loop bound and later indices would be stale.
            If bContinue Then
              'remove next as it has been lumped into current location
              myValues.RemoveAt(i + 1)
              myArithmaticOperators.RemoveAt(i)
              Exit For
            End If

          Next

        End While

        'do addition and subtraction now
        val = CDbl(myValues(0))

        ' Only plus and minus remain, with operator i-1 between values i-1 and i, applied left to
        ' right. Continuing the example: 2 + 12 - 3 = 11, and 10 - 3 - 2 gives 5.
        For i = 1 To myValues.Count - 1

          Select Case myArithmaticOperators(i - 1)
            Case ArithmaticOperators.plus
              val += CDbl(myValues(i))
            Case ArithmaticOperators.minus
              val -= CDbl(myValues(i))
          End Select

        Next

        ' Records the formatted numeric result for verbose output.
        PCLExecutor.VerboseValues = PCL_VerboseFormat(val)

        Return val
      Else

        'combine parameters
        Dim param1 As Object
        Dim param2 As Object

        ' Only the first two parameters and the first operator are used. Integers stay Integer
        ' only when both sides are Integer; otherwise both are converted to Double, so Integer 3
        ' against Double 3.0 compares 3.0 with 3.0.
        If TypeOf _parameters(0).Value Is Integer And TypeOf _parameters(1).Value Is Integer Then
          param1 = CInt(_parameters(0).Value)
          param2 = CInt(_parameters(1).Value)
        Else
          param1 = CDbl(_parameters(0).Value)
          param2 = CDbl(_parameters(1).Value)
        End If

        ' Builds the display text as the left value, the operator symbol and then the right value.
        Dim s As String = PCL_VerboseFormat(param1)

        Select Case _logicalOperators(0)
          Case LogicalOperators.eq
            s += " = "
          Case LogicalOperators.ne
            s += " <> "
          Case LogicalOperators.gt
            s += " > "
          Case LogicalOperators.ge
            s += " >= "
          Case LogicalOperators.lt
            s += " < "
          Case LogicalOperators.le
            s += " <= "
        End Select

        s += PCL_VerboseFormat(param2)

        PCLExecutor.VerboseValues = s

        ' The comparison gives a Boolean, boxed as Object. An operator not listed here yields
        ' Nothing.
        Select Case _logicalOperators(0)
          Case LogicalOperators.eq
            Return param1 = param2 ' relies on CInt's above to work!
          Case LogicalOperators.ne
            Return param1 <> param2
          Case LogicalOperators.gt
            Return param1 > param2
          Case LogicalOperators.ge
            Return param1 >= param2
          Case LogicalOperators.lt
            Return param1 < param2
          Case LogicalOperators.le
            Return param1 <= param2
          Case Else
            Return Nothing
        End Select
      End If
    End Get
  End Property

  Public Overrides Function ToString() As String
    Dim s As String = "Evaluation: "
    ' Writes each operand in angle brackets with its following operator between them, e.g.
    ' "Evaluation: <Constant: 2> plus <Constant: 3>".
    If Not IsNothing(_arithmaticOperators) Then
      For i = 0 To _parameters.Count - 2
        s += "<" & _parameters(i).ToString & "> " & _arithmaticOperators(i).ToString & " "
      Next
      s += "<" & _parameters.Last.ToString & ">"
    Else
      For i = 0 To _parameters.Count - 2
        s += "<" & _parameters(i).ToString & "> " & _logicalOperators(i).ToString & " "
      Next
      s += "<" & _parameters.Last.ToString & ">"
    End If

    Return s
  End Function

End Class

Public Class CellContent : Inherits ScalarParameter
  ''' <summary>
  ''' Stays Nothing when the min/max constructor is used, and that absence is how Value, RowNumber
  ''' and ToString choose the min/max mode.
  ''' </summary>
  Private ReadOnly _rowNumber As ScalarParameter = Nothing
  Private ReadOnly _minMax As MinMaxValue
  Private ReadOnly _tableName As TableName = Nothing
  Private ReadOnly _columnName As ColumnName = Nothing

  Public ReadOnly Property TableName As String
    Get
      Return _tableName.Name
    End Get
  End Property

  Public ReadOnly Property ColumnName As String
    Get
      Return _columnName.Name
    End Get
  End Property

  Public ReadOnly Property RowNumber As Integer
    Get
      If IsNothing(_rowNumber) Then
        ' Gives -9 in min/max mode, where there is no row parameter.
        Return -9
      Else
        Return CInt(_rowNumber.Value)
      End If
    End Get
  End Property

  Public Overrides ReadOnly Property Value As Object
    Get
      Dim cellValue As Object
      If IsNothing(_rowNumber) Then
        ' In min/max mode the text of the MinMaxValue is passed as the row selector; otherwise the
        ' row parameter is evaluated now, so a variable row uses its current value.
        cellValue = PCL_ReadTable(TableName, ColumnName, _minMax.ToString)
      Else
        cellValue = PCL_ReadTable(TableName, ColumnName, _rowNumber.Value)
      End If
      ' Records the cell contents for verbose output on each read.
      PCLExecutor.VerboseValues = PCL_VerboseFormat(cellValue)
      Return cellValue
    End Get
  End Property

  Public Sub New(ByRef tableName As TableName, ByRef columnName As ColumnName, ByRef rowNumber As ScalarParameter)
    _tableName = tableName
    _columnName = columnName
    _rowNumber = rowNumber
  End Sub

  Public Sub New(ByRef tableName As TableName, ByRef columnName As ColumnName, ByRef minMax As MinMaxValue)
    _tableName = tableName
    _columnName = columnName
    _minMax = minMax
  End Sub

  Public Overrides Function ToString() As String
    ' Combines the bracketed table and column names, e.g. "[T] (C) " followed by the row or the
    ' min/max text.
    Dim s As String = _tableName.ToString & " " & _columnName.ToString & " "
    If IsNothing(_rowNumber) Then
      s += _minMax.ToString
    Else
      s += _rowNumber.ToString
    End If
    Return s
  End Function
End Class

''' <summary>
''' Wraps a table name; Name and Value both return the same string, and ToString wraps it in square
''' brackets.
''' </summary>
Public Class TableName : Implements IParameter
  Private ReadOnly _tableName As String

  Public ReadOnly Property Name As String
    Get
      Return _tableName
    End Get
  End Property

  Public ReadOnly Property Value As Object Implements IParameter.Value
    Get
      Return _tableName
    End Get
  End Property

  Public Sub New(tableName As String)
    _tableName = tableName
  End Sub

  Public Overrides Function ToString() As String
    Return "[" & _tableName & "]"
  End Function

End Class

''' <summary>
''' Wraps a column name in the same way, with parentheses in ToString.
''' </summary>
Public Class ColumnName : Implements IParameter
  Private ReadOnly _columnName As String

  Public ReadOnly Property Name As String
    Get
      Return _columnName
    End Get
  End Property

  Public ReadOnly Property Value As Object Implements IParameter.Value
    Get
      Return _columnName
    End Get
  End Property

  Public Sub New(columnName As String)
    _columnName = columnName
  End Sub

  Public Overrides Function ToString() As String
    Return "(" & _columnName & ")"
  End Function

End Class

''' <summary>
''' Wraps a MinMax; its ToString text is what CellContent passes to PCL_ReadTable when no row is
''' given.
''' </summary>
Public Class MinMaxValue : Implements IParameter

  Private ReadOnly _minMax As MinMax

  Public ReadOnly Property Value As Object Implements IParameter.Value
    Get
      Return _minMax
    End Get
  End Property

  Public ReadOnly Property MinMax As MinMax
    Get
      Return _minMax
    End Get
  End Property

  Public Sub New(minMax As MinMax)
    _minMax = minMax
  End Sub

  Public Overrides Function ToString() As String
    Return _minMax.ToString
  End Function

End Class
