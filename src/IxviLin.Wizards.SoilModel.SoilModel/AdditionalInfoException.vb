''' <summary>
''' An error for the user with the place in the code where it was found.
''' </summary>
Friend Class AdditionalInfoException
    Inherits Exception

    Friend ReadOnly Location As String

    Friend Sub New(message As String, location As String)
        MyBase.New(message)
        Me.Location = location
    End Sub

End Class
