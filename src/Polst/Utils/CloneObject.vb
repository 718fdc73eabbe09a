Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Namespace Polst.Utils.Extensions

    Public NotInheritable Class CloneObject

        ''' <summary>A deep copy of a serializable object.</summary>
        Public Shared Function Clone(Of T)(source As T) As T
            ' The stream exists only for this one round trip and is disposed when the copy has
            ' been read back.
            Using stream As New MemoryStream()
                Dim formatter As New BinaryFormatter()
                ' Throws if source, or any object it references, lacks the Serializable mark.
                formatter.Serialize(stream, source)
                ' Serialize leaves the position at the end of the stream, so without this rewind
                ' Deserialize would find nothing to read and would fail.
                stream.Position = 0
                Return DirectCast(formatter.Deserialize(stream), T)
            End Using
        End Function

    End Class

End Namespace
