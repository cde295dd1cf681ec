' Derives the soil quantities for one point along a pipeline by combining a PipePoint's levels and
' geometry with averaged layer properties from a SoilProfile, switching formulas on
' GeneralParameters.NENVersion, the installation method and the deformation speed. Nearly every
' value is a property whose getter looks in a cache keyed by the accessor's own runtime name. On a
' miss, reflection runs that property's setter, which ignores the value it is handed, computes the
' result from other such properties and stores it. Reading a top-level result such as CalcSoilRB
' therefore pulls in a lazily evaluated chain of heights, unit weights, friction angles, bearing
' factors and stiffnesses, each stored once per instance. Intermediate values go into _values, the
' public CalcSoil results into _params, and uncertainty factors into _uncertaintyFactors keyed by
' name plus input table.
Imports System.Reflection
Imports IxviLin.Common.Utils.MoreMath
Imports IxviLin.Wizards.SoilModel.Core.DefDefin
Imports IxviLin.Wizards.SoilModel.DataLayer
Imports IxviLin.Wizards.SoilModel.DataLayer.SoilModelDataset

Public Class SoilPoint

#Region "Private methods and variables"
    Private ReadOnly _name As String

    Private ReadOnly _soilPointType As EnumSoilPointType

    Private WithEvents _soilProfile As SoilProfile

    Private ReadOnly _pipePoint As PipePoint

    ''' <summary>
    ''' Cache of intermediate Double? values keyed by property name, with the numeric soil type
    ''' appended for indexed properties. A stored Nothing is a cached "not applicable" result, so
    ''' Contains, not the value, decides whether a setter still has to run.
    ''' </summary>
    Private ReadOnly _values As Collection

    ''' <summary>
    ''' Cache of the public CalcSoil results, keyed by the bare property name with no index part.
    ''' </summary>
    Private ReadOnly _params As Collection

    ''' <summary>
    ''' Cache of uncertainty factors, one entry per InputTable, keyed by property name joined with
    ''' the table's enum name.
    ''' </summary>
    Private ReadOnly _uncertaintyFactors As Collection

    Private ReadOnly _soilNB As EnumSoilNB

    Private ReadOnly _installationMethod As EnumInstallationMethod

    Private ReadOnly _deformationSpeed As EnumDeformationSpeed

    ''' <summary>
    ''' Current KLS estimate during the HDD/Boring fixed-point iteration. labda, and through it l
    ''' and m, read this field directly, which is why those three are recomputed on every read
    ''' rather than cached.
    ''' </summary>
    Private _iteratedkvS As Double
    ''' <summary>
    ''' Current KLT estimate during its HDD/Boring iteration; only CalcSoilKLT reads and writes it.
    ''' </summary>
    Private _iteratedkvT As Double
    ''' <summary>
    ''' Shared by the KLS and KLT iterations: zero means the next pass starts fresh from 0.02, and
    ''' every pass that stores a result resets it to zero. Neither iteration reads the other's
    ''' result, so their passes never interleave on this counter.
    ''' </summary>
    Private _iterationCounter As Integer = 0

    ''' <summary>
    ''' Reads the soil options for the side of the pipe point named by soilPointType, then builds
    ''' the PipePoint and SoilProfile that every later calculation reads. The unit structures are
    ''' only passed on to PipePoint.
    ''' </summary>
    Public Sub New(ByRef soilPointRow As DataRow, soilPointType As EnumSoilPointType, ByRef unitsLength As Wizards.Core.UnitStructure, ByRef unitsForce As Wizards.Core.UnitStructure)
        Dim profileRow As DataRow
        ' The pipe point row is the parent through the SoilPoints relation; it supplies the name,
        ' levels and geometry.
        Dim pointRow As DataRow = soilPointRow.GetParentRow("x0_PleInput_x0_SoilPoints")
        Select Case soilPointType
            ' At and To points take the first profile relation and read the columns ending in 1
            ' directly.
            Case EnumSoilPointType.AtPipePoint, EnumSoilPointType.ToPipePoint
                profileRow = soilPointRow.GetParentRow("x0_Profile_x0_SoilPoints1")
                _soilNB = soilPointRow("soilnb1")
                _installationMethod = soilPointRow("install_method1")
                _deformationSpeed = soilPointRow("deformation_speed1")
            ' From points prefer the second profile and the columns ending in 2, each falling back
            ' to its 1 column when the 2 value is DBNull. For example, soilnb2 null with
            ' install_method2 set gives soilnb1 together with install_method2.
            Case EnumSoilPointType.FromPipePoint
                profileRow = soilPointRow.GetParentRow("x0_Profile_x0_SoilPoints2")
                ' Falls back to the first profile only when there is no second parent row and
                ' profile_id2 is DBNull as well. A filled profile_id2 without a matching parent
                ' leaves profileRow Nothing, and the empty profile is used.
                If (IsNothing(profileRow) And IsDBNull(soilPointRow("profile_id2"))) Then
                    profileRow = soilPointRow.GetParentRow("x0_Profile_x0_SoilPoints1")
                End If
                If IsDBNull(soilPointRow("soilnb2")) Then
                    _soilNB = soilPointRow("soilnb1")
                Else
                    _soilNB = soilPointRow("soilnb2")
                End If
                If IsDBNull(soilPointRow("install_method2")) Then
                    _installationMethod = soilPointRow("install_method1")
                Else
                    _installationMethod = soilPointRow("install_method2")
                End If
                If IsDBNull(soilPointRow("deformation_speed2")) Then
                    _deformationSpeed = soilPointRow("deformation_speed1")
                Else
                    _deformationSpeed = soilPointRow("deformation_speed2")
                End If
            ' Any other point type gets no profile row and keeps the enum defaults for the three
            ' soil options.
            Case Else
                profileRow = Nothing
        End Select

        ' Joins the pipe point's ID_string with the enum member name, so the At, To and From
        ' points of one pipe point get distinct names.
        _name = pointRow("ID_string") & soilPointType.ToString
        _soilPointType = soilPointType

        If Not IsNothing(pointRow) Then
            _pipePoint = New PipePoint(pointRow, soilPointType, unitsLength, unitsForce)
        Else
            MsgBox("Error")
        End If

        ' Without a profile row a SoilProfile over EmptyProfileRow is built, so _soilProfile is
        ' never Nothing. CalcUncertaintyFactor detects this case through IsEmpty.
        If Not IsNothing(profileRow) Then
            _soilProfile = New SoilProfile(profileRow, _pipePoint)
        Else
            _soilProfile = New SoilProfile(EmptyProfileRow, _pipePoint)
        End If

        ' Created empty; entries are added only by the setters, on the first read of each value.
        _values = New Collection()
        _params = New Collection()
        _uncertaintyFactors = New Collection()

        ' Only one warning is kept, chosen in order: top-ground with pipe-bottom flags gives
        ' PBGAPB, top-ground alone gives PTBG, otherwise bottom-ground gives PBAG, otherwise
        ' pipe-bottom alone gives PBAPB. With no flag set, ProfileWarning stays Nothing.
        If _soilProfile.TopGroundWarn Then
            If _soilProfile.BottomPipeWarn Then
                ProfileWarning = New Tuple(Of String, String, String)("PBGAPB", _pipePoint.Name, _soilProfile.Name)
            Else
                ProfileWarning = New Tuple(Of String, String, String)("PTBG", _pipePoint.Name, _soilProfile.Name)
            End If
        Else
            If _soilProfile.BottomGroundWarn Then
                ProfileWarning = New Tuple(Of String, String, String)("PBAG", _pipePoint.Name, _soilProfile.Name)
            Else
                If _soilProfile.BottomPipeWarn Then
                    ProfileWarning = New Tuple(Of String, String, String)("PBAPB", _pipePoint.Name, _soilProfile.Name)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cache-or-compute for the Friend values. propertyGetName is the getter's runtime name, such
    ''' as get_GammaAverage, or get_Nq_1 for an indexed getter. The second part is the property
    ''' name; an optional third part, the numeric soil type, is appended to form the key (Nq1). On a
    ''' miss the setter runs, stores under the same key, and the value is read back.
    ''' </summary>
    Private Function GetSoilValue(propertyGetName As String) As Double?
        Dim propertyName As String = propertyGetName.Split("_"c)(1)

        Dim collectionName As String = propertyName
        ' Indexed getters produce three underscore-separated parts. A property name that itself
        ' contained an underscore would shift the parts and change the key.
        If propertyGetName.Split("_"c).GetUpperBound(0) > 1 Then
            collectionName = collectionName + propertyGetName.Split("_"c)(2)
        End If

        If _values.Contains(collectionName) Then
            Return CType(_values(collectionName), Double?)
        Else
            ' Friend properties count as non-public to reflection, hence NonPublic. The setter
            ' must belong to the same property name so that this lookup reaches it.
            Dim prop As PropertyInfo = Me.GetType.GetProperty(propertyName, BindingFlags.NonPublic Or BindingFlags.Instance)
            If propertyName <> collectionName Then
                ' Parses the third part back into EnumSoilType and passes it as the index, so the
                ' setter computes for the same soil type the getter asked for. The value argument
                ' is ignored by every setter.
                prop.SetValue(Me, Nothing, New Object() {CType(CType(propertyGetName.Split("_"c)(2), Integer), EnumSoilType)})
            Else
                prop.SetValue(Me, Nothing, Nothing)
            End If
            ' If the setter did not store under this key, a message box is shown and Nothing is
            ' returned instead of a value.
            If _values.Contains(collectionName) Then
                Return CType(_values(collectionName), Double?)
            Else
                MsgBox("Soil value could not be found for this soilpoint while it should be set by now....")
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the same key as GetSoilValue from the setter's runtime name (set_Nq_1 gives Nq1), so
    ''' getter and setter meet under one key.
    ''' </summary>
    Private Sub SetSoilValue(sv As Double?, propertySetName As String)
        Dim collectionName As String = propertySetName.Split("_"c)(1)
        If propertySetName.Split("_"c).GetUpperBound(0) > 1 Then
            collectionName = collectionName + propertySetName.Split("_"c)(2)
        End If
        ' Collection.Add throws for a key already present, and keys are compared without regard to
        ' case. Each setter may therefore store at most once per instance and key.
        _values.Add(sv, collectionName, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Same cache-or-compute scheme for the public CalcSoil results, using the plain property name
    ''' as key and passing no index. A failure anywhere in the setter's dependency chain is caught
    ''' here, shown with its message, and returned as Nothing.
    ''' </summary>
    Private Function GetSoilParam(propertyGetName As String) As Double?
        Dim propertyName As String = propertyGetName.Split("_"c)(1)

        If _params.Contains(propertyName) Then
            Return CType(_params(propertyName), Double?)
        Else
            ' A public lookup is enough because the CalcSoil properties are public; their private
            ' setters are invoked through this PropertyInfo.
            Dim prop As PropertyInfo = Me.GetType.GetProperty(propertyName)
            ' Nested setters for all dependencies run inside this one call, so an exception raised
            ' deep in the chain surfaces here.
            Try
                prop.SetValue(Me, Nothing, Nothing)
            Catch ex As Exception
                MsgBox("Error setting '" & propertyName & "' soil parameter: " & ex.Message)
                Return Nothing
            End Try
            If _params.Contains(propertyName) Then
                Return CType(_params(propertyName), Double?)
            Else
                MsgBox("Soil param '" & propertyName & "' could not be found for this soilpoint while it should be set by now....")
                Return Nothing
            End If
        End If
    End Function

    Private Sub SetSoilParam(sv As Double?, propertySetName As String)
        _params.Add(sv, propertySetName.Split("_"c)(1), Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Caches one factor per input table, for example under CalcUncertaintyFactorKLS, so each table
    ''' is computed at most once. Exceptions from the setter are swallowed; the Contains check that
    ''' follows then shows a message and returns Nothing.
    ''' </summary>
    Private Function GetUncertaintyFactor(propertyGetName As String, table As InputTable) As Double?
        Dim propertyName As String = propertyGetName.Split("_"c)(1)
        If _uncertaintyFactors.Contains(propertyName & table.ToString) Then
            Return CType(_uncertaintyFactors(propertyName & table.ToString), Double?)
        Else
            Dim prop As PropertyInfo = Me.GetType.GetProperty(propertyName)
            Try
                prop.SetValue(Me, Nothing, New Object() {table})
            Catch ex As Exception
            End Try
            If _uncertaintyFactors.Contains(propertyName & table.ToString) Then
                Return CType(_uncertaintyFactors(propertyName & table.ToString), Double?)
            Else
                MsgBox("Uncertainty factor could not be found for this soilpoint while it should be set by now....")
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' The key must match GetUncertaintyFactor: the second part of set_CalcUncertaintyFactor
    ''' followed by table.ToString.
    ''' </summary>
    Private Sub SetUncertaintyFactor(sv As Double?, propertySetName As String, table As InputTable)
        _uncertaintyFactors.Add(sv, propertySetName.Split("_"c)(1) & table.ToString, Nothing, Nothing)
    End Sub
#End Region

#Region "Public Members"
    ''' <summary>
    ''' Holds the warning code, the pipe point name and the profile name of the single warning
    ''' chosen in the constructor, or Nothing when the profile raised no flag.
    ''' </summary>
    Public ReadOnly ProfileWarning As Tuple(Of String, String, String)

    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property SoilProfile As SoilProfile
        Get
            Return _soilProfile
        End Get
    End Property

    Public ReadOnly Property SoilPointType As EnumSoilPointType
        Get
            Return _soilPointType
        End Get
    End Property

    Public ReadOnly Property PipePoint As PipePoint
        Get
            Return _pipePoint
        End Get
    End Property

    Public ReadOnly Property SoilNB As EnumSoilNB
        Get
            Return _soilNB
        End Get
    End Property

    Public ReadOnly Property InstallationMethod As EnumInstallationMethod
        Get
            Return _installationMethod
        End Get
    End Property

    Public ReadOnly Property DeformationSpeed As EnumDeformationSpeed
        Get
            Return _deformationSpeed
        End Get
    End Property

    ''' <summary>
    ''' Chooses the F sand and clay factors in CalcUncertaintyFactor through
    ''' GeneralParameters.UncertaintyCategory. WarmBadlyPacked and Cold map to the same pair.
    ''' </summary>
    Public Enum UncertaintyCategory
        WarmBadlyPacked = 1
        WarmWellPacked = 2
        Cold = 3
    End Enum

    ''' <summary>
    ''' Overburden load on the pipe top, taken between ground and pipe top and split at the water
    ''' level when there is one. It is 0 when the top is at or above ground, or for an unlisted
    ''' NENVersion. CalcSoilRVT, CalcSoilRB, Fk, CalcSoilRVSSand and CalcSoilRVSClay all read it.
    ''' </summary>
    Public Property CalcSoilNB() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            Select Case GeneralParameters.NENVersion
                Case NEN3650.Original, NEN3650.Update2017
                    If _pipePoint.GLevel > _pipePoint.ZTop Then
                        If Not HeightSoilGroundFreaticArea.HasValue Then
                            ' No water above the pipe top: average unit weight times cover, for
                            ' example 18 × 1.2 = 21.6.
                            sv = DoubleExtensions.ToDouble(GammaAverage * HeightSoilGroundPipetop)
                        Else
                            ' Water above the pipe top: dry weight above the water plus submerged
                            ' weight below it. For example, 18 × 0.5 + (20 − 10) × 0.7 = 16 with
                            ' WaterWeight 10.
                            sv = DoubleExtensions.ToDouble(GammaAboveFreatic) * DoubleExtensions.ToDouble(HeightSoilGroundFreaticArea) + (DoubleExtensions.ToDouble(GammaBelowFreatic) - GeneralParameters.WaterWeight) * DoubleExtensions.ToDouble(HeightSoilFreaticAreaPipetop)
                        End If
                    Else
                        sv = 0D
                    End If
                Case NEN3650.Update2020
                    If _pipePoint.GLevel > _pipePoint.ZTop Then
                        ' Update2020 lengthens each height term by this fixed multiple of the
                        ' diameter. Diameter 0.5 adds about 0.0537, so the dry case becomes 18 ×
                        ' (1.2 + 0.0537) ≈ 22.57.
                        Dim reductionFactor As Double? = 0.10730091830127586 * _pipePoint.Diameter
                        If Not HeightSoilGroundFreaticArea.HasValue Then
                            sv = DoubleExtensions.ToDouble(GammaAverage * (HeightSoilGroundPipetop + reductionFactor))
                        Else
                            sv = DoubleExtensions.ToDouble(GammaAboveFreatic * (HeightSoilGroundFreaticArea + reductionFactor) + (GammaBelowFreatic - GeneralParameters.WaterWeight) * (HeightSoilFreaticAreaPipetop + reductionFactor))
                        End If
                    Else
                        sv = 0D
                    End If
                Case Else
                    sv = 0D
            End Select
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    'NEN3650-2/NB.5.2 p 209
    Public Property CalcSoilRVT() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            ' Zero when the pipe top is not below ground, where the cover would be zero or
            ' negative.
            If _pipePoint.GLevel > _pipePoint.ZTop Then
                Dim nB As Double = CalcSoilNB
                Dim diameter As Double = _pipePoint.Diameter
                ' Scales NB by the cover-to-diameter ratio with FmAbovePipe 0.3. NB 21.6, cover
                ' 1.2 and diameter 0.5 give 21.6 × (1 + 0.3 × 2.4) = 37.152.
                sv = DoubleExtensions.ToDouble(nB * (1 + FmAbovePipe * HeightSoilGroundPipetop / diameter))
            Else
                sv = 0
            End If
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Alternative top load that callers only consider when UseReducedRVT holds, and then take the
    ''' smaller of this and CalcSoilRVT. Its inputs G, phi and c′ from ground to axis are Nothing
    ''' below that same cover threshold, which makes this result 0.
    ''' </summary>
    Public Property CalcSoilReducedRVT() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            ' Requires both G and phi. PhiGroundPipeAxis having a value is also what lets Sigma0,
            ' Q and Pf produce values.
            If GGroundPipeaxis.HasValue AndAlso PhiGroundPipeAxis.HasValue Then
                Dim phiGround As Double = DegToRad(DoubleExtensions.ToDouble(PhiGroundPipeAxis))
                Dim sinGround As Double = Math.Sin(phiGround)
                ' Holds cos phi / sin phi, so cohesionGround × cosGround below is c′ × cot phi.
                Dim cosGround As Double = Math.Cos(phiGround) / sinGround
                Dim cohesionGround As Double = DoubleExtensions.ToDouble(CohesionAccentGroundPipeAxis)
                Dim reductionFactor As Double = 0.5 * _pipePoint.Diameter
                Dim halfDiameter As Double = 0.5 * _pipePoint.Diameter

                ' Steps: take the ratio (D/2)/(D/2 + H), square it, add Q, raise to −sin phi/(1 +
                ' sin phi), multiply by (Pf + c′ cot phi), then subtract c′ cot phi. For D 0.5 and
                ' H 1.2 the squared ratio is (0.25/1.45)² ≈ 0.0297.
                sv = DoubleExtensions.ToDouble(reductionFactor / (halfDiameter + HeightSoilGroundPipetop))
                sv = sv ^ 2
                sv += DoubleExtensions.ToDouble(Q)
                sv = sv ^ (-sinGround / (1 + sinGround))
                sv *= DoubleExtensions.ToDouble(Pf) + cohesionGround * cosGround
                sv -= cohesionGround * cosGround
            Else
                sv = 0D
            End If
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Combines NB with the governing top load (reduced or full RVT) by NEN version. Original
    ''' interpolates between NB and that load by Fk. The updated versions add a stiffness-based term
    ''' for trenches, cap the result at the top load, and use NB alone for HDD and Boring.
    ''' </summary>
    Public Property CalcSoilRB() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            Select Case GeneralParameters.NENVersion
                Case NEN3650.Original
                    If _pipePoint.GLevel > _pipePoint.ZTop Then
                        Dim reducedRVT As Double = 0D
                        If UseReducedRVT Then
                            ' When the reduced load is active the smaller of the two governs; for
                            ' example reduced 30 and full 37.152 give 30.
                            reducedRVT = Math.Min(CalcSoilReducedRVT, CalcSoilRVT)
                        Else
                            reducedRVT = CalcSoilRVT
                        End If
                        Dim soilNB As Double = CalcSoilNB
                        Dim difference As Double = reducedRVT - soilNB
                        Dim product As Double? = Fk * difference
                        ' NB + Fk × (load − NB): NB 21.6, load 37.152 and Fk 0.391 give 21.6 +
                        ' 0.391 × 15.552 ≈ 27.68.
                        sv = DoubleExtensions.ToDouble(soilNB + product)
                    Else
                        sv = 0
                    End If
                Case NEN3650.Update2017, NEN3650.Update2020
                    ' A KLS of zero, from no sand or clay below the axis or a vertical pipe above
                    ' ground, forces RB to 0 before any trench term is evaluated. KLS is only read
                    ' once the pipe top is below ground.
                    If _pipePoint.GLevel > _pipePoint.ZTop AndAlso CalcSoilKLS <> 0D Then
                        Select Case InstallationMethod
                            Case EnumInstallationMethod.TrenchCompressed, EnumInstallationMethod.TrenchUnCompressed
                                Dim soilNB As Double = CalcSoilNB
                                Dim reducedRVT As Double = 0D
                                If UseReducedRVT Then
                                    reducedRVT = Math.Min(CalcSoilReducedRVT, CalcSoilRVT)
                                Else
                                    reducedRVT = CalcSoilRVT
                                End If
                                Dim faktKLT As Double = CalcSoilKLT
                                Dim faktKLS As Double = CalcSoilKLS
                                Dim reductionFactor As Double = DoubleExtensions.ToDouble(MuAbovePipetop * _pipePoint.Diameter)
                                ' Ring stiffness from Epipe, wall thickness t and diameter D:
                                ' Epipe × t³/12 divided by 0.1 × D × (D − t)³.
                                Dim Ks As Double = _pipePoint.Epipe * (1 / 12 * _pipePoint.WallThickness ^ 3) / (0.1 * _pipePoint.Diameter * (_pipePoint.Diameter - _pipePoint.WallThickness) ^ 3)
                                ' The added term is mu × D × KLT reduced by a series combination
                                ' with KLS and Ks: mu D KLT / (1 + KLT/KLS + KLT/Ks). A larger KLS
                                ' or Ks moves it toward mu D KLT.
                                Dim product As Double = reductionFactor * faktKLT / (1 + faktKLT / faktKLS + faktKLT / Ks)
                                sv = soilNB + product
                                ' Caps RB at the governing top load.
                                If sv > reducedRVT Then
                                    sv = reducedRVT
                                End If
                            ' HDD and Boring use NB directly. Any other installation method leaves
                            ' sv at the value the setter was called with, which is 0 when it is
                            ' run from GetSoilParam.
                            Case EnumInstallationMethod.HDD, EnumInstallationMethod.Boring
                                sv = CalcSoilNB
                        End Select
                    Else
                        sv = 0D
                    End If
                Case Else
                    sv = 0D
            End Select
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Friction along the pipe from the horizontal stress SigmaK, the interface angle delta and
    ''' effective cohesion. It applies when ground lies above the pipe bottom and is 0 otherwise.
    ''' </summary>
    Public Property CalcSoilFriction() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            If _pipePoint.GLevel > (_pipePoint.ZTop - _pipePoint.Diameter) Then
                Dim cohesion As Double
                If Not CohesionAccentAroundPipe.HasValue Then
                    cohesion = 0.0
                Else
                    cohesion = DoubleExtensions.ToDouble(CohesionAccentAroundPipe)
                    ' With cohesion present but delta missing or not positive, 0 is stored and the
                    ' setter returns early, so none of the later terms is evaluated.
                    If Not DeltaAroundPipe.HasValue OrElse DeltaAroundPipe.Value <= 0 Then
                        sv = 0.0
                        SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                        Exit Property
                    End If
                End If
                Select Case GeneralParameters.NENVersion
                    Case NEN3650.Update2017, NEN3650.Update2020
                        ' The updated versions use 60 percent of the averaged c′.
                        cohesion = cohesion * 0.6
                End Select
                Dim deltaPipe As Double = DegToRad(DoubleExtensions.ToDouble(DeltaAroundPipe))
                Dim phiPipe As Double = DegToRad(DoubleExtensions.ToDouble(PhiAroundPipe))
                ' (2 − sin phi)/2 × SigmaK × tan delta + c: phi 30°, SigmaK 30, delta 20° and c 0
                ' give 0.75 × 30 × 0.364 ≈ 8.19.
                Dim factor As Double = (2 - Math.Sin(phiPipe)) / 2
                Dim faktor2 As Double? = factor * SigmaK
                Dim faktor3 As Double? = faktor2 * Math.Tan(deltaPipe)
                Dim faktor4 As Double? = faktor3 + cohesion
                sv = DoubleExtensions.ToDouble(faktor4)
            Else
                sv = 0.0
            End If
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Ultimate friction. It is a fixed 8 for HDD under Update2017 or any later enum value;
    ''' otherwise it is the profile's average UF over the pipe height, widened by 200 above the top
    ''' and 200 below the bottom. It is 0 when ground is not above the pipe bottom.
    ''' </summary>
    Public Property CalcSoilUltimateFriction() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            If _pipePoint.GLevel > (_pipePoint.ZTop - _pipePoint.Diameter) Then
                If GeneralParameters.NENVersion >= NEN3650.Update2017 AndAlso InstallationMethod = EnumInstallationMethod.HDD Then
                    sv = 8
                Else
                    sv = _soilProfile.GetAverage("UF", _pipePoint.ZTop + 200, _pipePoint.ZTop - _pipePoint.Diameter - 200)
                End If
            Else
                sv = 0.0
            End If
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Horizontal reaction: a height-weighted mean of a sand resistance Kq(Sand) × SigmaK and a
    ''' clay resistance over the band from ground to pipe bottom. The clay term depends on the
    ''' version and, for the updated versions, on deformation speed.
    ''' </summary>
    Public Property CalcSoilRH() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            Dim phiVoor1 As Double
            Dim phiVoor2 As Double
            If _pipePoint.GLevel > (_pipePoint.ZTop - _pipePoint.Diameter) Then
                Dim heightSand As Double? = HeightSandGroundPipebottom
                Dim heightClay As Double? = HeightClayGroundPipebottom
                Dim cohesion As Double? = CohesionUndrainedGroundPipebottom
                ' HeightSandGroundPipebottom stores zero or less as Nothing, so this branch runs
                ' only when sand is present.
                If heightSand.HasValue Then
                    Dim gamqsand As Double? = Kq(EnumSoilType.Sand)
                    Dim sigK As Double? = SigmaK
                    phiVoor1 = DoubleExtensions.ToDouble(gamqsand * sigK)
                End If
                Select Case GeneralParameters.NENVersion
                    Case NEN3650.Original
                        If heightClay.HasValue AndAlso cohesion.HasValue Then
                            Dim alphaFactor As Double? = Alpha
                            Dim kcFactor As Double? = Kc
                            Dim gamQcohesion As Double? = alphaFactor * kcFactor
                            Dim phiVoorVoor2 As Double? = gamQcohesion * cohesion
                            phiVoor2 = DoubleExtensions.ToDouble(phiVoorVoor2)
                        End If
                        ' Height-weighted mean: sand 0.8 at 50 and clay 0.4 at 20 give (40 +
                        ' 8)/1.2 = 40. A missing height counts as 0 in both numerator and divisor.
                        sv = (heightSand.GetValueOrDefault() * phiVoor1 + heightClay.GetValueOrDefault() * phiVoor2) / (heightSand.GetValueOrDefault() + heightClay.GetValueOrDefault())
                    Case NEN3650.Update2017
                        Dim cohesionDrained As Double? = CohesionDrainedGroundPipebottom
                        If heightClay.HasValue Then
                            ' Slow deformation uses drained clay: a frictional part Kq(Clay) ×
                            ' SigmaK plus 0.7 × Alpha × Kc × c′. Fast deformation uses undrained
                            ' cu with the same 0.7 × Alpha × Kc factor. If neither condition
                            ' holds, phiVoor2 stays 0.
                            If DeformationSpeed = EnumDeformationSpeed.Slow AndAlso cohesionDrained.HasValue Then
                                Dim gamqClay As Double? = Kq(EnumSoilType.Clay)
                                Dim sigK As Double? = SigmaK
                                Dim Qclay As Double? = gamqClay * sigK
                                Dim alphaFactor As Double? = 0.7 * Alpha
                                Dim kcFactor As Double? = Kc
                                Dim gammaC As Double? = alphaFactor * kcFactor
                                Dim sigc As Double? = gammaC * cohesionDrained
                                Dim phiVoorVoor2 As Double? = Qclay + sigc
                                phiVoor2 = DoubleExtensions.ToDouble(phiVoorVoor2)
                            ElseIf DeformationSpeed = EnumDeformationSpeed.Fast AndAlso cohesion.HasValue Then
                                Dim alphaFactor As Double? = 0.7 * Alpha
                                Dim kcFactor As Double? = Kc
                                Dim gammaC As Double? = alphaFactor * kcFactor
                                Dim phiVoorVoor2 As Double? = gammaC * cohesion
                                phiVoor2 = DoubleExtensions.ToDouble(phiVoorVoor2)
                            End If
                        End If
                        sv = (heightSand.GetValueOrDefault() * phiVoor1 + heightClay.GetValueOrDefault() * phiVoor2) / (heightSand.GetValueOrDefault() + heightClay.GetValueOrDefault())
                    Case NEN3650.Update2020
                        Dim cohesionDrained As Double? = CohesionDrainedGroundPipebottom
                        If heightClay.HasValue Then
                            If DeformationSpeed = EnumDeformationSpeed.Slow AndAlso cohesionDrained.HasValue Then
                                Dim gamqClay As Double? = Kq(EnumSoilType.Clay)
                                Dim sigK As Double? = SigmaK
                                Dim Qclay As Double? = gamqClay * sigK
                                ' Update2020 uses 0.595 where Update2017 uses 0.7; the rest of the
                                ' branch is the same.
                                Dim alphaFactor As Double? = 0.595 * Alpha
                                Dim kcFactor As Double? = Kc
                                Dim gammaC As Double? = alphaFactor * kcFactor
                                Dim sigc As Double? = gammaC * cohesionDrained
                                Dim phiVoorVoor2 As Double? = Qclay + sigc
                                phiVoor2 = DoubleExtensions.ToDouble(phiVoorVoor2)
                            ElseIf DeformationSpeed = EnumDeformationSpeed.Fast AndAlso cohesion.HasValue Then
                                Dim alphaFactor As Double? = 0.595 * Alpha
                                Dim kcFactor As Double? = Kc
                                Dim gammaC As Double? = alphaFactor * kcFactor
                                Dim phiVoorVoor2 As Double? = gammaC * cohesion
                                phiVoor2 = DoubleExtensions.ToDouble(phiVoorVoor2)
                            End If
                        End If
                        sv = (heightSand.GetValueOrDefault() * phiVoor1 + heightClay.GetValueOrDefault() * phiVoor2) / (heightSand.GetValueOrDefault() + heightClay.GetValueOrDefault())
                    Case Else
                        sv = 0.0
                        SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                        Exit Property
                End Select
            Else
                sv = 0.0
            End If
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Vertical bearing below the pipe: RVSSand and RVSClay weighted by their heights in the band
    ''' from min(ground, axis) down to 1.5 diameters below the axis, then divided by that band's
    ''' full height.
    ''' </summary>
    Public Property CalcSoilRVS() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            ' A vertical pipe whose axis is above ground gets 0.
            If _pipePoint.IsVertical AndAlso _pipePoint.ZCoordinate > _pipePoint.GLevel Then
                sv = 0
            Else
                Dim heightSand As Double? = HeightSandPipeaxis1DBelow
                Dim heightClay As Double? = HeightClayPipeaxis1DBelow
                If Not heightSand.HasValue AndAlso Not heightClay.HasValue Then
                    sv = 0
                Else
                    Dim rvsSand As Double = CalcSoilRVSSand
                    Dim rvsClay As Double = CalcSoilRVSClay
                    ' For example sand 0.6 × 100 plus clay 0.15 × 40 is 66, which over a band 0.75
                    ' high gives 88. Parts of the band that are neither sand nor clay add nothing
                    ' to the sum but still count in the divisor.
                    sv = heightSand.GetValueOrDefault() * rvsSand + heightClay.GetValueOrDefault() * rvsClay
                    If HeightSoilPipeaxis1DBelow.HasValue Then
                        sv = sv / HeightSoilPipeaxis1DBelow.Value
                    Else
                        sv = 0
                    End If
                End If
            End If
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Sand bearing capacity below the axis: a width term with Nj plus an overburden term NB × Nq ×
    ''' dq × Sq, all for sand. Without sand below the axis, sv stays at the incoming value, which is
    ''' 0 when run from GetSoilParam.
    ''' </summary>
    Public Property CalcSoilRVSSand() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            If HeightSandPipeaxis1DBelow.HasValue Then
                Dim Qs As Double
                Select Case GeneralParameters.NENVersion
                    Case NEN3650.Original
                        ' Original uses 0.48 × GammaBelowPipe as the unit weight in the width
                        ' term.
                        Dim gamsand As Double? = 0.48 * GammaBelowPipe
                        Dim Nqsand As Double? = Nj(EnumSoilType.Sand)
                        Dim Bps As Double? = gamsand * Nqsand
                        Dim diameter As Double = _pipePoint.Diameter
                        Qs = DoubleExtensions.ToDouble(Bps * diameter)
                        Dim nb As Double = CalcSoilNB
                        Dim nqsand2 As Double? = Nq(EnumSoilType.Sand)
                        Dim kacsand2 As Double? = dq(EnumSoilType.Sand)
                        Dim skqsand As Double? = Sq(EnumSoilType.Sand)
                        Dim Qclay2 As Double? = nb * nqsand2 * kacsand2 * skqsand
                        sv = Qs + DoubleExtensions.ToDouble(Qclay2)
                    Case NEN3650.Update2017, NEN3650.Update2020
                        ' The updated versions take half of GammaAverageFromPipeAxis and a 0.96
                        ' factor on the width term, then scale the total by 0.95. Example: 10 ×
                        ' 15.07 × 0.5 × 0.96 ≈ 72.3 plus 21.6 × 18.4 × 1.358 × 1.05 ≈ 566.7 gives
                        ' ≈ 639.0, and × 0.95 ≈ 607.1.
                        Dim gamsand As Double? = 0.5 * GammaAverageFromPipeAxis
                        Dim Nqsand As Double? = Nj(EnumSoilType.Sand)
                        Dim Bps As Double? = gamsand * Nqsand
                        Dim diameter As Double = _pipePoint.Diameter
                        Qs = DoubleExtensions.ToDouble(Bps * diameter * 0.96)
                        Dim nb As Double = CalcSoilNB
                        Dim nqsand2 As Double? = Nq(EnumSoilType.Sand)
                        Dim kacsand2 As Double? = dq(EnumSoilType.Sand)
                        Dim skqsand As Double? = Sq(EnumSoilType.Sand)
                        Dim Qclay2 As Double? = nb * nqsand2 * kacsand2 * skqsand
                        sv = Qs + DoubleExtensions.ToDouble(Qclay2)
                        sv = sv * 0.95
                    Case Else
                        sv = 0
                        SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                        Exit Property
                End Select
            End If
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Clay bearing capacity below the axis. Original and fast deformation use undrained cu times
    ''' the fixed coefficient times (1 + Sc + dc). Slow deformation uses a drained form with Nj, Nq,
    ''' dq and Sq for clay. Without clay below the axis, sv keeps the incoming value.
    ''' </summary>
    Public Property CalcSoilRVSClay() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            Dim Qclay As Double
            Dim heightClay As Double? = HeightClayPipeaxis1DBelow
            Dim cohesion As Double? = CohesionUndrained1DBelow
            If heightClay.HasValue Then
                Select Case GeneralParameters.NENVersion
                    Case NEN3650.Original
                        If cohesion.HasValue Then
                            ' With cu 20, Sc 0.02 and dc 0.4 this gives 20 × 5.1416 × 1.42 ≈
                            ' 146.0.
                            Dim Bpc As Double? = cohesion * 5.141592653589793
                            Dim sccohesion As Double? = Sc
                            Dim gamqcohesion As Double? = 1 + sccohesion
                            Dim Kccohesion As Double? = dc
                            Dim Nqcohesion As Double? = gamqcohesion + Kccohesion
                            Dim Qclay2 As Double? = Bpc * Nqcohesion
                            Qclay = DoubleExtensions.ToDouble(Qclay2)
                        End If
                        sv = Qclay
                    Case NEN3650.Update2017, NEN3650.Update2020
                        Dim drainedCohesion As Double = DoubleExtensions.ToDouble(CohesionDrained1DBelow)
                        If DeformationSpeed = EnumDeformationSpeed.Slow Then
                            ' cot phi of the drained clay friction angle, used to turn drained
                            ' cohesion into an equivalent overburden c′ cot phi.
                            Dim tan As Double = 1 / Math.Tan(DegToRad(DoubleExtensions.ToDouble(PhiDrainedClayPipeaxis1DBelow)))
                            Dim gammaclay As Double? = 0.5 * GammaAverageFromPipeAxis
                            Dim njClay As Double? = Nj(EnumSoilType.Clay)
                            Dim Qclay2 As Double? = gammaclay * njClay
                            Dim diameter As Double = _pipePoint.Diameter
                            Qclay = DoubleExtensions.ToDouble(Qclay2 * diameter * 0.96)
                            Dim q1 As Double = Qclay
                            Dim Nq0 As Double? = Nq(EnumSoilType.Clay)
                            Dim dQ0 As Double? = dq(EnumSoilType.Clay)
                            Dim Qclay2b As Double? = Nq0 * dQ0
                            Dim skqclay As Double? = Sq(EnumSoilType.Clay)
                            Dim Qc As Double? = Qclay2b * skqclay
                            ' Adds Nq × dq × Sq × (NB + c′ cot phi), then subtracts c′ cot phi,
                            ' and the total is scaled by 0.95.
                            Qclay = q1 + DoubleExtensions.ToDouble(Qc * (CalcSoilNB + drainedCohesion * tan))
                            Qclay = Qclay - drainedCohesion * tan
                            Qclay = Qclay * 0.95
                        ElseIf DeformationSpeed = EnumDeformationSpeed.Fast Then
                            ' Fast deformation takes 85 percent of cu in the Original form, with
                            ' no final 0.95 factor.
                            Dim Bpc As Double? = 0.85 * cohesion
                            Dim pic As Double? = Bpc * 5.141592653589793
                            Dim scValue As Double? = Sc
                            Dim gamc As Double? = 1 + scValue
                            Dim dcValue As Double? = dc
                            Dim ncValue As Double? = gamc + dcValue
                            Dim qu As Double? = pic * ncValue
                            Qclay = DoubleExtensions.ToDouble(qu)
                        End If
                        sv = Qclay
                    Case Else
                        sv = 0
                        SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                        Exit Property
                End Select
            End If
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' KLS value, combined in series with KLT and Ks in CalcSoilRB. Original and the trench
    ''' branches form sand and clay terms and take their height-weighted mean over the band below
    ''' the axis. HDD and Boring instead run a fixed-point iteration on _iteratedkvS and return
    ''' directly.
    ''' </summary>
    Public Property CalcSoilKLS() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            Dim RvSand As Double
            Dim Factor As Double

            ' A vertical pipe with its axis above ground stores 0 and returns.
            If _pipePoint.IsVertical Then
                If _pipePoint.ZCoordinate > _pipePoint.GLevel Then
                    sv = 0
                    SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                    Exit Property
                End If
            End If

            Dim heightSand As Double? = HeightSandPipeaxis1DBelow
            Dim heightClay As Double? = HeightClayPipeaxis1DBelow
            Dim cohesionClay As Double? = CohesionUndrained1DBelow
            ' No sand and no clay below the axis gives 0, which in turn makes CalcSoilRB 0 under
            ' the updated versions.
            If Not heightSand.HasValue AndAlso Not heightClay.HasValue Then
                sv = 0
                SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                Exit Property
            End If

            Select Case GeneralParameters.NENVersion
                Case NEN3650.Original
                    If heightSand.HasValue Then
                        RvSand = CalcSoilRVSSand
                        ' Original sand term 14.3 × RVSSand / D, for example 14.3 × 600 / 0.5 =
                        ' 17160.
                        RvSand = 14.3 * RvSand / _pipePoint.Diameter
                    End If

                    If heightClay.HasValue AndAlso cohesionClay.HasValue Then
                        ' Original clay term 148 × cu / D × (1 + 0.4 × atan(2(H + D)/D)). Cover
                        ' 1.2 and D 0.5 give atan(6.8) ≈ 1.425, so cu 20 yields 5920 × 1.570 ≈
                        ' 9294.
                        Dim term2 As Double = DoubleExtensions.ToDouble(148 * cohesionClay / _pipePoint.Diameter)
                        Dim term3 As Double = 1
                        Dim term5 As Double = 0.4
                        Dim term6 As Double = DoubleExtensions.ToDouble(2 * (HeightSoilGroundPipetop + _pipePoint.Diameter) / _pipePoint.Diameter)
                        Dim term7 As Double = term5 * Math.Atan(term6)
                        Factor = term2 * (term3 + term7)
                    End If
                Case NEN3650.Update2017, NEN3650.Update2020
                    Select Case InstallationMethod
                        Case EnumInstallationMethod.TrenchCompressed, EnumInstallationMethod.TrenchUnCompressed
                            If heightSand.HasValue Then
                                ' Trench sand term 0.5 × Ereal × RVSSand / D, with sand Ereal
                                ' taken over the band from min(ground, axis) to the pipe bottom
                                ' and referenced at the pipe bottom.
                                Dim pointerva3 As Double = GetErealForDepth(Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate), _pipePoint.ZTop - _pipePoint.Diameter, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Sand)
                                RvSand = 0.5 * pointerva3 * CalcSoilRVSSand / _pipePoint.Diameter
                            End If

                            If heightClay.HasValue AndAlso cohesionClay.HasValue Then
                                ' Trench clay term 0.25 × cu × 1000 × RVSClay / D.
                                Dim term1 As Double? = 0.25 * cohesionClay
                                Dim term2 As Double? = term1 * 1000
                                Dim term3 As Double? = term2 * CalcSoilRVSClay
                                Factor = DoubleExtensions.ToDouble(term3 / _pipePoint.Diameter)
                            End If
                        Case EnumInstallationMethod.HDD, EnumInstallationMethod.Boring
                            'iteration for factorKLS - finite difference method
                            If _iterationCounter = 0 Then
                                ' A fresh iteration starts from a kvS guess of 0.02; later passes
                                ' keep the estimate left by the previous pass.
                                _iteratedkvS = 0.02
                            End If
                            Dim d As Double = _pipePoint.Diameter
                            ' Mixed Ereal for all soil types over min(ground, axis) down to two
                            ' diameters below the pipe top, referenced at the pipe bottom.
                            Dim sand As Double = GetErealForDepth(Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate), _pipePoint.ZTop - (2 * _pipePoint.Diameter), _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.NotDefined)
                            Dim teller As Double = DoubleExtensions.ToDouble(m) * (1 - DoubleExtensions.ToDouble(vPipeAxis1DBelow) ^ 2)
                            ' kvS = Ereal / (m × (1 − v²) × √(l × D)). m and l depend on the
                            ' current _iteratedkvS through labda, which makes this a fixed-point
                            ' iteration.
                            sv = sand / (teller * Math.Sqrt(DoubleExtensions.ToDouble(l * d)))
                            _iterationCounter += 1
                            ' Stops when two passes differ by at most 1e-8, or after more than 100
                            ' passes. Only the stopping pass stores, so the key is added once.
                            If Math.Abs(sv - _iteratedkvS) <= 0.00000001 OrElse _iterationCounter > 100 Then
                                _iterationCounter = 0
                                SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                                Exit Property
                            End If
                            ' Otherwise the new estimate is kept, and reading CalcSoilKLS
                            ' re-enters this setter through GetSoilParam. The innermost pass
                            ' stores the final value, and each outer pass returns without storing.
                            ' Each pass adds a nested reflection call, so nesting stays bounded by
                            ' the pass limit.
                            _iteratedkvS = sv
                            sv = CalcSoilKLS
                            Exit Property
                    End Select
                Case Else
                    sv = 0.0
                    SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                    Exit Property
            End Select

            ' Height-weighted mean of the sand and clay terms over the band below the axis,
            ' normalised as in CalcSoilRVS.
            sv = heightSand.GetValueOrDefault() * RvSand + heightClay.GetValueOrDefault() * Factor
            If HeightSoilPipeaxis1DBelow.HasValue Then
                sv = sv / HeightSoilPipeaxis1DBelow.Value
            Else
                sv = 0
            End If
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' KLT value for the updated versions only; it is 0 under Original or an unlisted version.
    ''' Trench pipes divide the governing top load by b terms built from Ereal above the pipe top.
    ''' HDD and Boring iterate like KLS but on their own estimate, _iteratedkvT.
    ''' </summary>
    Public Property CalcSoilKLT() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            Dim b2 As Double
            Dim b1 As Double
            If GeneralParameters.NENVersion = NEN3650.Update2017 OrElse GeneralParameters.NENVersion = NEN3650.Update2020 Then
                If _pipePoint.IsVertical Then
                    If _pipePoint.ZCoordinate > _pipePoint.GLevel Then
                        sv = 0
                        SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                        Exit Property
                    End If
                End If
                ' Missing or non-positive cover leaves sv at the incoming value, which is 0 when
                ' run from GetSoilParam.
                If HeightSoilGroundPipetop.HasValue AndAlso Not (HeightSoilGroundPipetop.Value <= 0) Then
                    Select Case InstallationMethod
                        Case EnumInstallationMethod.TrenchCompressed, EnumInstallationMethod.TrenchUnCompressed
                            Dim heightSand As Double = _soilProfile.GetHeight(_pipePoint.GLevel, _pipePoint.ZTop, EnumSoilType.Sand)
                            Dim heightClay As Double = _soilProfile.GetHeight(_pipePoint.GLevel, _pipePoint.ZTop, EnumSoilType.Clay)
                            Dim pointerva As Double
                            ' Sand b1 = 0.2D / (√E × √(H/D)). E 4000, H 1.2 and D 0.5 give √4000 ≈
                            ' 63.25 and √2.4 ≈ 1.549, so b1 ≈ 0.1/97.97 ≈ 0.00102.
                            If heightSand > 0 Then
                                pointerva = GetErealForDepth(_pipePoint.GLevel, _pipePoint.ZTop, _pipePoint.ZTop, EnumSoilType.Sand)
                                Dim term4 As Double = 0.2 * _pipePoint.Diameter
                                Dim term5 As Double = pointerva ^ 0.5
                                Dim pointer As Double? = HeightSoilGroundPipetop
                                Dim term1 As Double? = pointer / _pipePoint.Diameter
                                Dim term2 As Double? = term1 ^ 0.5
                                Dim term3 As Double? = term5 * term2
                                pointer = term3
                                Dim term6 As Double? = term4 / pointer
                                b1 = DoubleExtensions.ToDouble(term6)
                            End If
                            ' Clay b2 = 0.25D / (E^1.5 × √(H/D)), using the clay Ereal over the
                            ' same range.
                            If heightClay > 0 Then
                                pointerva = GetErealForDepth(_pipePoint.GLevel, _pipePoint.ZTop, _pipePoint.ZTop, EnumSoilType.Clay)
                                Dim term4 As Double = 0.25 * _pipePoint.Diameter
                                Dim term5 As Double = pointerva ^ 1.5
                                Dim pointer As Double? = HeightSoilGroundPipetop
                                Dim term1 As Double? = pointer / _pipePoint.Diameter
                                Dim term2 As Double? = term1 ^ 0.5
                                Dim term3 As Double? = term5 * term2
                                pointer = term3
                                Dim term6 As Double? = term4 / pointer
                                b2 = DoubleExtensions.ToDouble(term6)
                            End If
                            Dim reducedOrTotalRVT As Double = 0D
                            If UseReducedRVT Then
                                reducedOrTotalRVT = Math.Min(CalcSoilReducedRVT, CalcSoilRVT)
                            Else
                                reducedOrTotalRVT = CalcSoilRVT
                            End If
                            ' All sand divides by b1, all clay by b2, and a mix divides by the
                            ' height-weighted b over the cover. For example, load 30 with b1
                            ' 0.00102 gives about 29400.
                            If heightClay <= 0 Then
                                sv = reducedOrTotalRVT / b1
                            ElseIf heightSand <= 0 Then
                                sv = reducedOrTotalRVT / b2
                            Else
                                sv = reducedOrTotalRVT / ((b1 * heightSand + b2 * heightClay) / HeightSoilGroundPipetop.Value)
                            End If
                        Case EnumInstallationMethod.HDD, EnumInstallationMethod.Boring
                            If _iterationCounter = 0 Then
                                _iteratedkvT = 0.02
                            End If

                            Dim d As Double = _pipePoint.Diameter
                            Dim sand As Double = GetErealForDepth(_pipePoint.GLevel, _pipePoint.ZTop, _pipePoint.ZTop, EnumSoilType.NotDefined)
                            ' lT and mT have the same form as l and m, but are built from
                            ' _iteratedkvT. They are written out here because l and m read
                            ' _iteratedkvS.
                            Dim lT As Double = Math.PI / Math.Pow(d * _iteratedkvT / (4 * _pipePoint.Epipe * DoubleExtensions.ToDouble(Ib)), 0.25)
                            Dim mT As Double = (52.31 + lT / d) / (51.9 + 3.596 * lT / d)
                            Dim teller As Double = mT * (1 - DoubleExtensions.ToDouble(vGroundPipeAxis) ^ 2)
                            sv = sand / (teller * Math.Sqrt(lT * d))
                            _iterationCounter += 1
                            ' Same stopping rule as KLS: difference at most 1e-8, or more than 100
                            ' passes, then reset the shared counter and store once.
                            If Math.Abs(sv - _iteratedkvT) <= 0.00000001 OrElse _iterationCounter > 100 Then
                                _iterationCounter = 0
                                SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                                Exit Property
                            End If
                            ' Re-enters through the getter as CalcSoilKLS does; the innermost pass
                            ' stores the converged value.
                            _iteratedkvT = sv
                            sv = CalcSoilKLT
                            Exit Property
                    End Select
                End If
            Else
                sv = 0.0
            End If
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Original uses 0.7 × KLS. The updated versions use 33 × RH / D, for example RH 40 and D 0.5
    ''' give 2640.
    ''' </summary>
    Public Property CalcSoilKLH() As Double
        Get
            Return DoubleExtensions.ToDouble(GetSoilParam(MethodBase.GetCurrentMethod().Name))
        End Get
        Private Set(ByVal sv As Double)
            Select Case GeneralParameters.NENVersion
                Case NEN3650.Original
                    sv = 0.7 * CalcSoilKLS
                Case NEN3650.Update2017, NEN3650.Update2020
                    sv = 33 * CalcSoilRH / _pipePoint.Diameter
                Case Else
                    sv = 0.0
                    SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
                    Exit Property
            End Select
            SetSoilParam(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property


    ''' <summary>
    ''' True when cover exceeds FactorReducedRVTCover diameters; for example factor 2, D 0.5 and
    ''' cover 1.2 give 1.2 &gt; 1.0. The same threshold gates G, phi and c′ from ground to axis,
    ''' which CalcSoilReducedRVT needs.
    ''' </summary>
    Public ReadOnly Property UseReducedRVT As Boolean
        Get
            Return _pipePoint.GLevel - _pipePoint.ZTop > GeneralParameters.FactorReducedRVTCover * _pipePoint.Diameter
        End Get
    End Property
