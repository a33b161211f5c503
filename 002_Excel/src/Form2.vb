''' <summary>
''' An empty class declaration with no members or behaviour of its own.
''' </summary>
Public Class Form2

End Class
