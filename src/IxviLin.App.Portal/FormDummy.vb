''' <summary>
''' Declares an empty public class that has no members and no behaviour of its own.
''' </summary>
Public Class FormDummy

End Class
