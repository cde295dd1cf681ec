' Turns soil-point input rows into SoilPoint objects and writes their derived soil values into
' several sets of tables: numbered "di_" result tables, "do_" wizard overview tables, a single
' uncertainty row, and the status rows of a table-of-tables. The constructor must run first. It
' reloads the data, builds the shared GeneralParameterManager and fills the shared empty-profile
' row. Those two shared fields are replaced by every new instance, so all callers see whatever the
' most recent instance made. LoadPleInput fills _soilPoints, and PutResults and PutWizardData both
' iterate it in insertion order, so it has to be called before either of them. UpdateTableOfTables
' sets its status flags from the row counts the Put methods leave behind. Force and length values
' are divided by unit factors taken from the two UnitStructure arguments and rounded to five
' significant figures.
Option Compare Binary
Option Explicit On
Option Strict Off

Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.DataLayer
Imports IxviLin.Wizards.Core
Imports IxviLin.Common.Utils.Conversions
Imports System.Reflection

''' <summary>
''' Holds the list of soil points built from the data manager's tables and writes them out in the
''' layouts that the result and wizard tables expect.
''' </summary>
Public Class DefDefin

#Region "Class variables"

    ''' <summary>
    ''' Source of every "x0_" table read here. It is handed on to the GeneralParameterManager, so
    ''' both classes work on the same dataset.
    ''' </summary>
    Private ReadOnly _dataManagerSoilModel As DataManagerSoilModel
    ''' <summary>
    ''' A VB Collection keyed by SoilPoint.Name. Adding a duplicate key throws. For a pipe point
    ''' with two soil sides, the To point is always added directly before the From point, and
    ''' PutResults and PutWizardData depend on that order.
    ''' </summary>
    Private ReadOnly _soilPoints As Collection
    ''' <summary>
    ''' Shared across all instances and overwritten by each constructor. Code using
    ''' GeneralParameters always sees the manager of the newest instance, and sees Nothing if no
    ''' instance has been built yet.
    ''' </summary>
    Private Shared _generalParameterManager As GeneralParameterManager

    '// Needed to safe time while processing layers for every soilpoint. + insert a row in my permanent table
    '(x0_Profile) to guarantee my foreign value requirement (pleInput_Points.profile_id1). -13 is the id of this virtual profile in the input table
    Private Shared _emptyProfileRow As DataRow

    ''' <summary>
    ''' Its Factor divides every length value written out. It also enters KPer and tabType as the
    ''' cube and the square of the length factor.
    ''' </summary>
    Private _unitsLength As UnitStructure
    ''' <summary>
    ''' Its Factor is the numerator of both KPer and tabType, so it scales every force-based output.
    ''' </summary>
    Private _unitsForce As UnitStructure

    '// significant figures
    Private Const _sf_ As Integer = 5

#End Region 'Class variables

#Region "Events"

    ''' <summary>
    ''' Raised once per input row at most, with the three items of the last created SoilPoint's
    ''' ProfileWarning tuple.
    ''' </summary>
    Public Event Warning(ByVal id As String, ByVal loc As String, ByVal ref As String)

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The ByRef parameters are never reassigned here, so callers see no change to their variables.
    ''' The order of the steps matters: points are cleared and the data reloaded before anything
    ''' reads the tables.
    ''' </summary>
    Public Sub New(ByRef dataManagerSoilModel As DataManagerSoilModel,
                   ByRef unitsLength As UnitStructure,
                   ByRef unitsForce As UnitStructure)

        ' Must be assigned before anything else, because every later step goes through this
        ' manager.
        _dataManagerSoilModel = dataManagerSoilModel

        '// In case this class is new, cleanup Points first
        _dataManagerSoilModel.DataSet.x0_SoilPoints.Clear()
        ' Runs after the Clear, so x0_SoilPoints holds only freshly loaded rows and none left from
        ' an earlier instance.
        _dataManagerSoilModel.LoadData()

        ' Starts empty. It is filled only by LoadPleInput.
        _soilPoints = New Collection

        _unitsLength = unitsLength
        _unitsForce = unitsForce

        ' Overwrites the shared row that any earlier instance created. Its profile_id of -13 and
        ' its display name are set right after.
        _emptyProfileRow = _dataManagerSoilModel.GetMeData("x0_Profile").NewRow()
        _emptyProfileRow("profile_id") = -13
        _emptyProfileRow("profile_name") = "--[Empty Profile]--"

        ' Created after LoadData, so the answer tables its constructor loads come from the current
        ' data. Its parameters are not computed until they are first read.
        _generalParameterManager = New GeneralParameterManager(_dataManagerSoilModel)

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The same manager for every instance. It lets code elsewhere in the assembly read the water
    ''' weight, the standard version and the uncertainty levels without holding a DefDefin.
    ''' </summary>
    Friend Shared ReadOnly Property GeneralParameters As GeneralParameterManager
        Get
            Return _generalParameterManager
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared placeholder row with profile_id -13, or Nothing before the first
    ''' constructor has run.
    ''' </summary>
    Friend Shared ReadOnly Property EmptyProfileRow As DataRow
        Get
            Return _emptyProfileRow
        End Get
    End Property

#End Region 'Properties

