Public Class KeyParameter(Of T)
    Implements IParameter

    ''' <summary>
    ''' Set only by the constructor, so Key and Value always agree.
    ''' </summary>
    Private ReadOnly _value As T
    Public ReadOnly Property Key() As T
        Get
            Return _value
        End Get
    End Property

#Region "Initialization"
    Public Sub New(ByVal val As T)
        _value = val
    End Sub
#End Region

#Region "IParameter implementation"
    ''' <summary>
    ''' Gets the value (or data) object of this parameter
    ''' </summary>
    ''' <value>
    ''' 	The data or object that is a parameter
    ''' </value>
    Public ReadOnly Property Value() As Object Implements IParameter.Value
        Get
            ' A value-type T is boxed on every read; cast back to T.
            Return _value
        End Get
    End Property
#End Region

End Class