#End Region

#Region "Protected methods"
    ''' <summary>
    ''' Height-weighted uncertainty factor for one input table. Sand and clay heights in the zone
    ''' that table uses are multiplied by the table's factors and divided by the zone's full height.
    ''' The setter ignores its value and stores under the table-specific key. The result is 0 for an
    ''' empty profile, a missing or non-positive zone height, an exposed vertical pipe, or ground at
    ''' or below the pipe bottom.
    ''' </summary>
    Default Public Property CalcUncertaintyFactor(table As InputTable) As Double
        Get
            Return DoubleExtensions.ToDouble(GetUncertaintyFactor(MethodBase.GetCurrentMethod().Name, table))
        End Get
        Set(ByVal sv As Double)

            ' Initialize heights to Nothing.
            Dim sumHeightSand As Double? = Nothing
            Dim sumHeightClay As Double? = Nothing
            Dim sumHeights As Double? = Nothing

            ' Uncertainty factor is considered 0 if soil profile cannot be determined.
            If _soilProfile.IsEmpty Then
                SetUncertaintyFactor(0, MethodBase.GetCurrentMethod().Name, table)
                Exit Property
            End If

            ' Get the representative height for the input table and assign them to respective
            ' variables setting the total length of the height for reference.
            Select Case table
                ' Spring and bearing tables use the band below the axis, and the divisor is always
                ' 1.5 D.
                Case InputTable.KLH, InputTable.KLS, InputTable.RVS
                    sumHeightSand = HeightSandPipeaxis1DBelow
                    sumHeightClay = _soilProfile.GetHeight(_pipePoint.ZCoordinate, _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter, EnumSoilType.Clay)
                    sumHeights = 1.5 * _pipePoint.Diameter
                Case InputTable.F
                    ' F gets 0 for HDD under Update2017 or later. Otherwise it uses the sand and
                    ' clay in the pipe window widened by 200 above and below, divided by their
                    ' sum.
                    If GeneralParameters.NENVersion >= NEN3650.Update2017 AndAlso InstallationMethod = EnumInstallationMethod.HDD Then
                        sumHeights = 0.0
                    ElseIf _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                        sumHeightSand = _soilProfile.GetHeight(_pipePoint.ZTop + 200, _pipePoint.ZTop - _pipePoint.Diameter - 200, EnumSoilType.Sand)
                        sumHeightClay = _soilProfile.GetHeight(_pipePoint.ZTop + 200, _pipePoint.ZTop - _pipePoint.Diameter - 200, EnumSoilType.Clay)
                        sumHeights = sumHeightSand.GetValueOrDefault() + sumHeightClay.GetValueOrDefault()
                    Else
                        sumHeights = 0.0
                    End If
                Case InputTable.UF
                    If _pipePoint.GLevel > (_pipePoint.ZTop - _pipePoint.Diameter) Then
                        sumHeightSand = _soilProfile.GetHeight(_pipePoint.ZTop, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Sand)
                        sumHeightClay = _soilProfile.GetHeight(_pipePoint.ZTop, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Clay)
                        sumHeights = sumHeightSand.GetValueOrDefault() + sumHeightClay.GetValueOrDefault()
                    Else
                        sumHeights = 0.0
                    End If
                Case InputTable.RVT
                    If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                        ' RVT uses ground to axis with divisor cover + D/2 when the reduced load
                        ' applies, and ground to pipe top with the cover as divisor otherwise.
                        If UseReducedRVT Then
                            sumHeightSand = _soilProfile.GetHeight(_pipePoint.GLevel, _pipePoint.ZCoordinate, EnumSoilType.Sand)
                            sumHeightClay = _soilProfile.GetHeight(_pipePoint.GLevel, _pipePoint.ZCoordinate, EnumSoilType.Clay)
                            sumHeights = HeightSoilGroundPipetop.GetValueOrDefault() + 0.5 * _pipePoint.Diameter
                        Else
                            sumHeightSand = _soilProfile.GetHeight(_pipePoint.GLevel, _pipePoint.ZTop, EnumSoilType.Sand)
                            sumHeightClay = _soilProfile.GetHeight(_pipePoint.GLevel, _pipePoint.ZTop, EnumSoilType.Clay)
                            sumHeights = HeightSoilGroundPipetop.GetValueOrDefault()
                        End If
                    Else
                        sumHeights = 0.0
                    End If
                Case InputTable.SOILNB
                    If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                        sumHeightSand = _soilProfile.GetHeight(_pipePoint.GLevel, _pipePoint.ZTop, EnumSoilType.Sand)
                        sumHeightClay = _soilProfile.GetHeight(_pipePoint.GLevel, _pipePoint.ZTop, EnumSoilType.Clay)
                        sumHeights = HeightSoilGroundPipetop.GetValueOrDefault()
                    Else
                        sumHeights = 0.0
                    End If
                Case InputTable.KLT, InputTable.RH
                    If _pipePoint.GLevel > (_pipePoint.ZTop - _pipePoint.Diameter) Then
                        sumHeightSand = HeightSandGroundPipebottom
                        sumHeightClay = HeightClayGroundPipebottom
                        sumHeights = sumHeightSand.GetValueOrDefault() + sumHeightClay.GetValueOrDefault()
                    Else
                        sumHeights = 0.0
                    End If
                Case Else
                    sumHeights = 0.0
            End Select

            ' Retrieve factors from table and assign.
            Dim factorSand As Double
            Dim factorClay As Double
            ' Sand and clay factor pairs per table; an unlisted table gets 1.0. For F, an
            ' UncertaintyCategory outside the three cases leaves both factors at 0.
            Select Case table
                Case InputTable.KLH
                    factorSand = 1.7
                    factorClay = 1.7
                Case InputTable.KLS
                    factorSand = 2.0
                    factorClay = 1.6
                Case InputTable.KLT
                    factorSand = 1.4
                    factorClay = 1.9
                Case InputTable.F
                    Select Case GeneralParameters.UncertaintyCategory
                        Case UncertaintyCategory.WarmBadlyPacked
                            factorSand = 1.375
                            factorClay = 2.355
                        Case UncertaintyCategory.WarmWellPacked
                            factorSand = 1.136
                            factorClay = 1.047
                        Case UncertaintyCategory.Cold
                            factorSand = 1.375
                            factorClay = 2.355
                    End Select
                Case InputTable.UF
                    factorSand = 1.6
                    factorClay = 1.5
                Case InputTable.RVS
                    factorSand = 2.0
                    factorClay = 1.6
                Case InputTable.RVT
                    factorSand = 1.5
                    factorClay = 1.5
                Case InputTable.RH
                    factorSand = 1.6
                    factorClay = 2.0
                Case InputTable.SOILNB
                    factorSand = 1.1
                    factorClay = 1.1
                Case Else
                    factorSand = 1.0
                    factorClay = 1.0
            End Select

            ' Center of pipe is at surface or exposed
            If _pipePoint.IsVertical AndAlso _pipePoint.ZCoordinate > _pipePoint.GLevel Then
                sumHeights = 0
            End If

            ' Ground at or below the pipe bottom zeroes every table, overriding the zone heights
            ' chosen above.
            If _pipePoint.GLevel <= (_pipePoint.ZTop - _pipePoint.Diameter) Then
                sumHeights = 0
            End If

            If Not sumHeights.HasValue Then
                SetUncertaintyFactor(0, MethodBase.GetCurrentMethod().Name, table)
            ElseIf sumHeights.Value <= 0 Then
                SetUncertaintyFactor(0, MethodBase.GetCurrentMethod().Name, table)
            Else
                ' For example, KLS with sand 0.6 × 2.0 and clay 0.15 × 1.6 over 1.5 D = 0.75 gives
                ' (1.2 + 0.24)/0.75 = 1.92.
                Dim sum As Double = 0
                If sumHeightSand.HasValue Then
                    sum = sumHeightSand.Value * factorSand
                End If
                If sumHeightClay.HasValue Then
                    sum += sumHeightClay.Value * factorClay
                End If
                SetUncertaintyFactor(sum / sumHeights.Value, MethodBase.GetCurrentMethod().Name, table)
            End If
        End Set
    End Property
#End Region

#Region "Private methods"
    ''' <summary>
    ''' Cover: ground level minus pipe top, negative when the top sticks out of the ground. The
    ''' setter always produces a value, so expressions using it become Nothing only through their
    ''' other operands.
    ''' </summary>
    Friend Property HeightSoilGroundPipetop() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            sv = _pipePoint.GLevel - _pipePoint.ZTop
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Depth of the water level below ground, set only when water is at or above the pipe top.
    ''' Water above ground clamps to 0. Ground 0, water −0.5 and top −1.2 give 0.5.
    ''' </summary>
    Friend Property HeightSoilGroundFreaticArea() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If Not _pipePoint.WLevel.HasValue Then
                sv = Nothing
            ElseIf _pipePoint.WLevel.Value < _pipePoint.ZTop Then
                sv = Nothing
            Else
                sv = _pipePoint.GLevel - _pipePoint.WLevel
                If sv < 0 Then
                    sv = 0
                End If
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Height from the water level down to the pipe top: cover minus water depth, 1.2 − 0.5 = 0.7
    ''' in the example above. It is Nothing whenever the water depth is Nothing.
    ''' </summary>
    Friend Property HeightSoilFreaticAreaPipetop() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If Not HeightSoilGroundFreaticArea.HasValue Then
                sv = Nothing
            Else
                Dim heightSand As Double? = HeightSoilGroundPipetop
                Dim reductionFactor As Double? = HeightSoilGroundFreaticArea
                sv = heightSand - reductionFactor
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Like HeightSoilGroundFreaticArea but tested against the axis. It is Nothing when water is
    ''' below the axis or the axis is above ground.
    ''' </summary>
    Friend Property HeightSoilGroundFreaticAreaPipeAxis() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If Not _pipePoint.WLevel.HasValue Then
                sv = Nothing
            ElseIf _pipePoint.WLevel.Value < _pipePoint.ZCoordinate Then
                sv = Nothing
            ElseIf _pipePoint.GLevel < _pipePoint.ZCoordinate Then
                sv = Nothing
            Else
                sv = _pipePoint.GLevel - _pipePoint.WLevel
                If sv < 0 Then
                    sv = 0
                End If
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Height from the water level down to the axis: cover + D/2 minus the water depth above the
    ''' axis.
    ''' </summary>
    Friend Property HeightSoilFreaticAreaPipeAxis() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            Dim reductionFactor As Double? = HeightSoilGroundFreaticAreaPipeAxis
            If Not reductionFactor.HasValue Then
                sv = Nothing
            Else
                Dim heightSand As Double? = HeightSoilGroundPipetop + _pipePoint.Diameter / 2
                sv = heightSand - HeightSoilGroundFreaticAreaPipeAxis
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Mean unit weight between ground and pipe top. Without water it is the profile's gamma
    ''' average. With water it is (gamma above × water depth + (gamma_sat − WaterWeight) × height
    ''' below water) / cover, so the submerged weight is averaged in.
    ''' </summary>
    Friend Property GammaAverage() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            ' Both heights are Nothing together, so this test amounts to "no water at or above the
            ' pipe top".
            If Not HeightSoilGroundFreaticArea.HasValue AndAlso Not HeightSoilFreaticAreaPipetop.HasValue Then
                sv = _soilProfile.GetAverage("gamma", _pipePoint.GLevel, _pipePoint.ZTop)
            Else
                Dim gamma As Double? = GammaAboveFreatic * HeightSoilGroundFreaticArea + (GammaBelowFreatic - GeneralParameters.WaterWeight) * HeightSoilFreaticAreaPipetop
                sv = gamma / HeightSoilGroundPipetop
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Mean unit weight from ground to axis, or GammaBelowPipe when the axis is at or above ground.
    ''' The wet form divides by cover + D/2, the ground-to-axis height.
    ''' </summary>
    Friend Property GammaAverageFromPipeAxis() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel - _pipePoint.ZCoordinate <= 0 Then
                sv = GammaBelowPipe
            Else
                If Not HeightSoilGroundFreaticAreaPipeAxis.HasValue AndAlso Not HeightSoilFreaticAreaPipeAxis.HasValue Then
                    sv = _soilProfile.GetAverage("gamma", _pipePoint.GLevel, _pipePoint.ZCoordinate)
                Else
                    Dim gamma As Double? = GammaAboveFreaticToPipeAxis * HeightSoilGroundFreaticAreaPipeAxis + (GammaBelowFreaticToPipeAxis - GeneralParameters.WaterWeight) * HeightSoilFreaticAreaPipeAxis
                    Dim hpas As Double? = HeightSoilGroundPipetop + 0.5 * _pipePoint.Diameter
                    sv = gamma / hpas
                End If
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Average gamma from ground to the water level; Nothing when there is no water at or above the
    ''' pipe top.
    ''' </summary>
    Friend Property GammaAboveFreatic() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If Not HeightSoilGroundFreaticArea.HasValue Then
                sv = Nothing
            Else
                sv = _soilProfile.GetAverage("gamma", _pipePoint.GLevel, _pipePoint.WLevel)
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Same averaging range as GammaAboveFreatic, but gated on water above the axis.
    ''' </summary>
    Friend Property GammaAboveFreaticToPipeAxis() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If Not HeightSoilGroundFreaticAreaPipeAxis.HasValue Then
                sv = Nothing
            Else
                sv = _soilProfile.GetAverage("gamma", _pipePoint.GLevel, _pipePoint.WLevel)
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Saturated unit weight from the water level down to the pipe top; Nothing without water above
    ''' the pipe top.
    ''' </summary>
    Friend Property GammaBelowFreatic() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If Not HeightSoilFreaticAreaPipetop.HasValue Then
                sv = Nothing
            Else
                sv = _soilProfile.GetAverage("gamma_sat", _pipePoint.WLevel, _pipePoint.ZTop)
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Saturated unit weight from the water level down to the axis; Nothing without water above the
    ''' axis.
    ''' </summary>
    Friend Property GammaBelowFreaticToPipeAxis() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If Not HeightSoilFreaticAreaPipeAxis.HasValue Then
                sv = Nothing
            Else
                sv = _soilProfile.GetAverage("gamma_sat", _pipePoint.WLevel, _pipePoint.ZCoordinate)
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Vertical effective stress at the axis. Dry: gamma from ground to axis × (cover + D/2). Wet:
    ''' gamma × water depth + (gamma_sat − WaterWeight) × height below water to axis, for example 18
    ''' × 0.5 + 10 × 0.95 = 18.5. Nothing when ground is not above the pipe bottom.
    ''' </summary>
    Friend Property SigmaK() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                Dim reductionFactor As Double? = HeightSoilGroundFreaticAreaPipeAxis
                If Not reductionFactor.HasValue Then
                    Dim gam As Double = _soilProfile.GetAverage("gamma", _pipePoint.GLevel, _pipePoint.ZCoordinate)
                    Dim hpas As Double? = HeightSoilGroundPipetop + (_pipePoint.Diameter / 2)
                    sv = gam * hpas
                Else
                    ' Both averaging ranges are rebuilt from cached heights: ground minus water
                    ' depth, and axis plus the height below water. With the axis D/2 below the
                    ' top, both meet at the water level.
                    Dim gamma As Double? = _soilProfile.GetAverage("gamma", _pipePoint.GLevel, _pipePoint.GLevel - HeightSoilGroundFreaticAreaPipeAxis)
                    Dim gammaSat As Double? = _soilProfile.GetAverage("gamma_sat", _pipePoint.ZCoordinate + HeightSoilFreaticAreaPipeAxis, _pipePoint.ZCoordinate)
                    Dim faktor1 As Double? = gamma * HeightSoilGroundFreaticAreaPipeAxis
                    Dim faktor2 As Double? = (gammaSat - GeneralParameters.WaterWeight) * HeightSoilFreaticAreaPipeAxis
                    sv = faktor1 + faktor2
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Mean unit weight over the band 1.5 D below the axis, dry above water and submerged below it,
    ''' divided by 1.5 D. It is computed when the cover is positive or ground is above the pipe
    ''' bottom.
    ''' </summary>
    Friend Property GammaBelowPipe() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If HeightSoilGroundPipetop > 0 OrElse _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                If _pipePoint.WLevel.HasValue Then
                    ' The Max and Min clamps split the band at the water level. Axis −1.45 and D
                    ' 0.5 give a band down to −2.2; water at −1.8 gives a dry part of 0.35 and a
                    ' wet part of 0.4. Water above the axis makes the band all wet, and water
                    ' below −2.2 all dry.
                    Dim gammaBelowThePipe As Double? = _soilProfile.GetAverage("gamma", Math.Max(_pipePoint.WLevel.Value, _pipePoint.ZCoordinate), Math.Max(_pipePoint.WLevel.Value, _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter))
                    Dim gammaBelowThePipeSaturated As Double? = _soilProfile.GetAverage("gamma_sat", Math.Min(_pipePoint.WLevel.Value, _pipePoint.ZCoordinate), Math.Min(_pipePoint.WLevel.Value, _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter))
                    Dim faktor1 As Double? = gammaBelowThePipe * (Math.Max(_pipePoint.WLevel.Value, _pipePoint.ZCoordinate) - Math.Max(_pipePoint.WLevel.Value, _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter))
                    Dim faktor2 As Double? = (gammaBelowThePipeSaturated - GeneralParameters.WaterWeight) * (Math.Min(_pipePoint.WLevel.Value, _pipePoint.ZCoordinate) - Math.Min(_pipePoint.WLevel.Value, _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter))
                    sv = faktor1 + faktor2
                    sv = sv / (1.5 * _pipePoint.Diameter)
                Else
                    sv = _soilProfile.GetAverage("gamma", _pipePoint.ZCoordinate, _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter)
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    'NEN-EN1997-1 (2.4.6.1.1)
    Friend Property PhiAroundPipe() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            ' Friction angle around the pipe over its height widened by 200 at each end. Original
            ' averages the profile's phi; the updated versions use GetAveragePhi referenced at the
            ' axis, so Update2017 sand layers take phi from their Ereal relation.
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                Select Case GeneralParameters.NENVersion
                    Case NEN3650.Original
                        sv = _soilProfile.GetAverage("phi", _pipePoint.ZTop + 200, _pipePoint.ZTop - _pipePoint.Diameter - 200)
                    Case NEN3650.Update2017, NEN3650.Update2020
                        sv = GetAveragePhi(_pipePoint.ZTop + 200, _pipePoint.ZTop - _pipePoint.Diameter - 200, _pipePoint.ZCoordinate)
                    Case Else
                        sv = Nothing
                End Select
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Height-weighted phi over zBottom to zTop, restricted to sand or clay when soilType asks for
    ''' one. Returns 0 if the range holds neither type, or none of the requested type. zReference
    ''' matters only for the Update2017 sand path.
    ''' </summary>
    Friend Function GetAveragePhi(zTop As Double, zBottom As Double, zReference As Double, Optional soilType As EnumSoilType = EnumSoilType.NotDefined) As Double
        Dim heightSand As Double = _soilProfile.GetHeight(zTop, zBottom, EnumSoilType.Sand)
        Dim heightClay As Double = _soilProfile.GetHeight(zTop, zBottom, EnumSoilType.Clay)
        ' Non-positive heights from the profile count as 0, so they drop out of both the weights
        ' and the divisor.
        heightSand = Math.Max(heightSand, 0)
        heightClay = Math.Max(heightClay, 0)
        If heightSand + heightClay <= 0 Then
            Return 0
        ElseIf heightSand <= 0 AndAlso soilType = EnumSoilType.Sand Then
            Return 0
        ElseIf heightClay <= 0 AndAlso soilType = EnumSoilType.Clay Then
            Return 0
        Else
            'calculate respectively phisand and phicohesion. Sum the results and divide these to phiaverage. Avoid division on zero
            Dim phiCohesion As Double = 0
            If heightClay > 0 Then
                phiCohesion = _soilProfile.GetAverage("phi", zTop, zBottom, EnumSoilType.Clay) * heightClay
            End If
            Dim phiSand As Double = 0
            If heightSand > 0 Then
                ' Original and Update2020 use the profile's sand phi average; Update2017 builds it
                ' layer by layer below.
                Select Case GeneralParameters.NENVersion
                    Case NEN3650.Original, NEN3650.Update2020
                        phiSand = _soilProfile.GetAverage("phi", zTop, zBottom, EnumSoilType.Sand) * heightSand
                    Case NEN3650.Update2017
                        phiSand = 0
                        ' Update2017 takes phi per sand layer from that layer's Ereal relation.
                        ' Each layer counts only for the part inside [zBottom, zTop]. The Ereal is
                        ' evaluated once over the whole range, so every layer uses the same stress
                        ' level.
                        ' The lowest layer in range counts down to zBottom, as in GetHeight.
                        Dim lowestInRange As SoilProfileLayer = _soilProfile.GetSoilLayersByRange(zTop, zBottom).LastOrDefault()
                        For Each sp As SoilProfileLayer In _soilProfile.GetSoilLayersByRangeAndType(zTop, zBottom, EnumSoilType.Sand)
                            Dim zT As Double = Math.Min(sp.ZTop, zTop)
                            Dim zB As Double = Math.Max(sp.ZBottom, zBottom)
                            If sp.Equals(lowestInRange) Then zB = zBottom
                            Dim ereal As Double = GetErealForDepth(zTop, zBottom, zReference, EnumSoilType.Sand)
                            Dim h As Double = zT - zB
                            Dim p As Double = sp.GetPhiValueForEreal(ereal)
                            phiSand += h * p
                        Next
                End Select
            End If
            ' For example sand 0.6 at 32° and clay 0.2 at 22° give (19.2 + 4.4)/0.8 = 29.5°.
            If soilType = EnumSoilType.Sand Then
                Return phiSand / heightSand
            ElseIf soilType = EnumSoilType.Clay Then
                Return phiCohesion / heightClay
            Else
                Return (phiCohesion + phiSand) / (heightClay + heightSand)
            End If
        End If
    End Function

    ''' <summary>
    ''' Averages the profile's E for sand and clay over zBottom to zTop. Unless every layer is
    ''' custom, it scales E by the overburden stress at zReference: Update2017 scales sand,
    ''' Update2020 scales sand and clay, and Original leaves both unscaled. Returns the sand or clay
    ''' value, or their height-weighted mix for NotDefined.
    ''' </summary>
    Friend Function GetErealForDepth(zTop As Double, zBottom As Double, zReference As Double, Optional soilType As EnumSoilType = EnumSoilType.NotDefined) As Double
        'Ereal for complete depth
        If _pipePoint.GLevel < zBottom Then Return 0

        ' Cuts the range off at ground level and forces the reference point into it, so a
        ' reference outside the range uses the nearer bound.
        zTop = Math.Min(zTop, _pipePoint.GLevel)
        zReference = Math.Max(zReference, zBottom)
        zReference = Math.Min(zReference, zTop)

        Dim heightSand As Double = _soilProfile.GetHeight(zTop, zBottom, EnumSoilType.Sand)
        Dim heightClay As Double = _soilProfile.GetHeight(zTop, zBottom, EnumSoilType.Clay)
        heightSand = Math.Max(heightSand, 0)
        heightClay = Math.Max(heightClay, 0)

        If heightSand <= 0 AndAlso soilType = EnumSoilType.Sand Then
            Return 0
        ElseIf heightClay <= 0 AndAlso soilType = EnumSoilType.Clay Then
            Return 0
        Else
            Dim erealSand As Double = 0
            Dim erealClay As Double = 0
            Dim totalArea As Double = 0
            Dim gammaTop As Double?
            Dim gammaBottom As Double?
            Dim hGammaTop As Double
            Dim hGammaBottom As Double
            ' The overburden stress totalArea is built only when some layer is not custom; for
            ' all-custom profiles E is used as stored.
            If Not _soilProfile.AllCustomLayers Then

                If _pipePoint.WLevel.HasValue Then
                    'WL
                    hGammaTop = Math.Max(_pipePoint.WLevel.Value, _pipePoint.GLevel) - Math.Max(_pipePoint.WLevel.Value, zReference)
                    ' With water, the column from ground to the reference point splits at the
                    ' water level: dry gamma above and saturated gamma below. Water above ground
                    ' makes the dry height zero; water below the reference makes the wet height
                    ' zero.
                    gammaTop = _soilProfile.GetAverage("gamma", Math.Max(_pipePoint.WLevel.Value, _pipePoint.GLevel), Math.Max(_pipePoint.WLevel.Value, zReference))
                    hGammaBottom = Math.Min(_pipePoint.WLevel.Value, _pipePoint.GLevel) - Math.Min(_pipePoint.WLevel.Value, zReference)
                    gammaBottom = _soilProfile.GetAverage("gamma_sat", Math.Min(_pipePoint.WLevel.Value, _pipePoint.GLevel), Math.Min(_pipePoint.WLevel.Value, zReference))
                Else
                    'no WL
                    hGammaTop = _pipePoint.GLevel - zReference
                    ' Without water the whole column uses gamma, and the wet term vanishes because
                    ' its height is 0.
                    gammaTop = _soilProfile.GetAverage("gamma", _pipePoint.GLevel, zReference)
                    hGammaBottom = 0
                    gammaBottom = 0
                End If

                ' Stress = gamma × dry height + (gamma_sat − WaterWeight) × wet height; for
                ' example 18 × 0.5 + 10 × 0.95 = 18.5.
                Dim loodAf As Double? = gammaBottom - GeneralParameters.WaterWeight
                Dim area As Double? = gammaTop * hGammaTop + loodAf * hGammaBottom
                totalArea = DoubleExtensions.ToDouble(area)
            End If

            If heightSand > 0 Then
                erealSand = _soilProfile.GetAverage("E", zTop, zBottom, EnumSoilType.Sand)
                If Not _soilProfile.AllCustomLayers Then
                    ' A stress of zero or less gives E 0 instead of a scaled value.
                    If totalArea <= 0 Then
                        erealSand = 0
                    Else
                        Select Case GeneralParameters.NENVersion
                            Case NEN3650.Update2017
                                ' Update2017 gives E × (stress/0.1)^0.67; stress 18.5 gives
                                ' 185^0.67 ≈ 33.0.
                                erealSand = erealSand / ((0.1 / totalArea) ^ 0.67)
                            Case NEN3650.Update2020
                                ' Update2020 gives E × (10 × stress)^0.5, since 1000 × stress /
                                ' 100 = 10 × stress; stress 20 gives √200 ≈ 14.14.
                                erealSand = erealSand * ((1000 * totalArea / 100) ^ 0.5)
                        End Select
                    End If
                End If
            End If

            If heightClay > 0 Then
                erealClay = _soilProfile.GetAverage("E", zTop, zBottom, EnumSoilType.Clay)
                If Not _soilProfile.AllCustomLayers Then
                    If totalArea <= 0 Then
                        erealClay = 0
                    ElseIf GeneralParameters.NENVersion = NEN3650.Update2020 Then
                        ' Only Update2020 scales clay, with power 0.8; stress 20 gives 200^0.8 ≈
                        ' 69.3.
                        erealClay = erealClay * ((1000 * totalArea / 100) ^ 0.8)
                    End If
                End If
            End If
            Select Case soilType
                Case EnumSoilType.Sand
                    Return erealSand
                Case EnumSoilType.Clay
                    Return erealClay
                Case Else
                    ' The NotDefined result weights each type's E by that type's height in the
                    ' range.
                    Dim eRealMix As Double = (erealSand * heightSand + erealClay * heightClay) / (heightSand + heightClay)
                    Return eRealMix
            End Select
        End If
    End Function

    ''' <summary>
    ''' Interface angle averaged over the same widened pipe window as PhiAroundPipe; Nothing when
    ''' ground is not above the pipe bottom.
    ''' </summary>
    Friend Property DeltaAroundPipe() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                sv = _soilProfile.GetAverage("delta", _pipePoint.ZTop + 200, _pipePoint.ZTop - _pipePoint.Diameter - 200)
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Fixed 0.3, stored through the cache like computed values and read by CalcSoilRVT.
    ''' </summary>
    Friend Property FmAbovePipe() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            sv = 0.3
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    'NEN-EN1997-1 (2.4.6.1.1)
    Friend Property CohesionAccentAroundPipe() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            ' Average c′ over the widened pipe window, only when that window contains clay.
            ' Nothing otherwise, which CalcSoilFriction treats as zero cohesion.
            If _pipePoint.GLevel > (_pipePoint.ZTop - _pipePoint.Diameter) AndAlso _soilProfile.GetHeight(_pipePoint.ZTop + 200, _pipePoint.ZTop - _pipePoint.Diameter - 200, EnumSoilType.Clay) > 0 Then
                sv = _soilProfile.GetAverage("c'", _pipePoint.ZTop + 200, _pipePoint.ZTop - _pipePoint.Diameter - 200)
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Average kvmin from ground to pipe top, combined with MuAbovePipetop in the denominator of
    ''' Fk.
    ''' </summary>
    Friend Property KvMinAbovePipetop() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                sv = _soilProfile.GetAverage("kvmin", _pipePoint.GLevel, _pipePoint.ZTop)
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Average mu from ground to pipe top. Trench-compressed pipes under Update2017 or later read
    ''' mu_compr instead.
    ''' </summary>
    Friend Property MuAbovePipetop() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                If GeneralParameters.NENVersion >= NEN3650.Update2017 AndAlso InstallationMethod = EnumInstallationMethod.TrenchCompressed Then
                    sv = _soilProfile.GetAverage("mu_compr", _pipePoint.GLevel, _pipePoint.ZTop)
                Else
                    sv = _soilProfile.GetAverage("mu", _pipePoint.GLevel, _pipePoint.ZTop)
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Weight used by Original RB: 1 / (1 + (load − NB)/(mu × kvmin)), where load is the reduced or
    ''' full RVT. Load 37.152, NB 21.6 and mu × kvmin 10 give 1/(1 + 1.5552) ≈ 0.391. A value above
    ''' 1, which arises when load is below NB, is still stored after a warning box.
    ''' </summary>
    Friend Property Fk() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            Dim reducedOrTotalRVT As Double = 0D
            If UseReducedRVT Then
                reducedOrTotalRVT = Math.Min(CalcSoilReducedRVT, CalcSoilRVT)
            Else
                reducedOrTotalRVT = CalcSoilRVT
            End If
            Dim NominalPipeBearingForce As Double = reducedOrTotalRVT - CalcSoilNB
            Dim denominator As Double? = MuAbovePipetop * KvMinAbovePipetop
            Dim fraction As Double? = NominalPipeBearingForce / denominator
            Dim divisor As Double? = 1 + fraction
            sv = 1 / divisor
            If sv > 1 Then
                MsgBox("Warning, factor fk for RB>1 :  " & sv.ToString, MsgBoxStyle.Exclamation, "WARNING")
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Average cu over all soil types from ground to pipe bottom.
    ''' </summary>
    Friend Property CohesionUAbovePipebottom() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                sv = _soilProfile.GetAverage("cu", _pipePoint.GLevel, _pipePoint.ZTop - _pipePoint.Diameter)
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Average G from ground to axis, only when cover exceeds FactorReducedRVTCover diameters, the
    ''' same threshold as UseReducedRVT.
    ''' </summary>
    Friend Property GGroundPipeaxis() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If HeightSoilGroundPipetop.HasValue Then
                If HeightSoilGroundPipetop.Value > GeneralParameters.FactorReducedRVTCover * _pipePoint.Diameter Then
                    sv = _soilProfile.GetAverage("G", _pipePoint.GLevel, _pipePoint.ZCoordinate)
                Else
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Phi from ground to axis under the same cover threshold. The updated versions reference
    ''' GetAveragePhi at the pipe top.
    ''' </summary>
    Friend Property PhiGroundPipeAxis() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If HeightSoilGroundPipetop.HasValue Then
                If HeightSoilGroundPipetop.Value > GeneralParameters.FactorReducedRVTCover * _pipePoint.Diameter Then
                    Select Case GeneralParameters.NENVersion
                        Case NEN3650.Original
                            sv = _soilProfile.GetAverage("phi", _pipePoint.GLevel, _pipePoint.ZCoordinate)
                        Case NEN3650.Update2017, NEN3650.Update2020
                            sv = GetAveragePhi(_pipePoint.GLevel, _pipePoint.ZCoordinate, _pipePoint.ZTop)
                        Case Else
                            sv = Nothing
                    End Select
                Else
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Average c′ from ground to axis under the same cover threshold; used by Q, Pf and
    ''' CalcSoilReducedRVT.
    ''' </summary>
    Friend Property CohesionAccentGroundPipeAxis() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If HeightSoilGroundPipetop.HasValue Then
                If HeightSoilGroundPipetop.Value > GeneralParameters.FactorReducedRVTCover * _pipePoint.Diameter Then
                    sv = _soilProfile.GetAverage("c'", _pipePoint.GLevel, _pipePoint.ZCoordinate)
                Else
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' 0.5 × SigmaK × (2 − sin phi) with phi from ground to axis; phi 30° and SigmaK 18.5 give
    ''' 13.875.
    ''' </summary>
    Friend Property Sigma0() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If PhiGroundPipeAxis.HasValue Then
                Dim faktor1 As Double? = 0.5 * SigmaK
                Dim faktor2 As Double = 2 - Math.Sin(DegToRad(DoubleExtensions.ToDouble(PhiGroundPipeAxis)))
                sv = faktor1 * faktor2
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property


    'Q = (Sigma0 * Sin(Phi_GroundPipeAsis) + Cohesion_accent_GroundPipeAsis * Cos(Phi_GroundPipeAsis)) / G_GroundPipeaxis
    Friend Property Q() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            ' Nothing when phi is Nothing; a Nothing G or c′ also makes the quotient Nothing.
            If PhiGroundPipeAxis.HasValue Then
                Dim phi As Double = DegToRad(DoubleExtensions.ToDouble(PhiGroundPipeAxis))
                Dim faktor1 As Double? = Sigma0 * Math.Sin(phi)
                Dim faktor2 As Double? = CohesionAccentGroundPipeAxis * Math.Cos(phi)
                Dim faktor3 As Double? = faktor1 + faktor2
                sv = faktor3 / GGroundPipeaxis
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    'Pf = Sigma0 * ( 1 + Sin(Phiground) ) + cohesion_accent * Cos(Phiground)
    Friend Property Pf() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            ' Shares Sigma0 and c′ with Q; phi 30°, Sigma0 13.875 and c′ 0 give 13.875 × 1.5 ≈
            ' 20.81.
            If PhiGroundPipeAxis.HasValue Then
                Dim phi As Double = DegToRad(DoubleExtensions.ToDouble(PhiGroundPipeAxis))
                Dim faktor1 As Double? = Sigma0 * (1 + Math.Sin(phi))
                Dim faktor2 As Double? = CohesionAccentGroundPipeAxis * Math.Cos(phi)
                sv = faktor1 + faktor2
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Average undrained cu of clay only, from ground to pipe bottom, set only when that band holds
    ''' clay.
    ''' </summary>
    Friend Property CohesionUndrainedGroundPipebottom() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > (_pipePoint.ZTop - _pipePoint.Diameter) AndAlso _
               HeightClayGroundPipebottom.HasValue AndAlso HeightClayGroundPipebottom.Value > 0 Then
                sv = _soilProfile.GetAverage("cu", _pipePoint.GLevel, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Clay)
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Average drained c′ of clay only, from ground to pipe bottom; the slow-deformation branches
    ''' of CalcSoilRH use it.
    ''' </summary>
    Friend Property CohesionDrainedGroundPipebottom() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter AndAlso _
               HeightClayGroundPipebottom.HasValue AndAlso HeightClayGroundPipebottom.Value > 0 Then
                sv = _soilProfile.GetAverage("c'", _
                                  _pipePoint.GLevel, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Clay)
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Clay phi average from ground to pipe bottom; feeds Nc, dco, Kco, Kc0 and Ac for clay.
    ''' </summary>
    Friend Property PhiClayGroundPipebottom() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > (_pipePoint.ZTop - _pipePoint.Diameter) AndAlso _
               HeightClayGroundPipebottom.HasValue AndAlso HeightClayGroundPipebottom.Value > 0 Then
                sv = _soilProfile.GetAverage("phi", _pipePoint.GLevel, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Clay)
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Same clay phi average as PhiClayGroundPipebottom; it feeds Kqo, Kq0 and Aq for clay.
    ''' </summary>
    Friend Property PhiDrainedClayGroundPipebottom() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter AndAlso _
               HeightClayGroundPipebottom.HasValue AndAlso HeightClayGroundPipebottom.Value > 0 Then
                sv = _soilProfile.GetAverage("phi", _
                                  _pipePoint.GLevel, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Clay)
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property


    ''' <summary>
    ''' Sand phi from ground to pipe bottom. The updated versions take it from GetAveragePhi
    ''' referenced at the pipe bottom.
    ''' </summary>
    Friend Property PhiSandGroundPipebottom() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter AndAlso _
               HeightSandGroundPipebottom.HasValue AndAlso HeightSandGroundPipebottom.Value > 0 Then
                Select Case GeneralParameters.NENVersion
                    Case NEN3650.Original
                        sv = _soilProfile.GetAverage("phi", _pipePoint.GLevel, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Sand)
                    Case NEN3650.Update2017, NEN3650.Update2020
                        sv = GetAveragePhi(_pipePoint.GLevel, _pipePoint.ZTop - _pipePoint.Diameter, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Sand)
                    Case Else
                        sv = Nothing
                End Select
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Clay thickness from ground to pipe bottom. Zero or less is stored as Nothing, so HasValue
    ''' means clay is present.
    ''' </summary>
    Friend Property HeightClayGroundPipebottom() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                sv = _soilProfile.GetHeight(_pipePoint.GLevel, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Clay)
                If sv <= 0 Then
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Sand thickness from ground to pipe bottom, with zero or less stored as Nothing, so HasValue
    ''' means sand is present.
    ''' </summary>
    Friend Property HeightSandGroundPipebottom() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > (_pipePoint.ZTop - _pipePoint.Diameter) Then
                sv = _soilProfile.GetHeight(_pipePoint.GLevel, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Sand)
                If sv <= 0 Then
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Average cu of clay in the band from min(ground, axis) to 1.5 D below the axis. A
    ''' non-positive average becomes Nothing, which skips the clay terms that need cu.
    ''' </summary>
    Friend Property CohesionUndrained1DBelow() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                If HeightClayPipeaxis1DBelow.HasValue Then
                    Dim localValue As Double = _soilProfile.GetAverage("cu", Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate), _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter, EnumSoilType.Clay)
                    If Not (localValue <= 0) Then
                        sv = localValue
                    Else
                        sv = Nothing
                    End If
                Else
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Average c′ of clay in the same band below the axis; non-positive averages become Nothing.
    ''' </summary>
    Friend Property CohesionDrained1DBelow() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                If HeightClayPipeaxis1DBelow.HasValue Then
                    Dim localValue As Double = _soilProfile.GetAverage("c'", Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate), _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter, EnumSoilType.Clay)
                    If Not (localValue <= 0) Then
                        sv = localValue
                    Else
                        sv = Nothing
                    End If
                Else
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Sand phi in the band below the axis; feeds Nq, Nj, dq and Sq for sand.
    ''' </summary>
    Friend Property PhiSandPipeaxis1DBelow() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                If HeightSandPipeaxis1DBelow.HasValue Then
                    Select Case GeneralParameters.NENVersion
                        Case NEN3650.Original
                            sv = _soilProfile.GetAverage("phi", Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate), _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter, EnumSoilType.Sand)
                        Case NEN3650.Update2017, NEN3650.Update2020
                            ' The updated versions reference GetAveragePhi at the pipe bottom.
                            sv = GetAveragePhi(Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate), _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter, _pipePoint.ZTop - _pipePoint.Diameter, EnumSoilType.Sand)
                        Case Else
                            sv = Nothing
                    End Select
                Else
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Clay phi in the band below the axis; feeds Nq, Nj, dq and Sq for clay, and the cot phi term
    ''' of CalcSoilRVSClay.
    ''' </summary>
    Friend Property PhiDrainedClayPipeaxis1DBelow() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                If HeightClayPipeaxis1DBelow.HasValue Then
                    sv = _soilProfile.GetAverage("phi", Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate), _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter, EnumSoilType.Clay)
                Else
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Clay thickness from min(ground, axis) to 1.5 D below the axis, with zero or less stored as
    ''' Nothing.
    ''' </summary>
    Friend Property HeightClayPipeaxis1DBelow() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                sv = _soilProfile.GetHeight(Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate), _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter, EnumSoilType.Clay)
                If sv <= 0 Then
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property


    ''' <summary>
    ''' Sand thickness in the same band below the axis, with zero or less stored as Nothing.
    ''' </summary>
    Friend Property HeightSandPipeaxis1DBelow() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                sv = _soilProfile.GetHeight(Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate), _pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter, EnumSoilType.Sand)
                If sv <= 0 Then
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Full band height min(ground, axis) − (axis − 1.5 D), set only when sand or clay lies in the
    ''' band; otherwise the incoming Nothing is stored. An axis below ground with D 0.5 gives 0.75.
    ''' </summary>
    Friend Property HeightSoilPipeaxis1DBelow() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If HeightSandPipeaxis1DBelow.HasValue OrElse HeightClayPipeaxis1DBelow.HasValue Then
                sv = Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate) - (_pipePoint.ZCoordinate - 1.5 * _pipePoint.Diameter)
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    'NEN-EN1997-1 (Annex-D)
    Friend Property dco(ByVal soilType As EnumSoilType) As Double?
        Get
            ' Both branches build the key from the enum's numeric value, so each soil type has its
            ' own cache entry.
            Select Case soilType
                Case EnumSoilType.Sand
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Get
        Set(ByVal sv As Double?)
            Dim phi As Double
            Select Case soilType
                Case EnumSoilType.Sand
                    phi = DoubleExtensions.ToDouble(PhiSandGroundPipebottom)
                Case Else 'EnumSoilType.Clay
                    ' Clay phi is taken as 0 for fast deformation when NENVersion is numerically
                    ' at least 1.
                    If GeneralParameters.NENVersion >= 1 AndAlso DeformationSpeed = EnumDeformationSpeed.Fast Then
                        phi = 0
                    Else
                        phi = DoubleExtensions.ToDouble(PhiClayGroundPipebottom)
                    End If
            End Select
            ' A negative phi stores Nothing.
            If phi >= 0 Then
                Dim phiRad As Double = DegToRad(phi)
                ' 1.58 + 4.09 × tan⁴ phi; phi 30° gives tan⁴ = 1/9, so 1.58 + 0.454 ≈ 2.034.
                sv = 1.58 + 4.09 * Math.Tan(phiRad) ^ 4
            Else
                sv = Nothing
            End If
            Select Case soilType
                Case EnumSoilType.Sand
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select

        End Set
    End Property

    Friend Property Nc(ByVal soilType As EnumSoilType) As Double?
        Get
            Select Case soilType
                Case EnumSoilType.Sand
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Get
        Set(ByVal sv As Double?)
            Dim phi As Double
            Select Case soilType
                Case EnumSoilType.Sand
                    phi = DoubleExtensions.ToDouble(PhiSandGroundPipebottom)
                Case Else 'EnumSoilType.Clay
                    If GeneralParameters.NENVersion >= 1 AndAlso DeformationSpeed = EnumDeformationSpeed.Fast Then
                        phi = 0
                    Else
                        phi = DoubleExtensions.ToDouble(PhiClayGroundPipebottom)
                    End If
            End Select
            If phi >= 0 Then
                Dim phiRad As Double = DegToRad(phi)
                Dim phimRad As Double = DegToRad(45 + (phi / 2))
                Dim kp As Double = Math.Tan(phiRad)
                ' (e^(pi × tan phi) × tan²(45° + phi/2) − 1) / tan phi; phi 30° gives (6.13 × 3 −
                ' 1)/0.577 ≈ 30.1. At phi 0 the division by tan phi is avoided and a fixed
                ' constant is stored.
                If Math.Abs(phi) > 0 Then
                    sv = Math.E ^ (Math.PI * kp)
                    sv *= Math.Tan(phimRad) ^ 2
                    sv -= 1
                    kp = 1 / kp
                    sv *= kp
                Else
                    sv = 5.141592653589793
                End If
            Else
                sv = Nothing
            End If
            Select Case soilType
                Case EnumSoilType.Sand
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select


        End Set
    End Property

    Friend Property Kqo(ByVal soilType As EnumSoilType) As Double?
        Get
            Select Case soilType
                Case EnumSoilType.Sand
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Get
        Set(ByVal sv As Double?)
            Dim phi As Double?
            Select Case soilType
                Case EnumSoilType.Sand
                    phi = PhiSandGroundPipebottom
                Case Else 'EnumSoilType.Clay
                    phi = PhiDrainedClayGroundPipebottom
            End Select
            ' Nc × dco × (1 − sin phi) × tan phi for the chosen soil; phi 30° gives 30.14 × 2.034
            ' × 0.5 × 0.577 ≈ 17.7. Nc and dco take their clay phi from PhiClayGroundPipebottom.
            If phi.HasValue Then
                Dim phiRad As Double = DegToRad(DoubleExtensions.ToDouble(phi))
                Dim faktor1 As Double? = Nc(soilType) * dco(soilType)
                Dim faktor2 As Double = 1 - Math.Sin(phiRad)
                Dim faktor3 As Double? = faktor1 * faktor2
                Dim faktor4 As Double = Math.Tan(phiRad)
                Dim faktor5 As Double? = faktor3 * faktor4
                sv = faktor5
            Else
                sv = Nothing
            End If
            Select Case soilType
                Case EnumSoilType.Sand
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select

        End Set
    End Property

    Friend Property Kq0(ByVal soilType As EnumSoilType) As Double?
        Get
            Select Case soilType
                Case EnumSoilType.Sand
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Get
        Set(ByVal sv As Double?)
            Dim phidegrees As Double?
            Select Case soilType
                Case EnumSoilType.Sand
                    phidegrees = PhiSandGroundPipebottom
                Case Else 'EnumSoilType.Clay
                    phidegrees = PhiDrainedClayGroundPipebottom
            End Select
            ' e^((pi/2 + phi) tan phi) × cos phi × tan(45° + phi/2) minus e^(−(pi/2 − phi) tan
            ' phi) × cos phi × tan(45° − phi/2). Phi 30° gives about 5.03 − 0.27 ≈ 4.75; at phi 0
            ' both terms are 1, giving 0.
            If phidegrees.HasValue Then
                Dim phi As Double = DoubleExtensions.ToDouble(phidegrees)
                Dim phiRad As Double = DegToRad(phi)
                Dim Kp As Double = Math.Tan(phiRad)
                Dim kpcosphi As Double = Math.Cos(phiRad)
                Dim phimRad As Double = DegToRad(45 + (phi / 2))
                Dim phimindRad As Double = DegToRad(45 - (phi / 2))
                Dim tanphim As Double = Math.Tan(phimRad)
                Dim tanphimin As Double = Math.Tan(phimindRad)
                Dim faktor1RAD As Double = (Math.PI / 2) + phiRad
                Dim faktor2RAD As Double = (Math.PI / 2) - phiRad
                Dim faktor1 As Double = faktor1RAD * Kp
                Dim faktor2 As Double = faktor2RAD * Kp

                'NEN-EN1997-1 
                Dim K0 As Double? = Math.E ^ (faktor1) * kpcosphi * tanphim
                Dim faktor4 As Double = Math.E ^ (-faktor2) * kpcosphi * tanphimin
                sv = K0 - faktor4
            Else
                sv = Nothing
            End If
            Select Case soilType
                Case EnumSoilType.Sand
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select

        End Set
    End Property

    'NEN-EN1997-1 (2.5.1.3.2)
    Friend Property Aq(ByVal soilType As EnumSoilType) As Double?
        Get
            Select Case soilType
                Case EnumSoilType.Sand
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Get
        Set(ByVal sv As Double?)
            ' Kq0/(Kqo − Kq0) × (1 − sin phi) × sin phi / sin(45° + phi/2). Phi 30° gives
            ' 4.75/12.95 × 0.25/0.866 ≈ 0.106. At phi 0 it is Nothing, which makes Kq Nothing as
            ' well.
            Dim phidegrees As Double?
            Select Case soilType
                Case EnumSoilType.Sand
                    phidegrees = PhiSandGroundPipebottom
                Case Else 'EnumSoilType.Clay
                    phidegrees = PhiDrainedClayGroundPipebottom
            End Select
            If phidegrees.HasValue Then
                Dim phi As Double = DoubleExtensions.ToDouble(phidegrees)
                Dim phiRad As Double = DegToRad(phi)
                Dim sinphi As Double = Math.Sin(phiRad)
                Dim sinphim As Double = Math.Sin(DegToRad(45 + (phi / 2)))
                If Math.Abs(phiRad) > 0 Then
                    Dim kq0Value As Double? = Kq0(soilType)
                    Dim faktor As Double? = Kqo(soilType) - Kq0(soilType)
                    Dim faktor2 As Double? = kq0Value / faktor
                    Dim faktor3 As Double = (1 - sinphi) * sinphi / sinphim
                    sv = faktor2 * faktor3
                Else
                    sv = Nothing
                End If
            Else
                sv = Nothing
            End If
            Select Case soilType
                Case EnumSoilType.Sand
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Set
    End Property

    'NEN-EN1997-1 (2.5.1.3.2)
    Friend Property Kq(ByVal soilType As EnumSoilType) As Double?
        Get
            Select Case soilType
                Case EnumSoilType.Sand
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Get
        Set(ByVal sv As Double?)
            ' Blends Kq0 and Kqo by the depth ratio z = (cover + D/2)/D: Kq0 at z 0, approaching
            ' Kqo as Aq × z grows. Kq0 4.75, Kqo 17.70, Aq 0.106 and z 2.9 give (4.75 + 17.70 ×
            ' 0.307)/1.307 ≈ 7.79.
            Dim ZFaktor As Double? = HeightSoilGroundPipetop + 0.5 * _pipePoint.Diameter
            Dim ZAfstand As Double = DoubleExtensions.ToDouble(ZFaktor / _pipePoint.Diameter)
            sv = (Kq0(soilType) + Kqo(soilType) * Aq(soilType) * ZAfstand) / (1 + Aq(soilType) * ZAfstand)
            Select Case soilType
                Case EnumSoilType.Sand
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Set
    End Property

    'ONLY CLAY
    'NEN-EN1997-1 (2.5.1.3.3)
    Friend Property Kco As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            ' Nc × dco for clay, set only when a clay phi exists.
            If PhiClayGroundPipebottom.HasValue Then
                Dim faktor3 As Double? = Nc(EnumSoilType.Clay) * dco(EnumSoilType.Clay)
                sv = faktor3
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    'NEN-EN1997-1 (2.5.1.3.3)
    'ONLY CLAY
    Friend Property Kc0 As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            ' Same form as the first term of Kq0, minus 1 and divided by tan phi. Fast clay under
            ' NENVersion at least 1 uses phi 0, which takes the pi/2 + 1 branch.
            If PhiClayGroundPipebottom.HasValue Then
                Dim phidegrees As Double
                If GeneralParameters.NENVersion >= 1 AndAlso DeformationSpeed = EnumDeformationSpeed.Fast Then
                    phidegrees = 0
                Else
                    phidegrees = DoubleExtensions.ToDouble(PhiClayGroundPipebottom)
                End If
                Dim phi As Double = DegToRad(phidegrees)
                Dim kp As Double = Math.Tan(phi)
                Dim kpcos As Double = Math.Cos(phi)
                Dim kpm As Double = Math.Tan(DegToRad(45 + (phidegrees / 2)))
                Dim faktor As Double = (Math.PI / 2 + phi) * kp
                If Math.Abs(phi) > 0 Then
                    sv = Math.E ^ faktor * kpcos * kpm - 1
                    sv /= kp
                Else
                    sv = Math.PI / 2 + 1
                End If
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    'NEN-EN1997-1 (2.5.1.3.3)
    'ONLY CLAY
    Friend Property Ac As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            ' Kc0/(Kco − Kc0) × 2 × sin(45° + phi/2); at phi 0 the second factor is 2 × sin 45° ≈
            ' 1.414.
            If PhiClayGroundPipebottom.HasValue Then
                Dim phidegrees As Double
                If GeneralParameters.NENVersion >= 1 AndAlso DeformationSpeed = EnumDeformationSpeed.Fast Then
                    phidegrees = 0
                Else
                    phidegrees = DoubleExtensions.ToDouble(PhiClayGroundPipebottom)
                End If
                Dim phimRad As Double = DegToRad(45 + (phidegrees / 2))
                Dim kpm As Double = Math.Sin(phimRad)
                Dim faktor1 As Double? = Kc0 / (Kco - Kc0)
                Dim faktor As Double = 2 * kpm
                sv = faktor1 * faktor
            Else
                sv = Nothing
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    'NEN-EN1997-1 (2.5.1.3.1)
    'ONLY CLAY
    Friend Property Kc As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            ' Depth blend of Kc0 and Kco by Ac × z, the clay counterpart of Kq; CalcSoilRH
            ' multiplies it with Alpha and cohesion.
            Dim ZFaktor As Double? = HeightSoilGroundPipetop + 0.5 * _pipePoint.Diameter
            Dim ZAfstand As Double = DoubleExtensions.ToDouble(ZFaktor / _pipePoint.Diameter)
            Dim faktor1 As Double? = Kc0 + Kco * Ac * ZAfstand
            Dim faktor4 As Double? = Ac * ZAfstand
            Dim faktor5 As Double? = 1 + faktor4
            sv = faktor1 / faktor5
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    'NEN-EN1997-1 (Annex-D)
    Friend Property Nj(ByVal soilType As EnumSoilType) As Double?
        Get
            Select Case soilType
                Case EnumSoilType.Sand
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Get
        Set(ByVal sv As Double?)
            ' 1.5 × (Nq − 1) × tan phi with phi from the band below the axis; phi 30° gives 1.5 ×
            ' 17.4 × 0.577 ≈ 15.07.
            Dim phi As Double? = Nothing
            Select Case soilType
                Case EnumSoilType.Sand
                    phi = PhiSandPipeaxis1DBelow
                Case Else 'EnumSoilType.Clay
                    phi = PhiDrainedClayPipeaxis1DBelow
            End Select
            If phi.HasValue Then
                Dim Kp As Double = Math.Tan(DegToRad(DoubleExtensions.ToDouble(phi)))
                Dim faktor1 As Double? = Nq(soilType) - 1
                Dim faktor2 As Double? = 1.5 * faktor1
                Dim faktor3 As Double? = faktor2 * Kp
                sv = faktor3
            Else
                sv = Nothing
            End If
            Select Case soilType
                Case EnumSoilType.Sand
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Set
    End Property

    'NEN-EN1997-1 (Annex-D)
    Friend Property Nq(ByVal soilType As EnumSoilType) As Double?
        Get
            Select Case soilType
                Case EnumSoilType.Sand
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Get
        Set(ByVal sv As Double?)
            ' tan²(45° + phi/2) × e^(pi × tan phi); phi 30° gives 3 × 6.13 ≈ 18.4. Unlike Nc, this
            ' uses phi from the band below the axis.
            Dim phi As Double? = Nothing
            Select Case soilType
                Case EnumSoilType.Sand
                    phi = PhiSandPipeaxis1DBelow
                Case Else 'EnumSoilType.Clay
                    phi = PhiDrainedClayPipeaxis1DBelow
            End Select
            If phi.HasValue Then
                Dim Kp As Double = Math.Tan(DegToRad(DoubleExtensions.ToDouble(phi)))
                'NEN-EN1997-1
                sv = Math.Tan(DegToRad(45 + (DoubleExtensions.ToDouble(phi) / 2))) ^ 2
                Dim Expectation As Double = Math.E ^ (Math.PI * Kp)
                sv *= Expectation
            Else
                sv = Nothing
            End If
            Select Case soilType
                Case EnumSoilType.Sand
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Set
    End Property

    Friend Property dq(ByVal soilType As EnumSoilType) As Double?
        Get
            Select Case soilType
                Case EnumSoilType.Sand
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Get
        Set(ByVal sv As Double?)
            ' 1 + 2 × tan phi × (1 − sin phi)² × atan(z), with z = (cover + D/2)/D. Phi 30°, cover
            ' 1.2 and D 0.5 give z 2.9, atan ≈ 1.239 and dq ≈ 1.358. It is 0 when ground is not
            ' above the pipe bottom.
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                Dim phi As Double
                Select Case soilType
                    Case EnumSoilType.Sand
                        phi = DegToRad(DoubleExtensions.ToDouble(PhiSandPipeaxis1DBelow))
                    Case Else 'EnumSoilType.Clay
                        phi = DegToRad(DoubleExtensions.ToDouble(PhiDrainedClayPipeaxis1DBelow))
                End Select
                Dim Kp As Double = Math.Tan(phi)
                Dim faktor1 As Double = Math.Sin(phi)
                Dim ZFaktor As Double = DoubleExtensions.ToDouble(HeightSoilGroundPipetop) + 0.5 * _pipePoint.Diameter
                Dim ZAfstand As Double = ZFaktor / _pipePoint.Diameter
                Dim faktor2 As Double = Math.Atan(ZAfstand)
                sv = 1 + 2 * Kp * (1 - faktor1) ^ 2 * faktor2
            Else
                sv = 0
            End If
            Select Case soilType
                Case EnumSoilType.Sand
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Set
    End Property

    'NEN-EN1997-1 (Annex-D)
    Friend Property Sq(ByVal soilType As EnumSoilType) As Double?
        Get
            Select Case soilType
                Case EnumSoilType.Sand
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    Return GetSoilValue(MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Get
        Set(ByVal sv As Double?)
            ' Original gives 1 + 0.2 × sin phi for sand and 0 for clay, which zeroes any clay
            ' product containing Sq. The updated versions give 1 + 0.1 × sin phi for both, 1.05 at
            ' 30°.
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                Dim phi As Double
                Select Case soilType
                    Case EnumSoilType.Sand
                        phi = DegToRad(DoubleExtensions.ToDouble(PhiSandPipeaxis1DBelow))
                    Case Else 'EnumSoilType.Clay
                        phi = DegToRad(DoubleExtensions.ToDouble(PhiDrainedClayPipeaxis1DBelow))
                End Select
                Dim faktor1 As Double = Math.Sin(phi)
                Select Case GeneralParameters.NENVersion
                    Case NEN3650.Original
                        If soilType = EnumSoilType.Sand Then
                            sv = 1 + 2 / 10 * faktor1
                        Else
                            sv = 0
                        End If
                    Case NEN3650.Update2017, NEN3650.Update2020
                        sv = 1 + 1 / 10 * faktor1
                    Case Else
                        sv = 0
                End Select
            Else
                sv = 0
            End If
            Select Case soilType
                Case EnumSoilType.Sand
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
                Case Else 'EnumSoilType.Clay
                    SetSoilValue(sv, MethodBase.GetCurrentMethod().Name & "_" & CStr(soilType))
            End Select
        End Set
    End Property

    Friend Property dc() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            ' 0.4 × atan(z), about 0.496 for z 2.9; added with Sc in the clay bearing factor of
            ' CalcSoilRVSClay.
            If _pipePoint.GLevel > _pipePoint.ZTop - _pipePoint.Diameter Then
                Dim ZFaktor As Double = DoubleExtensions.ToDouble(HeightSoilGroundPipetop) + 0.5 * _pipePoint.Diameter
                Dim ZAfstand As Double = ZFaktor / _pipePoint.Diameter
                sv = 0.4 * Math.Atan(ZAfstand)
            Else
                sv = 0
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ' This is the former part of Sc: "c: coefficient for cohesion implied by plug effect. Chosen 0.02. Might be alpha-related sometime in the future"
    Friend Property Sc() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            sv = 0.02
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' (52.31 + l/D)/(51.9 + 3.596 × l/D), recomputed on every read because l follows the current
    ''' _iteratedkvS; l/D 10 gives 62.31/87.86 ≈ 0.709.
    ''' </summary>
    Friend ReadOnly Property m() As Double?
        Get
            Dim pipe_diameter As Double = _pipePoint.Diameter
            Dim term2 As Double? = l / pipe_diameter
            Dim term1 As Double? = 52.31 + term2

            Dim term5 As Double? = 3.596 * l
            Dim term4 As Double? = term5 / pipe_diameter
            Dim term3 As Double? = 51.9 + term4
            Return term1 / term3
        End Get
    End Property

    'NEN-EN 1997-1 (Annex-D)
    Friend Property vGroundPipeAxis As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)

            ' (1 − sin phi)/(2 − sin phi) with phi from ground to pipe top; phi 30° gives 0.5/1.5
            ' ≈ 0.333. The KLT iteration uses it squared.
            Dim gemiddeldePhi As Double = GetAveragePhi(_pipePoint.GLevel, _pipePoint.ZTop, _pipePoint.ZTop)
            Dim faktor1 As Double = DegToRad(gemiddeldePhi)

            sv = (1 - Math.Sin(faktor1)) / (1 + (1 - Math.Sin(faktor1)))
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    'NEN-EN 1997-1 (Annex-D)
    Friend Property vPipeAxis1DBelow As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)

            ' Same formula over min(ground, axis) down to two diameters below the pipe top,
            ' referenced at the pipe bottom; used by the KLS iteration.
            Dim gemiddeldePhi As Double = GetAveragePhi(Math.Min(_pipePoint.GLevel, _pipePoint.ZCoordinate), _pipePoint.ZTop - 2 * _pipePoint.Diameter, _pipePoint.ZTop - _pipePoint.Diameter)
            Dim faktor1 As Double = DegToRad(gemiddeldePhi)

            sv = (1 - Math.Sin(faktor1)) / (1 + (1 - Math.Sin(faktor1)))
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' pi / labda, or Nothing when labda is Nothing; not cached, so it tracks the current kvS
    ''' estimate.
    ''' </summary>
    Friend ReadOnly Property l() As Double?
        Get
            Dim term1 As Double? = labda
            If Not term1.HasValue Then
                Return Nothing
            End If
            Return Math.PI / term1.Value
        End Get
    End Property

    ''' <summary>
    ''' (D × kvS / (4 × Epipe × Ib))^0.25 from the current _iteratedkvS, which is 0.02 on the first
    ''' pass of an iteration; Nothing only if Ib is Nothing.
    ''' </summary>
    Friend ReadOnly Property labda() As Double?
        Get
            Dim term2 As Double = _pipePoint.Diameter * _iteratedkvS
            Dim term4 As Double = 4 * _pipePoint.Epipe
            Dim term3 As Double? = term4 * Ib
            Dim term1 As Double? = term2 / term3
            If Not term1.HasValue Then
                Return Nothing
            End If
            Return Math.Pow(term1.Value, 0.25)
        End Get
    End Property

    ''' <summary>
    ''' Fixed coefficient times D⁴ − (D − 2t)⁴, from the outside diameter D and wall thickness t;
    ''' read by labda and the KLT iteration.
    ''' </summary>
    Friend Property Ib() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            Dim diameter As Double = _pipePoint.Diameter
            Dim wallThickness As Double = _pipePoint.WallThickness
            sv = 0.04908738521234052 * (Math.Pow(diameter, 4) - Math.Pow(diameter - 2 * wallThickness, 4))
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' Fixed 200, stored through the cache like the computed values.
    ''' </summary>
    Friend Property MinimalCover() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            sv = 200.0
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

    ''' <summary>
    ''' 0.6 for either trench method and 1 otherwise; scales the clay terms of CalcSoilRH.
    ''' </summary>
    Friend Property Alpha() As Double?
        Get
            Return GetSoilValue(MethodBase.GetCurrentMethod().Name)
        End Get
        Set(ByVal sv As Double?)
            If _installationMethod = EnumInstallationMethod.TrenchCompressed OrElse _installationMethod = EnumInstallationMethod.TrenchUnCompressed Then
                sv = 0.6
            Else
                sv = 1
            End If
            SetSoilValue(sv, MethodBase.GetCurrentMethod().Name)
        End Set
    End Property
#End Region

End Class
