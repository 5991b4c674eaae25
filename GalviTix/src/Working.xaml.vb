''' <summary>
''' Adds no members or logic of its own to the Working view.
''' </summary>
Public Class Working

End Class
