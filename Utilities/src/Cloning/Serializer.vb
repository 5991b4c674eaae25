' Deep-copies an object by binary-serializing it into a memory stream under a Clone streaming
' context, then deserializing a separate object graph from those bytes.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Namespace Cloning
Public Class Serializer


    Public Shared Function Clone(ByVal cloneableItem As System.ICloneable) As Object
        Using stream As New MemoryStream
            Dim cloneContext As New StreamingContext(StreamingContextStates.Clone)
            Dim objFormatter As New BinaryFormatter(Nothing, cloneContext)
            objFormatter.Serialize(stream, cloneableItem)
            ' Rewinds to the start so Deserialize reads the bytes just written; otherwise reading
            ' would begin at the end of the stream.
            stream.Seek(0, SeekOrigin.Begin)
            Return objFormatter.Deserialize(stream)
        End Using
    End Function


End Class
End Namespace
