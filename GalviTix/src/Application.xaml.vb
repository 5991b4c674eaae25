' Code-behind for the WPF application class; it adds no members of its own.
Imports System.Windows

Public Class Application

End Class