#Region "Public Methods"

    ''' <summary>
    ''' Rebuilds _soilPoints from scratch. Each input row becomes one or two SoilPoint objects, but
    ''' only when it has a parent pipe-point row and a first profile id. Rows without those are
    ''' skipped silently.
    ''' </summary>
    Public Sub LoadPleInput()

        Dim actPipePoint As DataRow
        Dim soilPointRow As DataRow
        Dim point As SoilPoint = Nothing

        'create an object from each dataset of pipe and zero to two associated SoilPoints

        _soilPoints.Clear()
        ' ClearPlaceholders runs first on each row, so a profile id of -1 counts as missing in the
        ' tests below. The change is written back into the dataset row.
        For Each soilPointRow In _dataManagerSoilModel.GetMeData("x0_SoilPoints").Rows

            point = Nothing

            '// Clear the place holders from the datatable
            ClearPlaceholders(soilPointRow)

            ' Follows the named relation to the parent pipe-point row. The result is Nothing when
            ' the row has no parent, and such a row produces no point.
            actPipePoint = soilPointRow.GetParentRow("x0_PleInput_x0_SoilPoints")

            ' Both conditions are required: a soil point without a pipe point or without a first
            ' profile produces nothing, and point stays Nothing for the warning check.
            If Not IsNothing(actPipePoint) AndAlso Not IsDBNull(soilPointRow("profile_id1")) Then

                ' A single AtPipePoint is built only when all five second-side fields are null:
                ' profile_id2, soilnb2, install_method2 and deformation_speed2 on the soil row,
                ' and prop_id2 on the pipe row. For example, a row with only install_method2
                ' filled in is still split into two points.
                If IsDBNull(soilPointRow("profile_id2")) AndAlso
                    IsDBNull(actPipePoint("prop_id2")) AndAlso
                    IsDBNull(soilPointRow("soilnb2")) AndAlso
                    IsDBNull(soilPointRow("install_method2")) AndAlso
                    IsDBNull(soilPointRow("deformation_speed2")) Then

                    ' The SoilPoint constructor reads the row itself and takes the unit structures
                    ' for its own calculations.
                    point = New SoilPoint(soilPointRow,
                                          EnumSoilPointType.AtPipePoint,
                                          _unitsLength,
                                          _unitsForce)
                    ' Keyed by point.Name. A second point with the same name makes Collection.Add
                    ' throw, which ends the whole load.
                    _soilPoints.Add(point,
                                    point.Name)

                Else
                    'the figure out what to do with the data, there are 2 soil points at this pipe point
                    'load the 'To pipe part' the SoilPointType is set in 'SoilPoint.New()
                    point = New SoilPoint(soilPointRow,
                                          EnumSoilPointType.ToPipePoint,
                                          _unitsLength,
                                          _unitsForce)
                    ' The To point must go in before the From point. The output methods treat the
                    ' point that follows a To point as the second half of the same pipe point.
                    _soilPoints.Add(point,
                                    point.Name)

                    'now Load the 'From pipe part'
                    point = New SoilPoint(soilPointRow,
                                          EnumSoilPointType.FromPipePoint,
                                          _unitsLength,
                                          _unitsForce)
                    ' Keyed by its own Name. The two halves of one row must get different names,
                    ' or this Add throws.
                    _soilPoints.Add(point,
                                    point.Name)

                End If
            End If

            ' Only the last point built from the row is checked. For a split row that is the From
            ' point, so a warning on the To point is not raised here.
            If Not IsNothing(point) AndAlso
                    Not IsNothing(point.ProfileWarning) Then
                ' Handlers receive the three tuple items in order as the id, loc and ref
                ' arguments.
                RaiseEvent Warning(point.ProfileWarning.Item1, point.ProfileWarning.Item2, point.ProfileWarning.Item3)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Replaces the -1 placeholder in either profile column with DBNull. Real ids and values that
    ''' are already null are left alone.
    ''' </summary>
    Private Overloads Sub ClearPlaceholders(ByVal row As DataRow)
        ' The IsDBNull test comes first because CInt on DBNull would throw.
        If Not IsDBNull(row("profile_id1")) AndAlso CInt(row("profile_id1")) = -1 Then
            row("profile_id1") = DBNull.Value
        End If
        If Not IsDBNull(row("profile_id2")) AndAlso CInt(row("profile_id2")) = -1 Then
            row("profile_id2") = DBNull.Value
        End If
    End Sub

    ''' <summary>
    ''' Refills every "di_" table named after an InputTable member, one row per pipe point. A To or
    ''' At point fills the "…1" columns. The following From point writes its "…2" columns into that
    ''' same row, and only where they differ. The method stops before changing anything if a table
    ''' is missing or the layer data is inconsistent.
    ''' </summary>
    Public Sub PutResults(ByRef resultTables As Dictionary(Of String, DataTable))

        Dim resultRow As DataRow
        Dim ident As String

        Dim kvm2 As Double

        Dim KPer As Double
        Dim tabType As Double

        ' Every InputTable member needs its "di_" table, because the loops below index the
        ' dictionary without checking.
        For Each table As InputTable In [Enum].GetValues(GetType(InputTable))
            If Not resultTables.ContainsKey("di_" & table.ToString) Then
                Throw New Exception("Error: unknown table di_" & table.ToString)
            End If
        Next

        ' Reading WaterWeight makes the manager derive it from the answers the first time and
        ' cache it.
        kvm2 = GeneralParameters.WaterWeight
        ' Only layers marked for use in the project are checked. The filter is a DataTable.Select
        ' expression.
        For Each Layer As DataRow In _dataManagerSoilModel.GetMeData("x0_Layer").Select("useInProject = True")
            ' Late-bound comparison under Option Strict Off. For example, a water weight of 10
            ' against a gamma_sat of 9 shows the message and throws.
            If kvm2 > Layer("gamma_sat") Then
                MsgBox("Volume weight (saturated) of soil type '" & Layer("layer_name") & " ' is less then specified volume weight of water." & vbCrLf & vbCrLf &
                "Please change the volume weight of either the soil type or water.", vbOKOnly + vbExclamation, "Inconsistent input data")
                Throw New Exception("Inconsistent input data: Volume weight (saturated) of soil type is less then specified volume weight of water.")
            End If
            ' Young's modulus is required only when NENVersion is Original (0). In versions 1 and
            ' 2 a null E is accepted here.
            If GeneralParameters.NENVersion < NEN3650.Update2017 AndAlso IsDBNull(Layer("E")) Then
                MsgBox("Missing Young's modulus for soil type '" & Layer("layer_name") & " '." & vbCrLf & vbCrLf &
                       "Please supply the required Young's modulus value for this soil type.", vbOKOnly + vbExclamation, "Inconsistent input data")
                Throw New Exception("Absent input data: Young's modulus value is missing.")
            End If
        Next

        ' Delete only marks each row as Deleted. The rows stay in Rows and in Rows.Count until
        ' changes are accepted, and UpdateTableOfTables relies on that.
        For Each table As InputTable In [Enum].GetValues(GetType(InputTable))
            For Each row As DataRow In resultTables("di_" & table.ToString).Select
                row.Delete()
            Next
        Next

        '// Dividing force based properties in the database by this value will
        '// make them the correct value
        KPer = _unitsForce.Factor / 1 / _unitsLength.Factor ^ 3
        ' KPer divides values per volume and tabType divides values per area, because one is the
        ' force factor over the cube of the length factor and the other over its square. For
        ' example, a force factor of 2 and a length factor of 0.5 give KPer = 2 / 0.125 = 16 and
        ' tabType = 2 / 0.25 = 8. The "/ 1" changes nothing.
        tabType = _unitsForce.Factor / 1 / _unitsLength.Factor ^ 2

        ' Points are visited in the order LoadPleInput added them, so a From point always comes
        ' directly after its To point.
        For Each point As SoilPoint In _soilPoints

            For Each table As InputTable In [Enum].GetValues(GetType(InputTable))

                ' The point type decides the row and the column suffix. At and To points start a
                ' new row with suffix "1". A From point reuses the previous row with suffix "2".
                Select Case point.SoilPointType
                    Case EnumSoilPointType.AtPipePoint, EnumSoilPointType.ToPipePoint
                        resultRow = resultTables("di_" + table.ToString).NewRow()

                        ' TGL_TXT carries the pipe-point name. Only the first half sets it, so a
                        ' split point shares one name.
                        resultRow("TGL_TXT") = point.PipePoint.Name
                        ident = "1"

                    Case EnumSoilPointType.FromPipePoint
                        '  ' Grab the row that includes ID1 data so it can be modified
                        If resultTables("di_" + table.ToString).Rows.Count = 0 Then
                            ' Returning here ends all of PutResults. Tables handled earlier keep
                            ' what has already been written.
                            MsgBox("Fatal error: Jump in soilPoint without values before jump")
                            Return
                        Else
                            Try
                                ' The last row of the table is the one just appended for the
                                ' preceding To point, because new rows are always added after the
                                ' ones marked Deleted.
                                resultRow = resultTables("di_" + table.ToString).Rows(resultTables("di_" + table.ToString).Rows.Count - 1)
                            Catch
                                MsgBox("Error: problems saving jump value for table " & table.ToString)
                                ' A Nothing row makes the If below skip this table for this point,
                                ' so the "2" columns stay empty.
                                resultRow = Nothing
                            End Try
                        End If
                        ident = "2"

                    Case Else
                        ' Any other point type writes nothing for any table.
                        resultRow = Nothing
                        ident = Nothing
                End Select

                ' Every branch below writes through SetData, so the ident decides the target
                ' column and whether a "2" value is stored.
                If Not IsNothing(resultRow) Then

                    Select Case table
                        ' When the point's indexed value for this table is 0, a plain 0 is
                        ' written. Otherwise the calculated KLH is divided by KPer and rounded.
                        Case InputTable.KLH
                            If point(table) = 0 Then
                                ' ' Don't sig fig a real 0
                                SetData(resultRow, "KLH", ident, 0)
                            Else
                                ' For example, a CalcSoilKLH of 12345.678 with a KPer of 16 gives
                                ' 771.604875, which SigFig rounds to 771.60.
                                SetData(resultRow, "KLH", ident, SigFig(point.CalcSoilKLH / KPer, _sf_))

                            End If
                        Case InputTable.KLS
                            ' Vertical pipe points reuse the KLH value in the KLS column.
                            If point.PipePoint.IsVertical Then
                                If point(table) = 0 Then
                                    ' ' Don't sig fig a real 0
                                    SetData(resultRow, "KLS", ident, 0)
                                Else
                                    SetData(resultRow, "KLS", ident, SigFig(point.CalcSoilKLH / KPer, _sf_))
                                End If
                            Else
                                ' Non-vertical points have no zero check. SigFig returns 0 for a
                                ' zero input, so the result is the same.
                                SetData(resultRow, "KLS", ident, SigFig(point.CalcSoilKLS / KPer, _sf_))
                            End If
                        Case InputTable.KLT
                            ' specificy just for shared fields
                            Select Case GeneralParameters.NENVersion
                                ' Only versions 1 and 2 write KLT values. Under Original the row
                                ' is still added with no KLT value and is removed after the loop.
                                Case NEN3650.Update2017, NEN3650.Update2020
                                    ' The order of the tests matters. Vertical first (KLH), then
                                    ' zero, then Boring or HDD (KLS), and any other installation
                                    ' method falls through to KLT.
                                    If point.PipePoint.IsVertical Then
                                        If point(table) = 0 Then
                                            ' ' Don't sig fig a real 0
                                            SetData(resultRow, "KLT", ident, 0)
                                        Else
                                            SetData(resultRow, "KLT", ident, SigFig(point.CalcSoilKLH / KPer, _sf_))
                                        End If
                                    ElseIf point(table) = 0 Then
                                        ' ' Don't sig fig a real 0
                                        SetData(resultRow, "KLT", ident, 0)

                                    ElseIf point.InstallationMethod = EnumInstallationMethod.Boring Or point.InstallationMethod = EnumInstallationMethod.HDD Then

                                        ' Bored and HDD installations store the KLS value as KLT.
                                        ' Or evaluates both comparisons, which gives the same
                                        ' result here.
                                        SetData(resultRow, "KLT", ident, SigFig(point.CalcSoilKLS / KPer, _sf_))
                                    Else
                                        ' Only non-vertical, non-zero points installed by other
                                        ' methods reach the true KLT value.
                                        SetData(resultRow, "KLT", ident, SigFig(point.CalcSoilKLT / KPer, _sf_))

                                    End If
                            End Select
                        ' Friction is per area, so it is divided by tabType.
                        Case InputTable.F
                            If point(table) = 0 Then
                                ' ' Don't sig fig a real 0
                                SetData(resultRow, "F", ident, 0)
                            Else
                                ' Zero and non-zero inputs give the same result as the KLH case,
                                ' but with tabType as the divisor.
                                SetData(resultRow, "F", ident, SigFig(point.CalcSoilFriction / tabType, _sf_))
                            End If
                        Case InputTable.UF
                            If point(table) = 0 Then
                                ' ' Don't sig fig a real 0
                                SetData(resultRow, "UF", ident, 0)
                            Else
                                ' Divided only by the length factor, unlike every other table.
                                SetData(resultRow, "UF", ident, SigFig(point.CalcSoilUltimateFriction / _unitsLength.Factor, _sf_))
                            End If
                        ' For a vertical pipe, the horizontal resistance RH is used as RVS.
                        Case InputTable.RVS
                            If point.PipePoint.IsVertical Then
                                If point(table) = 0 Then
                                    ' ' Don't sig fig a real 0
                                    SetData(resultRow, "RVS", ident, 0)
                                Else
                                    SetData(resultRow, "RVS", ident, SigFig(point.CalcSoilRH / tabType, _sf_))
                                End If

                            ElseIf point(table) = 0 Then
                                ' ' Don't sig fig a real 0
                                SetData(resultRow, "RVS", ident, 0)

                            Else
                                ' Non-vertical, non-zero points get the calculated RVS.
                                SetData(resultRow, "RVS", ident, SigFig(point.CalcSoilRVS / tabType, _sf_))
                            End If

                        ' Same layout as RVS. Non-vertical points may instead get the smaller of
                        ' the reduced and the normal RVT.
                        Case InputTable.RVT
                            If point.PipePoint.IsVertical Then
                                If point(table) = 0 Then
                                    ' ' Don't sig fig a real 0
                                    SetData(resultRow, "RVT", ident, 0)
                                Else
                                    ' Changed by PLE 3.5.2.0 August 11, 2006 for vertical beam through muddy soil
                                    SetData(resultRow, "RVT", ident, SigFig(point.CalcSoilRH / tabType, _sf_))
                                End If

                            ElseIf point(table) = 0 Then
                                ' ' Don't sig fig a real 0
                                SetData(resultRow, "RVT", ident, 0)

                            ElseIf point.UseReducedRVT Then
                                ' The reduced value can only lower the result. For example, a
                                ' reduced RVT of 40 and a normal RVT of 55 give 40 / tabType.
                                SetData(resultRow, "RVT", ident, SigFig(Math.Min(point.CalcSoilReducedRVT, point.CalcSoilRVT) / tabType, _sf_))

                            Else
                                ' Non-vertical, non-zero points with no reduction get the plain
                                ' RVT.
                                SetData(resultRow, "RVT", ident, SigFig(point.CalcSoilRVT / tabType, _sf_))
                            End If
                        ' RH has no vertical special case.
                        Case InputTable.RH
                            If point(table) = 0 Then
                                ' ' Don't sig fig a real 0
                                SetData(resultRow, "RH", ident, 0)
                            Else
                                SetData(resultRow, "RH", ident, SigFig(point.CalcSoilRH / tabType, _sf_))
                            End If
                        ' Written to the NB columns. Vertical points and zero values both give 0.
                        ' Otherwise a Neutral SoilNB uses CalcSoilNB and any other setting uses
                        ' CalcSoilRB.
                        Case InputTable.SOILNB
                            If point.PipePoint.IsVertical Or point(table) = 0 Then
                                ' ' Don't sig fig a real 0
                                SetData(resultRow, "NB", ident, 0)
                            ElseIf point.SoilNB = EnumSoilNB.Neutral Then
                                SetData(resultRow, "NB", ident, SigFig(point.CalcSoilNB / tabType, _sf_))
                            Else
                                SetData(resultRow, "NB", ident, SigFig(point.CalcSoilRB / tabType, _sf_))
                            End If
                        ' Reached only if InputTable gains a member that has no branch above.
                        Case Else
                            Throw New Exception("Error: unknown table " & table.ToString)
                    End Select

                    ' SOILNB keeps its uncertainty in its own UNCF column, which goes through
                    ' SetData like the values. Its LOADF is always 1.
                    If table = InputTable.SOILNB Then
                        ' Declared by inference from the point's indexer. The If converts it to a
                        ' Boolean, so a zero value writes no UNCF.
                        Dim uncf = point(table)
                        If uncf Then
                            SetData(resultRow, "UNCF", ident, SigFig(uncf, _sf_))
                        End If
                        SetData(resultRow, "LOADF", ident, 1) 'table input.loadf = 1
                    Else
                        ' KLT uncertainty is written only for versions 1 and 2, matching the KLT
                        ' values above.
                        If table = InputTable.KLT Then
                            ' The first half always writes. A second half writes only when neither
                            ' uncertainty column has been filled yet on the shared row.
                            If ident = "1" OrElse (ident = "2" AndAlso IsDBNull(resultRow("UNCF-H")) And IsDBNull(resultRow("UNCF-L"))) Then

                                Select Case GeneralParameters.NENVersion

                                    Case NEN3650.Update2017, NEN3650.Update2020
                                        Dim uncf = point(table)

                                        ' The manager's default property gives "H" or "L" for the
                                        ' table, and that picks which of the two columns receives
                                        ' the value.
                                        If GeneralParameters(table) = "H" Then
                                            If uncf Then
                                                resultRow("UNCF-H") = SigFig(uncf, _sf_)
                                            End If
                                        Else
                                            If uncf Then
                                                resultRow("UNCF-L") = SigFig(uncf, _sf_)
                                            End If
                                        End If
                                End Select
                            End If
                        Else
                            ' Every table other than KLT and SOILNB follows the same rule with no
                            ' version check.
                            If ident = "1" OrElse (ident = "2" AndAlso IsDBNull(resultRow("UNCF-H")) And IsDBNull(resultRow("UNCF-L"))) Then
                                Dim uncf = point(table)

                                ' Exactly one of UNCF-H or UNCF-L gets a value, chosen by the
                                ' current uncertainty category.
                                If GeneralParameters(table) = "H" Then
                                    If uncf Then
                                        resultRow("UNCF-H") = SigFig(uncf, _sf_)
                                    End If
                                Else
                                    If uncf Then
                                        resultRow("UNCF-L") = SigFig(uncf, _sf_)
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ''// # for specific accuracy
                    If ident = "1" Then
                        ' VARAR is set from the first half only and is never set for UF or SOILNB.
                        If Not (table = InputTable.UF Or table = InputTable.SOILNB) Then
                            resultRow("VARAR") = GeneralParameters.HalfBandWidthAccuracy
                        End If
                    End If

                    ' Only first-half rows are added. Second-half changes go into a row that is
                    ' already in the table.
                    If ident = "1" Then resultTables("di_" + table.ToString).Rows.Add(resultRow)

                End If    '' // ident
            Next          '' // table
        Next              '// Soilpoint

        ' Under Original, the KLT rows added in this run are removed again, so the table keeps
        ' only the rows marked Deleted earlier.
        Select Case GeneralParameters.NENVersion
            Case NEN3650.Original
                ' // remove invalid rows
                Dim rows = resultTables("di_KLT").Select
                ' The rows are copied into an array by Select before the loop, so removing them
                ' from Rows does not disturb the enumeration.
                For Each row As DataRow In rows
                    ' Remove on an Added row takes it out completely. Rows in the Deleted state
                    ' are not touched.
                    If row.RowState = DataRowState.Added Then resultTables("di_KLT").Rows.Remove(row)
                Next
            Case NEN3650.Update2017, NEN3650.Update2020
                ' do nothing, we want to save both value for KLT (RVT < or > F)
        End Select

    End Sub

    ''' <summary>
    ''' Writes the value to colName followed by "1" or "2". For example, KLH1 = 771.6 with a second
    ''' value of 771.6 leaves KLH2 empty, while 800 stores 800 in KLH2.
    ''' </summary>
    Private Sub SetData(row As DataRow, colName As String, colAdd As String, value As Double)
        If colAdd = "2" Then
            '//line2 only gets a value when it differs from the value on line1
            If C2Dbl(row(colName & "1")) <> value Then row(colName & colAdd) = value
        Else
            row(colName & colAdd) = value
        End If
    End Sub

    ''' <summary>
    ''' Refills every "do_" table named after a WizardTable member. The tables are layer, profile
    ''' and layer-stack listings taken straight from the data, per-point tables with calculated
    ''' intermediate values, and a question and answer listing. Each member is handled in enum
    ''' order.
    ''' </summary>
    Public Sub PutWizardData(ByRef wizardTables As Dictionary(Of String, DataTable))

        Dim resultRow As DataRow
        Dim KPer As Double
        Dim lengthMult As Double
        Dim tabType As Double

        ' All tables are checked before any is cleared, so a missing table stops the method before
        ' any data is lost.
        For Each table As WizardTable In [Enum].GetValues(GetType(WizardTable))
            If Not wizardTables.ContainsKey("do_" & table.ToString) Then
                Throw New Exception("Error: unknown table do_" & table.ToString)
            End If
        Next

        ' Rows are only marked Deleted. Rows.Count still includes them afterwards.
        For Each table As WizardTable In [Enum].GetValues(GetType(WizardTable))
            For Each row As DataRow In wizardTables("do_" & table.ToString).Select
                row.Delete()
            Next
        Next

        ' dividing force based properties in the database by these values will
        ' make them the correct value
        KPer = _unitsForce.Factor / 1 / _unitsLength.Factor ^ 3
        ' KPer and tabType are the same divisors as in PutResults. lengthMult is the plain length
        ' factor.
        tabType = _unitsForce.Factor / 1 / _unitsLength.Factor ^ 2
        lengthMult = _unitsLength.Factor

        ' Each WizardTable member selects one branch. A member without a branch leaves its cleared
        ' table empty.
        For Each table As WizardTable In [Enum].GetValues(GetType(WizardTable))
            Select Case table
                '// SoilSoorten
                Case WizardTable.SLAYER
                    ' Only layers in use, sorted by layer_name.
                    For Each row As DataRow In _dataManagerSoilModel.GetMeData("x0_Layer").Select("useInProject=TRUE", "layer_name")
                        resultRow = wizardTables("do_" & table.ToString).NewRow

                        resultRow("LAYER") = row("layer_name").ToString
                        ' GetName returns the member name for the stored layer_type, or Nothing if
                        ' the number is not defined in EnumSoilType.
                        resultRow("TYPE") = [Enum].GetName(GetType(EnumSoilType), row("layer_type"))
                        ' UnitConvert with 1 and KPer divides by KPer. For example, 18 with a KPer
                        ' of 16 gives 1.125, and null or zero values pass through unchanged.
                        resultRow("GAMMA") = UnitConvert(row("gamma"), 1, KPer)
                        resultRow("GAMMASAT") = UnitConvert(row("gamma_sat"), 1, KPer)
                        resultRow("PHI") = row("phi")
                        resultRow("DELTA") = row("delta")
                        resultRow("C'") = UnitConvert(row("c'"), 1, tabType)
                        resultRow("CU") = UnitConvert(row("cu"), 1, tabType)
                        resultRow("FM") = row("fm")
                        resultRow("D*KVMIN") = UnitConvert(row("kvmin"), 1, tabType)
                        resultRow("MU") = row("mu")
                        resultRow("MUCOMPR") = row("mu_compr")
                        resultRow("G") = UnitConvert(row("G"), 1, tabType)
                        ' The layer's UF is divided by the length factor, as UF is in PutResults.
                        resultRow("UF") = UnitConvert(row("UF"), 1, _unitsLength.Factor)
                        resultRow("TEXT") = row("layer_description")
                        resultRow("E") = UnitConvert(row("E"), 1, tabType)
                        If IsDBNull(row("layer_subtype")) Then
                            ' A null subtype is looked up as -1. GetFriendlyName returns Nothing
                            ' when -1 is not a member of the enum.
                            resultRow("SUBTYPE") = GetFriendlyName(GetType(EnumSoilSubtype), -1)
                        Else
                            resultRow("SUBTYPE") = GetFriendlyName(GetType(EnumSoilSubtype), row("layer_subtype"))
                        End If
                        wizardTables("do_" & table.ToString).Rows.Add(resultRow)
                    Next
                Case WizardTable.SPROF
                    ' All profiles sorted by name. The Nothing filter means no filtering.
                    For Each row As DataRow In _dataManagerSoilModel.GetMeData("x0_Profile").Select(Nothing, "profile_name")
                        resultRow = wizardTables("do_" & table.ToString).NewRow

                        resultRow("PROFILE") = row("profile_name").ToString
                        ' A null fixedTop means the profile is not fixed, and TOP is then left
                        ' empty.
                        If IsDBNull(row("fixedTop")) Then
                            resultRow("FIXED") = "No"
                        Else
                            resultRow("FIXED") = "Yes"
                            resultRow("TOP") = UnitConvert(row("fixedTop"), 1, _unitsLength.Factor)
                        End If
                        resultRow("TEXT") = row("profile_description")
                        wizardTables("do_" & table.ToString).Rows.Add(resultRow)
                    Next

                '// SoilSoortenOpbouw
                Case WizardTable.SPRLAY
                    ' One row per layer of each profile, with profiles in name order.
                    For Each profile As DataRow In _dataManagerSoilModel.GetMeData("x0_Profile").Select(Nothing, "profile_name")
                        ' The filter is built by string concatenation of the profile id, and the
                        ' layers are sorted by layer_order.
                        Dim profileLayerRows = _dataManagerSoilModel.GetMeData("x0_ProfileLayers").Select("profile_id=" & profile("profile_id"), "layer_order")
                        ' When the first sorted order is negative the array is reversed. For
                        ' example, orders -3, -2, -1 become -1, -2, -3. An empty array and a null
                        ' first order are left as they are.
                        If profileLayerRows.GetUpperBound(0) >= 0 AndAlso
                          Not IsDBNull(profileLayerRows(0)("layer_order")) AndAlso
                          profileLayerRows(0)("layer_order") < 0 Then
                            Array.Reverse(profileLayerRows)
                        End If
                        For rowLayers As Integer = 0 To profileLayerRows.GetUpperBound(0)
                            ' The layer name comes from the parent row reached through the named
                            ' relation.
                            Dim row = profileLayerRows(rowLayers).GetParentRow("x0_Layer_x0_ProfileLayers")
                            resultRow = wizardTables("do_" & table.ToString).NewRow

                            resultRow("PROFILE") = profile("profile_name").ToString
                            resultRow("LAYER") = row("layer_name").ToString
                            ' The layer height is divided by the length factor.
                            resultRow("HEIGHT") = UnitConvert(profileLayerRows(rowLayers)("layer_height"), 1, _unitsLength.Factor)
                            wizardTables("do_" & table.ToString).Rows.Add(resultRow)
                        Next
                    Next

                '// SoilLocaties
                Case WizardTable.SLOC
                    ' One row per pipe point, the same pairing as in PutResults. A From point
                    ' fills the "2" columns of the row added for the To point before it.
                    For Each point As SoilPoint In _soilPoints

                        Select Case point.SoilPointType
                            Case EnumSoilPointType.AtPipePoint, EnumSoilPointType.ToPipePoint
                                resultRow = wizardTables("do_" & table.ToString).NewRow
                                resultRow("IDENT") = point.PipePoint.Name
                                resultRow("PROFILE" & "1") = point.SoilProfile.Name
                                resultRow("SOILNB" & "1") = [Enum].GetName(GetType(EnumSoilNB), point.SoilNB)
                                resultRow("INSTALL" & "1") = [Enum].GetName(GetType(EnumInstallationMethod), point.InstallationMethod)
                                resultRow("DEFORM" & "1") = [Enum].GetName(GetType(EnumDeformationSpeed), point.DeformationSpeed)
                                wizardTables("do_" & table.ToString).Rows.Add(resultRow)

                            Case EnumSoilPointType.FromPipePoint
                                ' Takes the last row as the To point's row. This relies on
                                ' LoadPleInput's order and has no empty-table check.
                                resultRow = wizardTables("do_" & table.ToString).Rows(wizardTables("do_" & table.ToString).Rows.Count - 1)

                                resultRow("PROFILE" & "2") = point.SoilProfile.Name
                                resultRow("SOILNB" & "2") = [Enum].GetName(GetType(EnumSoilNB), point.SoilNB)
                                resultRow("INSTALL" & "2") = [Enum].GetName(GetType(EnumInstallationMethod), point.InstallationMethod)
                                resultRow("DEFORM" & "2") = [Enum].GetName(GetType(EnumDeformationSpeed), point.DeformationSpeed)

                        End Select
                    Next

                ' At points use the plain name. A split point with a name shorter than 8
                ' characters gets two rows, "b" for To and "a" for From, so "P12" becomes "P12b"
                ' and "P12a". With a longer name only the To half gets a row, under the plain
                ' name.
                Case WizardTable.SLEVELS
                    ' Any exception ends this table's loop with no message. Rows added before it
                    ' stay in the table.
                    Try
                        For Each point As SoilPoint In _soilPoints
                            If point.SoilPointType = EnumSoilPointType.AtPipePoint Then
                                resultRow = wizardTables("do_" & table.ToString).NewRow
                                resultRow("IDENT") = point.PipePoint.Name
                            Else
                                If point.PipePoint.Name.Length < 8 Then
                                    resultRow = wizardTables("do_" & table.ToString).NewRow
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow("IDENT") = point.PipePoint.Name & "b"
                                    Else
                                        resultRow("IDENT") = point.PipePoint.Name & "a"
                                    End If
                                Else
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow = wizardTables("do_" & table.ToString).NewRow
                                        resultRow("IDENT") = point.PipePoint.Name
                                    Else
                                        resultRow = Nothing
                                    End If
                                End If
                            End If

                            If Not IsNothing(resultRow) Then

                                ' Diameter and heights are lengths, so they are divided by
                                ' lengthMult.
                                resultRow("DIAMETER") = SigFig(point.PipePoint.Diameter / lengthMult, _sf_)

                                resultRow("H") = SigFig(point.HeightSoilGroundPipetop / lengthMult, _sf_)
                                ' The optional heights are written only when the point has them.
                                ' Otherwise the columns stay null.
                                If point.HeightSoilGroundFreaticArea IsNot Nothing Then resultRow("H1") = SigFig(point.HeightSoilGroundFreaticArea / lengthMult, _sf_)
                                If point.HeightSoilFreaticAreaPipetop IsNot Nothing Then resultRow("H2") = SigFig(point.HeightSoilFreaticAreaPipetop / lengthMult, _sf_)
                                ' Weights per volume are divided by KPer.
                                resultRow("GAMMA") = SigFig(point.GammaAverage / KPer, _sf_)

                                If point.GammaAverageFromPipeAxis IsNot Nothing Then resultRow("GAMav") = SigFig(point.GammaAverageFromPipeAxis / KPer, _sf_)
                                If point.GammaAboveFreatic IsNot Nothing Then resultRow("GAM1") = SigFig(point.GammaAboveFreatic / KPer, _sf_)
                                If point.GammaBelowFreatic IsNot Nothing Then resultRow("GAM2") = SigFig(point.GammaBelowFreatic / KPer, _sf_)
                                If point.GammaBelowPipe IsNot Nothing Then resultRow("GAM0") = SigFig(point.GammaBelowPipe / KPer, _sf_)

                                wizardTables("do_" & table.ToString).Rows.Add(resultRow)
                            End If

                        Next
                    Catch ex As Exception
                    End Try

                ' Uses the same IDENT scheme as SLEVELS. A point without a sand height to the pipe
                ' bottom still gets a row that holds only IDENT.
                Case WizardTable.SHORSAND
                    Try
                        For Each point As SoilPoint In _soilPoints
                            If point.SoilPointType = EnumSoilPointType.AtPipePoint Then
                                resultRow = wizardTables("do_" & table.ToString).NewRow
                                resultRow("IDENT") = point.PipePoint.Name
                            Else
                                If point.PipePoint.Name.Length < 8 Then
                                    resultRow = wizardTables("do_" & table.ToString).NewRow
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow("IDENT") = point.PipePoint.Name & "b"
                                    Else
                                        resultRow("IDENT") = point.PipePoint.Name & "a"
                                    End If
                                Else
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow = wizardTables("do_" & table.ToString).NewRow
                                        resultRow("IDENT") = point.PipePoint.Name
                                    Else
                                        resultRow = Nothing
                                    End If
                                End If
                            End If

                            If Not IsNothing(resultRow) Then

                                If point.HeightSandGroundPipebottom IsNot Nothing Then
                                    resultRow("SIG-kv") = SigFig(point.SigmaK / tabType, _sf_)
                                    ' The dimensionless factors are rounded but not
                                    ' unit-converted. Each one is asked for the sand soil type.
                                    resultRow("Kq") = SigFig(point.Kq(EnumSoilType.Sand), _sf_)
                                    resultRow("alfa-q") = SigFig(point.Aq(EnumSoilType.Sand), _sf_)
                                    resultRow("Kq0") = SigFig(point.Kq0(EnumSoilType.Sand), _sf_)
                                    resultRow("Kq~") = SigFig(point.Kqo(EnumSoilType.Sand), _sf_)
                                    resultRow("Nc") = SigFig(point.Nc(EnumSoilType.Sand), _sf_)
                                    resultRow("dc~") = SigFig(point.dco(EnumSoilType.Sand), _sf_)
                                    resultRow("qhe") = SigFig(point.CalcSoilRH / tabType, _sf_)
                                    resultRow("phi") = SigFig(point.PhiAroundPipe, _sf_)
                                End If

                                wizardTables("do_" & table.ToString).Rows.Add(resultRow)
                            End If
                        Next

                    Catch ex As Exception
                    End Try

                ' Uses the same IDENT scheme. Undrained values are written in every version, and
                ' drained cohesion factors only in versions 1 and 2.
                Case WizardTable.SHORCLAY
                    Try
                        For Each point As SoilPoint In _soilPoints
                            If point.SoilPointType = EnumSoilPointType.AtPipePoint Then
                                resultRow = wizardTables("do_" & table.ToString).NewRow
                                resultRow("IDENT") = point.PipePoint.Name
                            Else
                                If point.PipePoint.Name.Length < 8 Then
                                    resultRow = wizardTables("do_" & table.ToString).NewRow
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow("IDENT") = point.PipePoint.Name & "b"
                                    Else
                                        resultRow("IDENT") = point.PipePoint.Name & "a"
                                    End If
                                Else
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow = wizardTables("do_" & table.ToString).NewRow
                                        resultRow("IDENT") = point.PipePoint.Name
                                    Else
                                        resultRow = Nothing
                                    End If
                                End If
                            End If

                            If Not IsNothing(resultRow) Then

                                If point.HeightClayGroundPipebottom IsNot Nothing Then
                                    resultRow("SIG-kv") = SigFig(point.SigmaK / tabType, _sf_)

                                    ' Versions 1 and 2 also need a drained cohesion before the
                                    ' drained factors are written.
                                    If GeneralParameters.NENVersion >= NEN3650.Update2017 Then
                                        'PLE average clay not used (n.a.)
                                        If point.CohesionDrainedGroundPipebottom IsNot Nothing Then
                                            resultRow("Kq") = SigFig(point.Kq(EnumSoilType.Clay), _sf_)
                                            resultRow("alfa-q") = SigFig(point.Aq(EnumSoilType.Clay), _sf_)
                                            resultRow("Kq0") = SigFig(point.Kq0(EnumSoilType.Clay), _sf_)
                                            resultRow("Kq~") = SigFig(point.Kqo(EnumSoilType.Clay), _sf_)
                                            resultRow("Nc") = SigFig(point.Nc(EnumSoilType.Clay), _sf_)
                                            resultRow("dc~") = SigFig(point.dco(EnumSoilType.Clay), _sf_)

                                            resultRow("c") = SigFig(point.CohesionDrainedGroundPipebottom / tabType, _sf_)
                                        End If
                                    End If

                                    ' The undrained block depends only on the undrained cohesion
                                    ' being present.
                                    If point.CohesionUndrainedGroundPipebottom IsNot Nothing Then
                                        resultRow("alfa") = SigFig(point.Alpha, _sf_)
                                        resultRow("Kcu") = SigFig(point.Kc, _sf_)
                                        resultRow("cu") = SigFig(point.CohesionUndrainedGroundPipebottom / tabType, _sf_)
                                    End If
                                    ' qhe is written whenever there is a clay height to the pipe
                                    ' bottom.
                                    resultRow("qhe") = SigFig(point.CalcSoilRH / tabType, _sf_)
                                End If

                                wizardTables("do_" & table.ToString).Rows.Add(resultRow)
                            End If
                        Next

                    Catch ex As Exception
                    End Try

                ' Uses the same IDENT scheme. The vertical sand values are written only when there
                ' is a sand height one diameter below the axis.
                Case WizardTable.SVERSAND
                    Try
                        For Each point As SoilPoint In _soilPoints
                            If point.SoilPointType = EnumSoilPointType.AtPipePoint Then
                                resultRow = wizardTables("do_" & table.ToString).NewRow
                                resultRow("IDENT") = point.PipePoint.Name
                            Else
                                If point.PipePoint.Name.Length < 8 Then
                                    resultRow = wizardTables("do_" & table.ToString).NewRow
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow("IDENT") = point.PipePoint.Name & "b"
                                    Else
                                        resultRow("IDENT") = point.PipePoint.Name & "a"
                                    End If
                                Else
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow = wizardTables("do_" & table.ToString).NewRow
                                        resultRow("IDENT") = point.PipePoint.Name
                                    Else
                                        resultRow = Nothing
                                    End If
                                End If
                            End If

                            If Not IsNothing(resultRow) Then

                                If point.HeightSandPipeaxis1DBelow IsNot Nothing Then

                                    resultRow("qn") = SigFig(point.CalcSoilNB / tabType, _sf_)
                                    If point.GammaAverageFromPipeAxis IsNot Nothing Then resultRow("GAMav") = SigFig(point.GammaAverageFromPipeAxis / KPer, _sf_)
                                    resultRow("Ny") = SigFig(point.Nj(EnumSoilType.Sand), _sf_)
                                    resultRow("D") = SigFig(point.PipePoint.Diameter / lengthMult, _sf_)
                                    resultRow("Nq") = SigFig(point.Nq(EnumSoilType.Sand), _sf_)
                                    resultRow("Sq") = SigFig(point.Sq(EnumSoilType.Sand), _sf_)
                                    resultRow("dq") = SigFig(point.dq(EnumSoilType.Sand), _sf_)
                                    resultRow("phi0") = SigFig(point.PhiSandPipeaxis1DBelow, _sf_)
                                    ' H* is the cover height plus half the diameter. For example,
                                    ' 1.2 + 0.5 × 0.4 = 1.4, divided by lengthMult.
                                    resultRow("H*") = SigFig((point.HeightSoilGroundPipetop + 0.5 * point.PipePoint.Diameter) / lengthMult, _sf_)
                                    resultRow("Pwe") = SigFig(point.CalcSoilRVS / tabType, _sf_)
                                End If
                                wizardTables("do_" & table.ToString).Rows.Add(resultRow)

                            End If
                        Next

                    Catch ex As Exception
                    End Try

                ' Uses the same IDENT scheme. Drained clay values need versions 1 or 2, and
                ' undrained values need only the undrained cohesion.
                Case WizardTable.SVERCLAY
                    Try
                        For Each point As SoilPoint In _soilPoints
                            If point.SoilPointType = EnumSoilPointType.AtPipePoint Then
                                resultRow = wizardTables("do_" & table.ToString).NewRow
                                resultRow("IDENT") = point.PipePoint.Name
                            Else
                                If point.PipePoint.Name.Length < 8 Then
                                    resultRow = wizardTables("do_" & table.ToString).NewRow
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow("IDENT") = point.PipePoint.Name & "b"
                                    Else
                                        resultRow("IDENT") = point.PipePoint.Name & "a"
                                    End If
                                Else
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow = wizardTables("do_" & table.ToString).NewRow
                                        resultRow("IDENT") = point.PipePoint.Name
                                    Else
                                        resultRow = Nothing
                                    End If
                                End If
                            End If

                            If Not IsNothing(resultRow) Then

                                If point.HeightClayPipeaxis1DBelow IsNot Nothing Then

                                    resultRow("qn") = SigFig(point.CalcSoilNB / tabType, _sf_)
                                    If point.GammaAverageFromPipeAxis IsNot Nothing Then
                                        resultRow("GAMav") = SigFig(point.GammaAverageFromPipeAxis / KPer, _sf_)
                                    End If

                                    ' Original writes no drained values here, just as in SHORCLAY.
                                    If GeneralParameters.NENVersion >= NEN3650.Update2017 Then
                                        If point.CohesionDrained1DBelow IsNot Nothing Then
                                            resultRow("Ny") = SigFig(point.Nj(EnumSoilType.Clay), _sf_)
                                            resultRow("D") = SigFig(point.PipePoint.Diameter / lengthMult, _sf_)
                                            resultRow("Nq") = SigFig(point.Nq(EnumSoilType.Clay), _sf_)
                                            resultRow("Sq") = SigFig(point.Sq(EnumSoilType.Clay), _sf_)
                                            resultRow("dq") = SigFig(point.dq(EnumSoilType.Clay), _sf_)
                                            resultRow("phi0") = SigFig(point.PhiDrainedClayPipeaxis1DBelow, _sf_)
                                            resultRow("c") = SigFig(point.CohesionDrained1DBelow / tabType, _sf_)
                                            resultRow("H*") = SigFig((point.HeightSoilGroundPipetop + 0.5 * point.PipePoint.Diameter) / lengthMult, _sf_)
                                        End If
                                    End If

                                    ' Sc and dc are rounded without unit conversion.
                                    If point.CohesionUndrained1DBelow IsNot Nothing Then
                                        resultRow("cu0") = SigFig(point.CohesionUndrained1DBelow / tabType, _sf_)
                                        resultRow("Sc") = SigFig(point.Sc, _sf_)
                                        resultRow("dc") = SigFig(point.dc, _sf_)
                                    End If
                                    ' Pwe is written whenever the clay height below the axis
                                    ' exists, whatever the version.
                                    resultRow("Pwe") = SigFig(point.CalcSoilRVS / tabType, _sf_)
                                End If
                                wizardTables("do_" & table.ToString).Rows.Add(resultRow)

                            End If
                        Next

                    Catch ex As Exception
                    End Try

                ' Every point gets its own row. To and From halves get " (before)" and " (after)"
                ' suffixes with no name-length rule.
                Case WizardTable.SSTIF
                    Try
                        For Each point As SoilPoint In _soilPoints
                            Select Case point.SoilPointType
                                Case EnumSoilPointType.AtPipePoint
                                    resultRow = wizardTables("do_" & table.ToString).NewRow
                                    resultRow("IDENT") = point.PipePoint.Name
                                Case EnumSoilPointType.ToPipePoint
                                    resultRow = wizardTables("do_" & table.ToString).NewRow
                                    resultRow("IDENT") = point.PipePoint.Name & " (before)"
                                Case EnumSoilPointType.FromPipePoint
                                    resultRow = wizardTables("do_" & table.ToString).NewRow
                                    resultRow("IDENT") = point.PipePoint.Name & " (after)"
                                Case Else
                                    resultRow = Nothing
                            End Select

                            If Not IsNothing(resultRow) Then

                                ' Version 2 writes zmax and kvtop only for a non-zero KLT. Version
                                ' 1 writes kvtop even when KLT is zero, and Original writes
                                ' neither.
                                If GeneralParameters.NENVersion = NEN3650.Update2020 Then

                                    If point.HeightSandPipeaxis1DBelow IsNot Nothing OrElse
                                       point.HeightClayPipeaxis1DBelow IsNot Nothing Then
                                        ' E0 and E both come from GetErealForDepth. E0 uses the
                                        ' lower of ground level and the z coordinate together with
                                        ' the level one diameter below the pipe top. E uses ground
                                        ' level and the pipe top.
                                        resultRow("E0") = SigFig(point.GetErealForDepth(Math.Min(point.PipePoint.GLevel, point.PipePoint.ZCoordinate),
                                                                                       (point.PipePoint.ZTop - point.PipePoint.Diameter),
                                                                                       (point.PipePoint.ZTop - point.PipePoint.Diameter),
                                                                                       0) / tabType, _sf_)
                                        resultRow("E") = SigFig(point.GetErealForDepth(point.PipePoint.GLevel, point.PipePoint.ZTop,
                                                                                       point.PipePoint.ZTop, 0) / tabType, _sf_)
                                    End If

                                    ' The non-zero check also keeps the zmax division below from
                                    ' dividing by zero.
                                    If point.CalcSoilKLT <> 0 Then
                                        If point.InstallationMethod = EnumInstallationMethod.Boring Or point.InstallationMethod = EnumInstallationMethod.HDD Then
                                            'dimensions:  m = [kN/m2] * [m]  / [kN/m3] * [m] = [m]
                                            resultRow("zmax") = DBNull.Value
                                            ' Bored and HDD installations get null zmax and null
                                            ' kvtop in version 2.
                                            resultRow("kvtop") = DBNull.Value
                                        Else
                                            'dimensions:  m = [kN/m1] / [kN/m3] * [m] = [m]
                                            Dim r As Double = point.CalcSoilRVT
                                            ' As in the RVT result, the reduced value applies only
                                            ' when it is smaller.
                                            If point.UseReducedRVT Then
                                                r = Math.Min(point.CalcSoilReducedRVT, r)
                                            End If
                                            ' For example, r = 50, KLT = 1000 and lengthMult = 1
                                            ' give zmax = 0.05.
                                            resultRow("zmax") = SigFig(r / point.CalcSoilKLT / lengthMult, _sf_)
                                            resultRow("kvtop") = SigFig(point.CalcSoilKLT / KPer, _sf_)
                                        End If
                                    End If


                                ElseIf GeneralParameters.NENVersion = NEN3650.Update2017 Then
                                    ' Version 1 writes E0 and E the same way as version 2.
                                    If point.HeightSandPipeaxis1DBelow IsNot Nothing OrElse
                                       point.HeightClayPipeaxis1DBelow IsNot Nothing Then
                                        resultRow("E0") = SigFig(point.GetErealForDepth(Math.Min(point.PipePoint.GLevel, point.PipePoint.ZCoordinate),
                                                                                       (point.PipePoint.ZTop - point.PipePoint.Diameter),
                                                                                       (point.PipePoint.ZTop - point.PipePoint.Diameter),
                                                                                       0) / tabType, _sf_)
                                        resultRow("E") = SigFig(point.GetErealForDepth(point.PipePoint.GLevel, point.PipePoint.ZTop,
                                                                                       point.PipePoint.ZTop, 0) / tabType, _sf_)
                                    End If
                                    ' zmax is null for Boring or HDD, and otherwise the lower RVT
                                    ' divided by KLT and lengthMult. kvtop is written after this
                                    ' block even when KLT is 0.
                                    If point.CalcSoilKLT <> 0 Then
                                        Dim lowRVT As Double
                                        If point.UseReducedRVT Then
                                            lowRVT = Math.Min(point.CalcSoilReducedRVT, point.CalcSoilRVT)
                                        Else
                                            lowRVT = point.CalcSoilRVT
                                        End If
                                        'zmax-low has meaning only for boring, legacy issue in drilling too (zmax-low field is ignored when using the drilling method in ple)
                                        If point.InstallationMethod = EnumInstallationMethod.Boring Or point.InstallationMethod = EnumInstallationMethod.HDD Then
                                            'dimensions:  m = [kN/m2] * [m]  / [kN/m3] ] / [m] = [m]
                                            resultRow("zmax") = DBNull.Value
                                        Else
                                            'dimensions:  m = [kN/m1] / [kN/m3] ] / [m] = [m]
                                            resultRow("zmax") = SigFig(lowRVT / point.CalcSoilKLT / lengthMult, _sf_)
                                        End If
                                    End If
                                    'dimensions:  [kN/m3]
                                    resultRow("kvtop") = SigFig(point.CalcSoilKLT / KPer, _sf_)
                                End If

                                ' kv1 is written for every version, including Original.
                                resultRow("kv1") = SigFig(point.CalcSoilKLS / KPer, _sf_)

                                If point.HeightSandPipeaxis1DBelow IsNot Nothing OrElse
                                   point.HeightClayPipeaxis1DBelow IsNot Nothing Then
                                    ' mu needs a sand or clay height below the axis. labda, m and
                                    ' kvS are added only for bored or HDD points in versions 1 and
                                    ' 2.
                                    resultRow("mu") = SigFig(point.MuAbovePipetop, _sf_)
                                    If GeneralParameters.NENVersion >= NEN3650.Update2017 Then
                                        If (point.InstallationMethod = EnumInstallationMethod.Boring OrElse
                                           point.InstallationMethod = EnumInstallationMethod.HDD) Then
                                            ' labda is multiplied by lengthMult, not divided.
                                            resultRow("labda") = SigFig(point.labda * lengthMult, _sf_)
                                            resultRow("m") = SigFig(point.m, _sf_)
                                            resultRow("kvS") = SigFig(point.CalcSoilKLS / KPer, _sf_)
                                        End If
                                    End If
                                End If
                                wizardTables("do_" & table.ToString).Rows.Add(resultRow)
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                ' Uses the same IDENT scheme as SLEVELS. The values need both G and phi down to
                ' the pipe axis.
                Case WizardTable.SDOME
                    Try
                        For Each point As SoilPoint In _soilPoints
                            If point.SoilPointType = EnumSoilPointType.AtPipePoint Then
                                resultRow = wizardTables("do_" & table.ToString).NewRow
                                resultRow("IDENT") = point.PipePoint.Name
                            Else
                                If point.PipePoint.Name.Length < 8 Then
                                    resultRow = wizardTables("do_" & table.ToString).NewRow
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow("IDENT") = point.PipePoint.Name & "b"
                                    Else
                                        resultRow("IDENT") = point.PipePoint.Name & "a"
                                    End If
                                Else
                                    If point.SoilPointType = EnumSoilPointType.ToPipePoint Then
                                        resultRow = wizardTables("do_" & table.ToString).NewRow
                                        resultRow("IDENT") = point.PipePoint.Name
                                    Else
                                        resultRow = Nothing
                                    End If
                                End If
                            End If

                            If Not IsNothing(resultRow) Then

                                If point.GGroundPipeaxis IsNot Nothing AndAlso point.PhiGroundPipeAxis IsNot Nothing Then
                                    resultRow("GAMa") = SigFig(point.GammaAverageFromPipeAxis / KPer, _sf_)
                                    resultRow("h") = SigFig(point.HeightSoilGroundPipetop / lengthMult, _sf_)
                                    resultRow("phi") = SigFig(point.PhiGroundPipeAxis, _sf_)
                                    resultRow("c") = SigFig(point.CohesionAccentGroundPipeAxis / tabType, _sf_)
                                    resultRow("G") = SigFig(point.GGroundPipeaxis / tabType, _sf_)
                                    ' Q is rounded only. Pf is written only when present.
                                    resultRow("Q") = SigFig(point.Q, _sf_)
                                    If point.Pf IsNot Nothing Then resultRow("Pf") = SigFig(point.Pf / tabType, _sf_)
                                    ' Unlike RVT in PutResults, this takes the minimum without
                                    ' checking UseReducedRVT.
                                    resultRow("Pfmax") = SigFig(Math.Min(point.CalcSoilReducedRVT, point.CalcSoilRVT) / tabType, _sf_)
                                End If

                                wizardTables("do_" & table.ToString).Rows.Add(resultRow)

                            End If
                        Next
                    Catch ex As Exception
                    End Try

                ' Lists every answer recorded for every question, ordered by question_id, with one
                ' row per answer.
                Case WizardTable.SSET
                    Dim rowAnswer As DataRow

                    '// questions
                    For Each row As DataRow In _dataManagerSoilModel.GetMeData("x0_Question").Select(Nothing, "question_id")

                        '// answers
                        For Each rowResultsChild As DataRow In row.GetChildRows("x0_Question_x0_QuestionResults")

                            '// the complete database record
                            rowAnswer = rowResultsChild.GetParentRow("x0_Answer_x0_QuestionResults")

                            resultRow = wizardTables("do_" & table.ToString).NewRow

                            ' Question 1 gets text generated for this table and the current units
                            ' instead of the stored question text.
                            If CInt(row("question_id")) = 1 Then
                                resultRow("PROPERTY") = TableDefaults.GetGeneratedText(table.ToString, 1, _unitsForce, _unitsLength)
                            Else
                                resultRow("PROPERTY") = row("question_text").ToString
                            End If
                            ' VB treats a string equal to Nothing as empty, so an empty
                            ' answer_text on the result row falls back to the linked answer's own
                            ' text.
                            If rowResultsChild("answer_text").ToString <> Nothing Then
                                resultRow("VALUE") = rowResultsChild("answer_text").ToString
                            Else
                                resultRow("VALUE") = rowAnswer("answer_text").ToString
                            End If


                            wizardTables("do_" & table.ToString).Rows.Add(resultRow)
                        Next

                    Next

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Returns value times fromFactor divided by toFactor, using late binding. When both factors
    ''' are 1, or the value is zero, non-numeric or DBNull, the value is returned unchanged.
    ''' </summary>
    Private Function UnitConvert(ByRef value As Object, ByVal fromFactor As Double, ByVal toFactor As Double) As Object
        If fromFactor = 1.0R AndAlso toFactor = 1.0R Then
            Return value
        ElseIf IsNumeric(value) AndAlso CDbl(value) <> 0 Then
            Return value * fromFactor / toFactor
        Else
            Return value
        End If
    End Function


    ''' <summary>
    ''' Formats a double using significant figures
    ''' </summary>
    ''' <param name="theValue">Double to be converted</param>
    ''' <param name="significantFigures">Number of significant figures</param>
    ''' <returns>Double</returns>
    Private Function SigFig(theValue As Double?, significantFigures As Integer) As Double

        ' A count below 1 returns the value without rounding.
        If significantFigures < 1 Then
            Return theValue.ToDouble()
        End If

        ' A missing value becomes 0, so callers can pass the point's optional properties straight
        ' in.
        If Not theValue.HasValue Then
            Return 0
        End If

        Dim number As Double = theValue.ToDouble()

        ' Can't take the log of 0
        If number = 0 Then
            ' Zero must be caught here, because Log10(0) is negative infinity.
            Return 0
        End If

        ' Take note of sign then work with absolute
        Dim numberSign As Integer
        If number < 0 Then
            numberSign = -1
        Else
            numberSign = 1
        End If
        ' For example, -0.0123456 with 3 figures: the absolute value has Floor(Log10) = -2, so
        ' shift = 10^-1. 0.123456 rounds to 0.123 and becomes -0.0123. Math.Round rounds halves to
        ' even, and the result is a binary double.
        number = System.Math.Abs(number)

        ' Set the decimal point at the start of value
        ' e.g. 234.5 would become 0.2345
        Dim shift As Double = 10 ^ (System.Math.Floor(Math.Log10(number)) + 1)

        ' Round to desired significant figures
        ' e.g. 0.2345 would become 0.23 if sf = 2
        ' then shift back
        ' e.g. 0.23 would become 23.00
        Return numberSign * System.Math.Round(number / shift, significantFigures) * shift
    End Function

    ''' <summary>
    ''' Rebuilds di_UNCER as a single row. Each InputTable except SOILNB gets a "U-" column holding
    ''' "H" or "L".
    ''' </summary>
    Public Sub PutUncertaintyAndAccuracy(ByRef resultTables As Dictionary(Of String, DataTable))
        Dim resultrow As DataRow
        Dim accurancy As String

        If Not resultTables.ContainsKey("di_UNCER") Then
            Throw New Exception("Error: could not find UNCER table")
        End If

        For Each row As DataRow In resultTables("di_UNCER").Select
            row.Delete()
        Next

        resultrow = resultTables("di_UNCER").NewRow
        For Each table As InputTable In [Enum].GetValues(GetType(InputTable))

            ' Reads the same default property that PutResults uses to choose UNCF-H or UNCF-L.
            accurancy = GeneralParameters(table)
            If table <> InputTable.SOILNB Then resultrow("U-" & table.ToString) = accurancy

        Next
        resultTables("di_UNCER").Rows.Add(resultrow)
    End Sub

    ''' <summary>
    ''' Sets the Status, and for filled tables the Toggle or change fields, of each table's row in
    ''' the table of tables. A result table that would be empty also gets a blank row.
    ''' </summary>
    Public Sub UpdateTableOfTables(ByRef resultTables As Dictionary(Of String, DataTable),
                                   ByRef wizardTables As Dictionary(Of String, DataTable),
                                   ByRef tableOfTables As DataTable)
        Dim rows() As DataRow

        If IsNothing(tableOfTables) Then
            Throw New Exception("Error: TableOfTables is missing")
        End If

        Try
            For Each table As InputTable In [Enum].GetValues(GetType(InputTable))
                ' Rows are matched by ShortName equal to the enum member name, without the prefix.
                rows = tableOfTables.Select("ShortName='" & table.ToString & "'")
                ' Every InputTable member needs a row here. Any exception inside the Try is
                ' replaced by the generic one at the end.
                If rows.GetUpperBound(0) < 0 Then
                    Throw New Exception("Error: Could not find TableOfTables row for table " & table.ToString)
                ElseIf _
                  resultTables("di_" & table.ToString).Rows.Count = 0 OrElse
                  (Not IsNothing(resultTables("di_" & table.ToString).GetChanges(DataRowState.Deleted)) AndAlso
                   resultTables("di_" & table.ToString).GetChanges(DataRowState.Deleted).Rows.Count = resultTables("di_" & table.ToString).Rows.Count) _
                    Then
                    ' value equal to modefication of row for each, UpdateActions delivers not realy a deleted row
                    ' if the row gets to re wipe the table and no other is added.
                    resultTables("di_" & table.ToString).Rows.Add()
                    ' An empty table, or one whose rows are all marked Deleted, gets a blank row
                    ' and status "E". For example, three rows all Deleted give a count of 3
                    ' against 3 deleted.
                    rows(0)("Status") = "E"
                Else
                    ' A table that still has live rows gets status "D" and Toggle "36".
                    rows(0)("Status") = "D"
                    rows(0)("Toggle") = "36"
                End If
            Next

            ' UNCER follows the same pattern, with Toggle "0" and no check for deleted rows.
            rows = tableOfTables.Select("ShortName='UNCER'")
            If rows.GetUpperBound(0) < 0 Then
                Throw New Exception("Error: Could not find TableOfTables row for table UNCER")
            ElseIf resultTables("di_UNCER").Rows.Count = 0 Then
                resultTables("di_UNCER").Rows.Add()
                rows(0)("Status") = "E"
            Else
                rows(0)("Status") = "D"
                rows(0)("Toggle") = "0"
            End If

            ' A wizard table gets no blank row. Its count also includes rows that PutWizardData
            ' marked Deleted.
            For Each table As WizardTable In [Enum].GetValues(GetType(WizardTable))
                rows = tableOfTables.Select("ShortName='" & table.ToString & "'")
                If rows.GetUpperBound(0) < 0 Then
                    Throw New Exception("Error: Could not find TableOfTables row for table " & table.ToString)
                ElseIf wizardTables("do_" & table.ToString).Rows.Count = 0 Then
                    rows(0)("Status") = "E"
                Else
                    rows(0)("Status") = "DL"
                    ' Occurence is incremented by late binding each time the table is reported as
                    ' filled.
                    rows(0)("Occurence") += 1
                    rows(0)("LastChange") = Date.Now
                End If
            Next
        Catch ex As Exception
            ' The new exception carries neither the original message nor an inner exception.
            Throw New Exception("Error: Could not update TableOfTables correctly")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the resource string named after the enum member, or Nothing when the number matches
    ''' no member.
    ''' </summary>
    Private Shared Function GetFriendlyName(ByVal enumType As Type, ByVal item As Integer) As String
        If IsNothing(System.Enum.GetName(enumType, item)) Then
            Return Nothing
        Else
            ' The enum member name is used as the key into the assembly's resources.
            Return My.Resources.ResourceManager.GetString(System.Enum.GetName(enumType, item))
        End If
    End Function

#End Region 'Public Methods

#Region "Classes"

    ''' <summary>
    ''' Computes project-wide settings from the stored question answers the first time each one is
    ''' read, then caches it. Every read after the first returns the cached value, even if the
    ''' answers change later.
    ''' </summary>
    Public Class GeneralParameterManager

