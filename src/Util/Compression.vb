Imports System.IO
Imports System.IO.Compression

Namespace Global.BRIRENEX.Util

    ''' <summary>
    ''' The form in which DataSets cross the wire: GZip over the DataSet's schema and its diffgram,
    ''' so tables, column types, primary keys, values and row states (with original values) all
    ''' come through. Compiled into both the client library and the WSTMS server stand-in.
    ''' </summary>
    Friend Class Compression

        Public Shared Function CompressDataSet(ByVal ds As DataSet) As Byte()
            Dim diffGram As New StringWriter
            ds.WriteXml(diffGram, XmlWriteMode.DiffGram)
            Dim outStream As New MemoryStream
            Using zip As New GZipStream(outStream, CompressionMode.Compress)
                Dim writer As New BinaryWriter(zip)
                writer.Write(ds.GetXmlSchema())
                writer.Write(diffGram.ToString())
                writer.Flush()
            End Using
            Return outStream.ToArray()
        End Function

        Public Shared Function DeCompressDataSet(ByVal bytes As Byte()) As DataSet
            Dim ds As New DataSet
            Using zip As New GZipStream(New MemoryStream(bytes), CompressionMode.Decompress)
                Dim reader As New BinaryReader(zip)
                ds.ReadXmlSchema(New StringReader(reader.ReadString()))
                ds.ReadXml(New StringReader(reader.ReadString()), XmlReadMode.DiffGram)
            End Using
            Return ds
        End Function

    End Class

End Namespace
