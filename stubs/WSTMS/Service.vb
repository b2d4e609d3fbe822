' Stand-in for the WSTMS application server (Service.asmx): a small SOAP 1.1 server on HttpListener
' that answers the ten operations of the client's Proxy.Service. The Execute operations run the
' stand-in's own classes of the component they name; the file operations work under its data folder.
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports System.Xml.Serialization
Imports BRIRENEX.Util

Public Class Service

    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const Ns As String = "http://tempuri.org/"
    Private Shared ReadOnly serializers As New Dictionary(Of String, XmlSerializer)

    ''' <summary>
    ''' What the client sends in an operation's body; each operation fills the members it has.
    ''' </summary>
    Public Class Request
        Public dllName As String
        Public className As String
        Public functionName As String
        Public parameters As Object()
        Public fileName As String
        <XmlElement(DataType:="base64Binary")> Public bytes As Byte()
    End Class

    Public Shared Sub Main(ByVal args As String())
        Dim prefix As String = If(args.Length > 0, args(0), "http://localhost:9999/WSTMS/")
        Dim dataFolder As String = If(args.Length > 1, args(1), "data")
        Start(prefix, dataFolder)
        Console.WriteLine("WSTMS stand-in listening on " & prefix & ", data in " & Path.GetFullPath(dataFolder))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts answering on the prefix, on a background thread, one request at a time.
    ''' </summary>
    Public Shared Sub Start(ByVal prefix As String, ByVal dataFolder As String)
        Directory.CreateDirectory(dataFolder)
        Global.BRIRENEX.Common.DataAccess.DataAccess.DataFolder = Path.GetFullPath(dataFolder)
        Dim listener As New HttpListener
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim worker As New Thread(Sub()
                                     Do
                                         Answer(listener.GetContext())
                                     Loop
                                 End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Shared Sub Answer(ByVal context As HttpListenerContext)
        Dim body As New MemoryStream
        Dim writer As XmlWriter = XmlWriter.Create(body, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
        writer.WriteStartElement("soap", "Envelope", SoapNs)
        writer.WriteStartElement("soap", "Body", SoapNs)
        Try
            Dim reader As XmlReader = XmlReader.Create(context.Request.InputStream)
            reader.ReadToFollowing("Body", SoapNs)
            reader.ReadStartElement()
            reader.MoveToContent()
            Dim operation As String = reader.LocalName
            Dim result As Object = Run(operation, CType(GetSerializer(GetType(Request), operation).Deserialize(reader), Request))
            writer.WriteStartElement(operation & "Response", Ns)
            If result IsNot Nothing Then
                GetSerializer(GetType(Object), operation & "Result").Serialize(writer, result)
            End If
        Catch ex As Exception
            If TypeOf ex Is TargetInvocationException Then
                ex = ex.InnerException
            End If
            context.Response.StatusCode = 500
            writer.WriteStartElement("soap", "Fault", SoapNs)
            writer.WriteElementString("faultcode", "soap:Server")
            writer.WriteElementString("faultstring", ex.Message)
        End Try
        writer.Close()
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.Close(body.ToArray(), False)
    End Sub

    Private Shared Function Run(ByVal operation As String, ByVal request As Request) As Object
        Select Case operation
            Case "TestConnection"
                Return "WSTMS stand-in at " & Environment.MachineName & ", " & DateTime.Now.ToString("s")
            Case "ExecuteScalar"
                Return Execute(request, request.parameters)
            Case "ExecuteQuery"
                Return Compression.CompressDataSet(Execute(request, request.parameters))
            Case "ExecuteNonQuerySQL"
                Return Succeeds(request, request.parameters)
            Case "ExecuteNonQueryDS"
                Return Succeeds(request, DeCompress(request.parameters))
            Case "ExecuteDS", "ExecuteQueryDS"
                Return Compression.CompressDataSet(Execute(request, DeCompress(request.parameters)))
            Case "DownloadFile"
                Return File.ReadAllBytes(FilePath(request.fileName))
            Case "UploadFile"
                Directory.CreateDirectory(Path.GetDirectoryName(FilePath(request.fileName)))
                File.WriteAllBytes(FilePath(request.fileName), request.bytes)
            Case "DeleteFile"
                File.Delete(FilePath(request.fileName))
            Case Else
                Throw New NotSupportedException("No operation " & operation)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Calls functionName of the class className in the namespace dllName.
    ''' </summary>
    Private Shared Function Execute(ByVal request As Request, ByVal parameters As Object()) As Object
        Dim type As Type = GetType(Service).Assembly.GetType(request.dllName & "." & request.className)
        If type Is Nothing Then
            Throw New TypeLoadException("No class " & request.className & " in " & request.dllName)
        End If
        Dim method As MethodInfo = type.GetMethod(request.functionName)
        If method Is Nothing Then
            Throw New MissingMethodException(request.className, request.functionName)
        End If
        Return method.Invoke(Activator.CreateInstance(type), parameters)
    End Function

    ''' <summary>
    ''' True when the function ran, False when it failed; an unknown class or function still faults.
    ''' </summary>
    Private Shared Function Succeeds(ByVal request As Request, ByVal parameters As Object()) As Boolean
        Try
            Execute(request, parameters)
            Return True
        Catch ex As TargetInvocationException
            Return False
        End Try
    End Function

    Private Shared Function DeCompress(ByVal parameters As Object()) As Object()
        If parameters Is Nothing Then
            Return Nothing
        End If
        Return parameters.Select(Function(bytes) CObj(Compression.DeCompressDataSet(bytes))).ToArray()
    End Function

    Private Shared Function FilePath(ByVal fileName As String) As String
        Return Path.Combine(Global.BRIRENEX.Common.DataAccess.DataAccess.DataFolder, "files", fileName.Replace("\"c, "/"c).TrimStart("/"c))
    End Function

    Private Shared Function GetSerializer(ByVal type As Type, ByVal rootName As String) As XmlSerializer
        If Not serializers.ContainsKey(rootName) Then
            serializers(rootName) = New XmlSerializer(type, New XmlRootAttribute(rootName) With {.Namespace = Ns})
        End If
        Return serializers(rootName)
    End Function

End Class
