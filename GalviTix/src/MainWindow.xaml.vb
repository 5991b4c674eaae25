''' <summary>
''' Code-behind for the main WPF window; it adds no members of its own.
''' </summary>
Public Class MainWindow

End Class
