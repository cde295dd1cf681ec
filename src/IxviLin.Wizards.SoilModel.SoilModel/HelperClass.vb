''' <summary>
''' Provides shared helpers that convert loosely typed field values into typed results with
''' fallbacks, format the running application's version, find an item in an Infragistics combo by
''' its data value, and switch the mouse cursor. Each one-argument converter passes a default of
''' zero to its two-argument overload, so each type's fallback logic lives in one place. The version
''' overloads chain the same way, each filling in the next flag as False. No state is shared, except
''' that ShowApplicationIsBusy leaves the wait cursor showing until ShowApplicationIsReady restores
''' the default.
''' </summary>
Public Class HelperClass

    Public Shared Function Field2Int(ByVal oObject As Object) As Integer
        Return Field2Int(oObject, 0)
    End Function

    Public Shared Function Field2Int(ByVal oObject As Object, ByVal intDefaultValue As Integer) As Integer
        Dim intReturnValue As Integer
        ' Or does not short-circuit, so all three checks run. Null, DBNull or non-numeric input
        ' such as "abc" yields the default rather than an error.
        If IsNothing(oObject) Or IsDBNull(oObject) Or Not IsNumeric(oObject) Then
            intReturnValue = intDefaultValue
        Else
            ' Numeric text and fractions convert with rounding to the nearest even integer, so
            ' "2.5" gives 2 and 3.5 gives 4. Numbers beyond Integer range raise an overflow.
            intReturnValue = oObject
        End If
        Return intReturnValue
    End Function

    Public Shared Function Field2Str(ByVal oObject As Object) As String
        Dim strReturnValue As String
        ' There is no default parameter here: null and DBNull both map to Nothing, and any other
        ' value becomes its string form, so 5 gives "5".
        If IsNothing(oObject) Or IsDBNull(oObject) Then
            strReturnValue = Nothing
        Else
            strReturnValue = oObject
        End If
        Return strReturnValue
    End Function

    Public Shared Function Field2Dbl(ByVal oObject As Object) As Double
        Return Field2Dbl(oObject, 0)
    End Function

    Public Shared Function Field2Dbl(ByVal oObject As Object, ByVal dblDefaultValue As Double) As Double
        Dim dblReturnValue As Double
        If IsNothing(oObject) Or IsDBNull(oObject) Or Not IsNumeric(oObject) Then
            dblReturnValue = dblDefaultValue
        Else
            ' Numeric text is parsed here, so "1.5" gives 1.5.
            dblReturnValue = oObject
        End If
        Return dblReturnValue
    End Function

    Public Shared Function Field2Lng(ByVal oObject As Object) As Long
        Return Field2Lng(oObject, 0)
    End Function

    Public Shared Function Field2Lng(ByVal oObject As Object, ByVal lngDefaultValue As Long) As Long
        Dim lngReturnValue As Long
        If IsNothing(oObject) Or IsDBNull(oObject) Or Not IsNumeric(oObject) Then
            lngReturnValue = lngDefaultValue
        Else
            ' Fractions round to even as in Field2Int.
            lngReturnValue = oObject
        End If
        Return lngReturnValue
    End Function

    Public Shared Function Field2Sng(ByVal oObject As Object) As Single
        Return Field2Sng(oObject, 0)
    End Function

    Public Shared Function Field2Sng(ByVal oObject As Object, ByVal sngDefaultValue As Single) As Single
        Dim sngReturnValue As Single
        If IsNothing(oObject) Or IsDBNull(oObject) Or Not IsNumeric(oObject) Then
            sngReturnValue = sngDefaultValue
        Else
            ' Doubles narrow to Single precision and may lose digits.
            sngReturnValue = oObject
        End If
        Return sngReturnValue
    End Function

    Public Shared Function ApplicationVersionNumber() As String
        Return ApplicationVersionNumber(False)
    End Function
    Public Shared Function ApplicationVersionNumber(ByVal boolWithBuildNumber As Boolean) As String
        Return ApplicationVersionNumber(boolWithBuildNumber, False)
    End Function
    Public Shared Function ApplicationVersionNumber(ByVal boolWithBuildNumber As Boolean, ByVal boolWithRevisionNumber As Boolean) As String
        Dim strMajorVersion As String = My.Application.Info.Version.Major.ToString("00")
        Dim strMinorVersion As String = My.Application.Info.Version.Minor.ToString("00")
        Dim strVersion As String
        Dim strRevision As String
        Dim strBuild As String
        If boolWithBuildNumber Then
            strBuild = My.Application.Info.Version.Build.ToString("00")
            strVersion = strMajorVersion + "." + strMinorVersion + "." + strBuild
            ' Revision is added only when the build is also requested, so asking for revision
            ' alone still gives "01.02".
            If boolWithRevisionNumber Then
                strRevision = My.Application.Info.Version.Revision.ToString("00")
                strVersion = strMajorVersion + "." + strMinorVersion + "." + strBuild + "." + strRevision
            End If
        Else
            strVersion = strMajorVersion + "." + strMinorVersion
        End If
        Return strVersion
    End Function

    Public Shared Function FindDataValue(ByRef aCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal strKey As String) As Integer
        For Each item As Infragistics.Win.ValueListItem In aCombo.Items
            ' Compares the string form of each item's data value with the key and returns the
            ' first match's index. If nothing matches, the result is -1.
            If item.DataValue.ToString() = strKey Then
                Return aCombo.Items.IndexOf(item)
            End If
        Next
        Return -1
    End Function

    Public Shared Sub ShowApplicationIsBusy()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
    End Sub

    Public Shared Sub ShowApplicationIsReady()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

End Class
