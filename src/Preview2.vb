''' <summary>
''' Declares the Preview2 class, whose body here adds no members or behaviour.
''' </summary>
Public Class Preview2

End Class