#Region "Class variables"

        Private ReadOnly _dataManagerSoilModel As DataManagerSoilModel
        ''' <summary>
        ''' Keyed by property name. An entry is added once and never replaced.
        ''' </summary>
        Private ReadOnly _generalParameters As Collection

#End Region

#Region "Constructors"

        Friend Sub New(ByRef dataManagerSoilModel As DataManagerSoilModel)

            _dataManagerSoilModel = dataManagerSoilModel
            _generalParameters = New Collection

            'subscribe for answer changes
            _dataManagerSoilModel.LoadMeData("x0_Answer")
            ' Both answer tables are loaded here, so the setters can call Find on
            ' x0_QuestionResults by its key.
            _dataManagerSoilModel.LoadMeData("x0_QuestionResults")

        End Sub

#End Region 'Constructors


#Region "Properties"

        '//General Params
        Friend Property WarmPipeline As Boolean
            Get
                ' The getter's method name has the form "get_WarmPipeline". GetGeneralParameter
                ' splits it and uses the part after the underscore as the cache key.
                Return CBool(GetGeneralParameter(System.Reflection.MethodBase.GetCurrentMethod.Name))
            End Get
            Set(ByVal value As Boolean)
                ' The incoming value is ignored. The result is True only when the answer row with
                ' key (3, 3) exists.
                If Not IsNothing(_dataManagerSoilModel.GetMeData("x0_QuestionResults").Rows.Find(New Object() {3, 3})) Then
                    value = True
                Else
                    value = False
                End If
                ' Adds to the cache under the property name. Setting a property that is already
                ' cached makes Collection.Add throw.
                SetGeneralParameter(value, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Set
        End Property

        Friend Property WellPackedSoil As Boolean
            Get
                ' Uses the same lazy lookup as WarmPipeline. The setter checks the answer key (4,
                ' 5).
                Return CBool(GetGeneralParameter(System.Reflection.MethodBase.GetCurrentMethod.Name))
            End Get
            Set(ByVal value As Boolean)
                If Not IsNothing(_dataManagerSoilModel.GetMeData("x0_QuestionResults").Rows.Find(New Object() {4, 5})) Then
                    value = True
                Else
                    value = False
                End If
                SetGeneralParameter(value, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Set
        End Property

        Friend Property WaterWeight As Double
            Get
                Return CDbl(GetGeneralParameter(System.Reflection.MethodBase.GetCurrentMethod.Name))
            End Get
            Set(ByVal value As Double)
                'set from question results dataset
                Dim row As DataRow = _dataManagerSoilModel.GetMeData("x0_QuestionResults").Rows.Find(New Object() {"1", "1"})
                If Not IsNothing(row) AndAlso Not IsDBNull(row("answer_text")) Then
                    ' Every "." and "," is replaced with the current decimal separator before
                    ' CDbl. For example, "9,81" becomes "9.81" in a culture that uses a point.
                    value = CDbl(Replace(Replace(row("answer_text").ToString, ".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator, 1, -1, CompareMethod.Binary), ",", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator, 1, -1, CompareMethod.Binary))
                Else
                    ' The default is a Single literal widened to Double, so the stored value is
                    ' the nearest single-precision number.
                    value = 0.00000981F
                End If
                SetGeneralParameter(value, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Set
        End Property

        Friend Property NENVersion As NEN3650
            Get
                Return CType(GetGeneralParameter(System.Reflection.MethodBase.GetCurrentMethod.Name), NEN3650)
            End Get
            Set(ByVal value As NEN3650)
                ' Answer (6, 9) selects Original and (6, 10) selects version 1. Any other state,
                ' including no answer, selects version 2.
                If Not IsNothing(_dataManagerSoilModel.GetMeData("x0_QuestionResults").Rows.Find(New Object() {6, 9})) Then
                    value = NEN3650.Original

                ElseIf Not IsNothing(_dataManagerSoilModel.GetMeData("x0_QuestionResults").Rows.Find(New Object() {6, 10})) Then
                    value = NEN3650.Update2017
                Else
                    value = NEN3650.Update2020
                End If
                SetGeneralParameter(value, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Set
        End Property

        Friend ReadOnly Property FactorReducedRVTCover As Double
            Get
                ' A fixed value that does not depend on any answer.
                Return 8.6
            End Get
        End Property

        Friend ReadOnly Property UncertaintyCategory As SoilPoint.UncertaintyCategory
            Get
                ' Cold means no warm-pipeline answer. Warm is then split by the well-packed
                ' answer.
                If WarmPipeline Then
                    If WellPackedSoil Then
                        Return SoilPoint.UncertaintyCategory.WarmWellPacked
                    Else
                        Return SoilPoint.UncertaintyCategory.WarmBadlyPacked
                    End If
                Else
                    Return SoilPoint.UncertaintyCategory.Cold
                End If
            End Get
        End Property

        ''' <summary>
        ''' The default property behind expressions like GeneralParameters(table). WarmBadlyPacked
        ''' gives "L" for every table, and WarmWellPacked gives "L" only for F. Every other case
        ''' gives "H".
        ''' </summary>
        Default Friend ReadOnly Property UncertaintyLevel(table As InputTable) As String
            Get
                Select Case UncertaintyCategory
                    Case SoilPoint.UncertaintyCategory.WarmBadlyPacked
                        Return "L"
                    Case SoilPoint.UncertaintyCategory.WarmWellPacked
                        Select Case table
                            Case InputTable.F
                                Return "L"
                            Case Else
                                Return "H"
                        End Select
                    Case SoilPoint.UncertaintyCategory.Cold
                        'all uncertainties are high when cold is selected
                        Return "H"
                    Case Else
                        Return "H"
                End Select
            End Get
        End Property

        Friend Property HalfBandWidthAccuracy() As Double
            Get
                Return CDbl(GetGeneralParameter(System.Reflection.MethodBase.GetCurrentMethod.Name))
            End Get
            Set(value As Double)
                Dim row = _dataManagerSoilModel.GetMeData("x0_QuestionResults").Rows.Find(New Object() {"2", "2"})
                If Not IsNothing(row) AndAlso Not IsDBNull(row("answer_text")) Then
                    ' CDbl converts the text using the current culture, without the separator
                    ' replacement WaterWeight applies.
                    value = CDbl(row("answer_text"))
                Else
                    ' The default when there is no answer row or its text is null.
                    value = 5
                End If
                SetGeneralParameter(value, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Set
        End Property

#End Region

#Region "Methods"
        ''' <summary>
        ''' On a cache miss, finds the property by reflection and calls its setter. The setter works
        ''' out the real value and caches it, so the second Contains check finds it.
        ''' </summary>
        Private Function GetGeneralParameter(propertyGetName As String) As Object

            ' Takes the part after the first underscore, so "get_NENVersion" gives "NENVersion".
            Dim parameterName As String = propertyGetName.Split("_"c)(1)
            If _generalParameters.Contains(parameterName) Then
                Return _generalParameters(parameterName)
            Else
                'set param from answers if not set hard
                Dim pi As PropertyInfo = Me.GetType().GetProperty(parameterName, BindingFlags.Instance Or BindingFlags.NonPublic)
                Try
                    ' The Nothing passed in is overwritten by every setter shown here. Any
                    ' exception from the setter is swallowed, and the check below then reports the
                    ' missing value.
                    pi.SetValue(Me, Nothing, Nothing)
                Catch ex As Exception
                End Try

                If _generalParameters.Contains(parameterName) Then
                    Return _generalParameters(parameterName)
                Else
                    MsgBox("Soil param could not be found for this soilpoint while it should be set by now....")
                    ' The caller then converts Nothing with CBool, CDbl or CType, which gives
                    ' False, 0 or the version with value 0.
                    Return Nothing
                End If
            End If

        End Function

        Private Sub SetGeneralParameter(value As Object, propertySetName As String)

            Dim parameterName As String = propertySetName.Split("_"c)(1)
            ' The key is the property name. A second Add with the same key throws an
            ' ArgumentException.
            _generalParameters.Add(value, parameterName)

        End Sub

#End Region

    End Class

#End Region 'Classes

#Region "Enumerates"

    ''' <summary>
    ''' The checks in this file compare these values with &lt; and &gt;=, so the numbers must keep
    ''' this order.
    ''' </summary>
    Friend Enum NEN3650 As Integer
        Original = 0
        Update2017 = 1
        Update2020 = 2
    End Enum

#End Region 'Enumerates

End Class
