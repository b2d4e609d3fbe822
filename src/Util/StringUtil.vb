Imports System.IO

Namespace Global.BRIRENEX.Util

    Friend Class StringUtil

        ''' <summary>
        ''' The rest of the stream, from its current position, as a byte array.
        ''' </summary>
        Public Shared Function ConvertStreamToByteBuffer(ByVal stream As Stream) As Byte()
            Dim buffer As New MemoryStream
            stream.CopyTo(buffer)
            Return buffer.ToArray()
        End Function

    End Class

End Namespace
