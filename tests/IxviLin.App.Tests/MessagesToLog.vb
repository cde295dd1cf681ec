Imports System.Runtime.InteropServices
Imports IxviLin.Common.Core

''' <summary>
''' The status vector says "wait on nothing", as a PCL batch run does: messages go to the log, so
''' no dialog waits for a click.
''' </summary>
Public Module MessagesToLog
    Private _done As Boolean

    Public Sub Ensure()
        If _done Then Return
        StatusVectorContainer.StatusVector = Marshal.AllocHGlobal(33 * 4)
        For i As Integer = 0 To 32
            StatusVectorContainer.WriteStatusVector(i, 0)
        Next
        _done = True
    End Sub
End Module
