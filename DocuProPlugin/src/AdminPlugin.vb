''' <summary>
''' Holds a plugin's name, key, version text and status, with string maps of its properties and
''' actions for admin display.
''' </summary>
Public Class AdminPlugin
    Public Property Name As String
    Public Property Key As String
    Public Property Version As String
    Public Property Status As PluginStatusEnum
    Public Property Properties As New Dictionary(Of String, String)
    Public Property Actions As New Dictionary(Of String, String)
End Class
