''' <summary>
''' SoilSection describes a run of pipeline elements between a begin node and an end node. It holds
''' the soil configuration kinds that change there and one flag for each end that has a profile.
''' Setting either node recomputes the element range. IsDefined needs both flags, which start False
''' and change only through ModifyBegin and ModifyEnd. The default property tells whether a
''' configuration kind is in the list.
''' </summary>
Friend Class SoilSection
#Region "Variables"
    Private _beginElementNr As Integer
    Private _endElementNr As Integer
    Private _beginNodeInfo As Eyeshot.NodeInfo
    Private _endNodeInfo As Eyeshot.NodeInfo
    Private _beginDefined As Boolean
    Private _endDefined As Boolean
    ''' <summary>
    ''' The list is handed out by reference through SoilConfigurations, so callers clear it and fill
    ''' it directly.
    ''' </summary>
    Private ReadOnly _listOfConfigurations As List(Of SoilConfiguration)
#End Region '"Variables"

#Region "Properties"
    Friend ReadOnly Property BeginElementNr As Integer
        Get
            Return _beginElementNr
        End Get
    End Property

    Friend ReadOnly Property EndElementNr As Integer
        Get
            Return _endElementNr
        End Get
    End Property

    Friend ReadOnly Property IsDefined As Boolean
        Get
            Return _beginDefined AndAlso _endDefined
        End Get
    End Property

    Friend ReadOnly Property SoilConfigurations As List(Of SoilConfiguration)
        Get
            Return _listOfConfigurations
        End Get
    End Property

    Friend Default ReadOnly Property IsChangingSoilConfiguration(ByVal configuration As SoilConfiguration) As Boolean
        Get
            Return _listOfConfigurations.Contains(configuration)
        End Get
    End Property

    Friend Property BeginNodeInfo As Eyeshot.NodeInfo
        Get
            Return _beginNodeInfo
        End Get
        Set(value As Eyeshot.NodeInfo)
            _beginNodeInfo = value
            _beginElementNr = BeginNodeInfo.NodeNumber
        End Set
    End Property

    Friend Property EndNodeInfo As Eyeshot.NodeInfo
        Get
            Return _endNodeInfo
        End Get
        Set(value As Eyeshot.NodeInfo)
            _endNodeInfo = value
            ' An end node numbered 15 gives a last element of 14, so a neighbour that begins at
            ' node 15 does not overlap this section.
            _endElementNr = EndNodeInfo.NodeNumber - 1
        End Set
    End Property
#End Region '"Properties"

#Region "Constructor(s)"
    Friend Sub New(ByRef beginNode As Eyeshot.NodeInfo, ByRef endNode As Eyeshot.NodeInfo)

        BeginNodeInfo = beginNode
        EndNodeInfo = endNode

        _beginDefined = False
        _endDefined = False
        _listOfConfigurations = New List(Of SoilConfiguration)
    End Sub
#End Region '"Constructor(s)"

    Friend Sub AddSoilConfiguration(ByVal configuration As SoilConfiguration)
        _listOfConfigurations.Add(configuration)
    End Sub

    Friend Sub ModifyEnd(ByVal hasProfile As Boolean)
        _endDefined = hasProfile
    End Sub

    Friend Sub ModifyBegin(ByVal hasProfile As Boolean)
        _beginDefined = hasProfile
    End Sub

#Region "Nested type(s)"
    Friend Enum SoilConfiguration
        Zaxis
        Glevel
        Wlevel
        Diameter
        Bend
        EndOfPipeline
        GroundWaterInfluence
        GroundInfluence
        WeakElement
        InnerSIS
    End Enum
#End Region '"Nested type(s)"
End Class
