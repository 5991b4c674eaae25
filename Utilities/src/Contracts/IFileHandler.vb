' Contract for handling one file of type FileType: store it, read it back, delete it, and report
' its name and paths.
Namespace Contracts

    Public Interface IFileHandler(Of FileType)

        Function Store() As String

        Function Retrieve() As FileType

        ReadOnly Property FileName As String
        ReadOnly Property AbsolutePath As String
        ReadOnly Property RelativePath As String
        Sub Delete()

    End Interface


End Namespace
