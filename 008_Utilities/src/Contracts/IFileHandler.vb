Namespace Contracts

    Public Interface IFileHandler(Of FileType)

        ''' <summary>
        ''' Implementations are typed by FileType, the kind Retrieve hands back.
        ''' </summary>
        Function Store() As String

        Function Retrieve() As FileType

    End Interface


End Namespace
