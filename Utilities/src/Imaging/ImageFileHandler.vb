' Locates one image file on disk and either reads it as a bitmap or deletes it. The first
' constructor builds the path from a resource root read from the options store, followed by the
' image sub-path, the relative folder and the file name. The second constructor takes a directory
' and creates it if it is missing. Delete and Retrieve act on the file only when it exists, and
' Retrieve otherwise falls back to a bundled missing-page bitmap.
Imports System.IO
Imports System.ComponentModel
Imports System.Drawing
Imports Utilities.Contracts
Imports Utilities.Repository

Namespace Imaging
Public Class ImageFileHandler
    Implements IFileHandler(Of Bitmap)

    Private _resourcePath As String = String.Empty
    Private _fileName As String = String.Empty
    Private _relativePath As String = String.Empty
    Private _absolutePath As String = String.Empty

#Region "Properties"

    Public ReadOnly Property FileName As String Implements IFileHandler(Of Bitmap).FileName
        Get
            Return _fileName
        End Get
    End Property

    Public ReadOnly Property RelativePath As String Implements IFileHandler(Of Bitmap).RelativePath
        Get
            Return _relativePath
        End Get
    End Property

    ' Absolute path = resource path + relative path + file name
    Public ReadOnly Property AbsolutePath As String Implements IFileHandler(Of Bitmap).AbsolutePath
        Get
            Return _absolutePath
        End Get
    End Property

#End Region


    Public Function Store() As String Implements Contracts.IFileHandler(Of Drawing.Bitmap).Store

    End Function

    Public Sub Delete() Implements IFileHandler(Of Bitmap).Delete
        ' Deleting a file that is absent does nothing.
        If File.Exists(Me.AbsolutePath) Then File.Delete(Me.AbsolutePath)
    End Sub

    Public Function Retrieve() As Drawing.Bitmap Implements Contracts.IFileHandler(Of Drawing.Bitmap).Retrieve
        If File.Exists(Me.AbsolutePath) Then
            Using fileToGet As FileStream = File.Open(Me.AbsolutePath, IO.FileMode.Open, IO.FileAccess.Read)
                ' Read from a copy in memory that stays open for the bitmap's lifetime, as GDI+
                ' reads from it after the file is closed.
                Dim copy As New MemoryStream()
                fileToGet.CopyTo(copy)
                Return Image.FromStream(copy)
            End Using
        Else
            ' A missing file yields the bundled MissingPage image instead of an exception.
            Return My.Resources.MissingPage
        End If
    End Function

    Public Sub New(ByVal relativePath As String, ByVal fileName As String, ByVal keys As IResourceKeys)
        ' If either argument is empty or Nothing, construction stops before any options lookup.
        If String.IsNullOrEmpty(relativePath) Or String.IsNullOrEmpty(fileName) Then _
            Throw New ApplicationException("Relative Path and/or File Name must have a value to work with images.")

        ' Example: if the options value for BrateNoResourcePath is "C:\Res", relativePath is
        ' "book1" and fileName is "p3.tif", then with "\Images" appended the path is
        ' "C:\Res\Images\book1\p3.tif".
        _resourcePath = Repository.Options.GetValueFromOptions(keys.BrateNoResourcePath)
        _resourcePath += keys.ImageSubPath


        _fileName = fileName
        _relativePath = relativePath
        _absolutePath = String.Format("{0}\{1}\{2}", _resourcePath, relativePath, fileName)
    End Sub

    Public Sub New(ByVal directory As String, ByVal fileName As String)
        If Not System.IO.Directory.Exists(directory) Then
            System.IO.Directory.CreateDirectory(directory)
        End If

        _absolutePath = String.Format("{0}\{1}", directory, fileName)
    End Sub

End Class
End Namespace
