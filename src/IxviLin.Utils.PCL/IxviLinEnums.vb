' Declares the keyword and option enumerations, plus a small parameter interface, with no logic of
' their own. Members without explicit values are numbered from zero in declaration order. Where
' two names are set equal, such as a short and a long spelling, both parse to the same value.
Imports System.Resources

'===============================================================================================================
'******************************************** ENUM DECLARATIONS ***************************************************
'===============================================================================================================
Public Enum PleVariables
    NNODES
    NMEMBR
    PLVRSN
    F_UNIT
    L_UNIT
    LOADNM
    LWARNG
    NDISPL
    RUNDAT
    RUNTIM
    VPLMAX
End Enum

''' <summary>
''' Only the values 1, 2 and 6 are named, so casting any other integer gives an unnamed value.
''' </summary>
Public Enum PleTypeVariables
    Int = 1
    Val = 2
    Txt = 6
End Enum

''' <summary>
''' Each long name is set equal to the short name before it, so initial and ini are both 0 and
''' predisplacement and pre are both 3.
''' </summary>
Public Enum ProjectPhase
    ini
    initial = ini
    con
    [continue] = con
    pha
    phasing = pha
    pre
    predisplacement = pre
End Enum

Public Enum GeometryModel
    linear
    nonlinear
End Enum

Public Enum SectionModel
    nonovalizing
    ovalizing
End Enum

Public Enum MaterialModel
    linear
    nonlinear
End Enum

Public Enum LoadingRedistribution
    ignore
    apply
End Enum

Public Enum SoilModel
    standard
    upheaval
    seabed
End Enum

Public Enum AnalysisType
    general
    nen3650
    belgian
    asmeb314
    asmeb318
End Enum

Public Enum BendAngle
    infinite
    limited
End Enum

Public Enum SoilRingStiffening
    ignore
    apply
End Enum

Public Enum OvalizationRedistribution
    [none]
    allowed
End Enum

Public Enum NEN3650AnalysisOption
    mohr
    tresca
    mises
    uniaxial
End Enum

Public Enum TrueFalse
    [false]
    [true]
End Enum

Public Enum LogicalOperators
    eq
    lt
    le
    gt
    ge
    ne
End Enum

Public Enum ArithmaticOperators
    plus
    minus
    multiply
    division
End Enum

Public Enum MinMax
    min
    max
    ext
    rowmin
    rowmax
    rowext
End Enum

''' <summary>
''' No explicit values are given here, so inserting a member renumbers every later one. Alternate
''' spellings such as ass/assign, serialize/serialise and rem/r/remark are separate members with
''' distinct values, unlike the aliases in ProjectPhase.
''' </summary>
Public Enum CommandID
    opennew
    [open]
    opensecondary
    openparent
    copyinputsecondary
    copyallsecondary
    prepareverify
    serialize
    serialise
    equalstring
    getpleoutputcell
    [if]
    [else]
    [elseif]
    [endif]
    [while]
    endwhile
    setback
    unlock
    toggletable
    addtablerow
    deltablerow
    [ass]
    [assign]
    test
    [pro]
    [process]
    pri
    [print]
    lastfunction
    [close]
    save
    saveas
    seterrorlevel
    activate
    deactivate
    [integer]
    setphase
    setanalysis
    bendangle
    geometrymodel
    sectionmodel
    materialmodel
    soilring
    soilmodel
    ovalisationredis
    loadingredis
    message
    mes
    interrupt
    destroy
    restart
    waiton
    wait
    getplevar
    setplevar
    [export]
    xlopenworkbook
    xlopensheet
    xlremoverows
    xlexportcolumn
    xlexportrow
    xlexportvalue
    xlimportvalue
    xlimporttables
    xlcloseworkbook
    concatenate
    extendcdm
    exitple
    exitpcl
    rownumber
    verbose
    [rem]
    [r]
    [remark]
    com
    [c]
    [comment]
End Enum

''' <summary>
''' Numbering starts at 1 and no member is 0, so an uninitialised ToggleTypes holds an unnamed
''' value. Short names share their long name's value, for example elem is 2.
''' </summary>
Public Enum ToggleTypes
    node = 1
    element = 2
    elem = 2
    xp = 3
    axl = 4
    axlp = 5
    identifier = 6
    ident = 6
    [default] = 7
    def = 7
End Enum

''' <summary>
''' Default interface for the different parameter types.
''' </summary>
Public Interface IParameter
    ''' <summary>
    ''' Value is typed as Object, so callers must cast it to the concrete parameter type.
    ''' </summary>
    ReadOnly Property Value() As Object
End Interface
