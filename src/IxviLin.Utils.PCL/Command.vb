''' <summary>
''' One compiled PCL command: what to do and its parameters (Nothing for commands without any).
''' </summary>
Public Class Command
    Private ReadOnly _id As CommandID
    Private ReadOnly _parameters As List(Of IParameter)

    Public Sub New(id As CommandID, parameters As List(Of IParameter))
        _id = id
        _parameters = parameters
    End Sub

    Public ReadOnly Property ID As CommandID
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property Parameters As List(Of IParameter)
        Get
            Return _parameters
        End Get
    End Property
End Class

''' <summary>
''' A block command (IF, ELSEIF, ELSE, WHILE, ENDWHILE) that holds the index of the command to
''' jump to, set by the compiler.
''' </summary>
Public Class PointingCommand : Inherits Command
    Public Property CommandIndex As Integer

    Public Sub New(id As CommandID, parameters As List(Of IParameter))
        MyBase.New(id, parameters)
    End Sub
End Class
