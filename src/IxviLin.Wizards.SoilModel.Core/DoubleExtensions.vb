''' <summary>
''' Converts a nullable Double to a plain Double, and returns 0 when the value holds nothing.
''' </summary>
Friend Module DoubleExtensions

    <System.Runtime.CompilerServices.Extension>
    Public Function ToDouble(ByVal value As Double?) As Double

        If (IsNothing(value)) Then

            Return 0

        Else

            Return value

        End If

    End Function

End Module
