Imports BRIRENEX.Util
Imports System.IO
Imports System.Windows.Forms

Public Class UIProxy
    ''' <summary>
    ''' Shared by every method in the class, so they all talk to the same endpoint, and only
    ''' SetServerAddress changes its Url; calls made before SetServerAddress use whatever address
    ''' the instance starts with.
    ''' </summary>
    Private Shared m_service As Proxy.Service = New Proxy.Service

    Public Shared Function ExecuteScalar(ByVal className As String, ByVal functionName As String, ByVal parameters As Object()) As String
        ' Every call passes the same namespace plus a class and function name, and the server
        ' dispatches by those names; ToString on a Nothing result throws here rather than
        ' returning Nothing.
        Return m_service.ExecuteScalar("BRIRENEX.Common.DataAccess", className, functionName, parameters).ToString
    End Function

    Public Shared Function ExecuteQuery(ByVal className As String, ByVal functionName As String, ByVal parameters As Object()) As DataSet
        Try
            ' Results arrive as compressed bytes and are rebuilt into a DataSet; any failure in
            ' the call or in decompression is caught, so callers must check for Nothing.
            Dim bytes As Byte() = m_service.ExecuteQuery("BRIRENEX.Common.DataAccess", className, functionName, parameters)
            Return Compression.DeCompressDataSet(bytes)
        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    Public Shared Function ExecuteNonQuerySQL(ByVal className As String, ByVal functionName As String, ByVal parameters As Object()) As Boolean
        Return Convert.ToBoolean(m_service.ExecuteNonQuerySQL("BRIRENEX.Common.DataAccess", className, functionName, parameters))
    End Function

    Public Shared Function ExeSql(ByVal sql As String) As Boolean
        ' Sends the SQL text unchanged as the single argument of the server's CommonBiz.ExeSql.
        Return ExecuteNonQuerySQL("CommonBiz", "ExeSql", New Object() {sql})
    End Function

    Public Shared Function ExecuteNonQueryDS(ByVal className As String, ByVal functionName As String, ByVal parameters As Object()) As Boolean
        If (parameters IsNot Nothing) Then
            ' Each element is replaced in place by its compressed form, so the caller's array
            ' holds compressed data after this returns.
            For i As Integer = 0 To parameters.Length - 1
                parameters(i) = Compression.CompressDataSet(parameters(i))
            Next
        End If

        Return Convert.ToBoolean(m_service.ExecuteNonQueryDS("BRIRENEX.Common.DataAccess", className, functionName, parameters))

    End Function

    Public Shared Function UpdateDataSet(ByVal ds As DataSet) As Boolean
        ' Having nothing to save counts as success: a Nothing DataSet, or one whose GetChanges is
        ' Nothing, returns True without a server call.
        If ds Is Nothing Then
            Return True
        End If
        If ds.GetChanges() Is Nothing Then
            Return True
        End If
        ' The whole DataSet is sent, not only the GetChanges subset, and the array wrapping it is
        ' compressed in place by ExecuteNonQueryDS.
        Return ExecuteNonQueryDS("CommonBiz", "SaveData", New Object() {ds})
    End Function

    Public Shared Function GetSingleValBySQL(ByVal sql As String) As String
        Dim value As String
        Try
            Dim bytes As Byte() = m_service.ExecuteQuery("BRIRENEX.Common.DataAccess", "CommonBiz", "GetDataBySql", New Object() {sql})
            ' Reads the first column of the first row; an empty result throws
            ' IndexOutOfRangeException and yields "", while other exceptions, such as a Nothing
            ' DataSet, propagate to the caller.
            value = Compression.DeCompressDataSet(bytes).Tables(0).Rows(0)(0).ToString


        Catch ex As IndexOutOfRangeException
            value = ""
        End Try
        Return value
    End Function

    Public Shared Function GetDataSet(ByVal tableName As String, Optional ByVal sLimit As String = " AND 1=1 ") As DataSet
        ' The default " AND 1=1 " is an always-true SQL condition, so it adds no restriction when
        ' it is joined to a WHERE clause.
        Return ExecuteQuery("CommonBiz", "GetData", New Object() {tableName, sLimit})
    End Function

    Public Shared Function GetFile(ByVal fileName As String) As Byte()
        Try
            ' A failed download gives Nothing, whereas DownloadFile below gives False.
            Return m_service.DownloadFile(fileName)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function ExecuteDS(ByVal className As String, ByVal functionName As String, ByVal parameters As Object()) As DataSet
        If (parameters IsNot Nothing) Then
            For i As Integer = 0 To parameters.Length - 1
                parameters(i) = Compression.CompressDataSet(parameters(i))
            Next
        End If

        ' Unlike ExecuteQuery, this has no exception handling, so service and decompression errors
        ' reach the caller.
        Dim bytes As Byte() = m_service.ExecuteDS("BRIRENEX.Common.DataAccess", className, functionName, parameters)
        Return Compression.DeCompressDataSet(bytes)
    End Function

    Public Shared Function DownloadFile(ByVal fileName As String, ByVal desPath As String) As Boolean
        Try
            Dim bytes As Byte() = m_service.DownloadFile(fileName)
            Dim inStream As New System.IO.MemoryStream(bytes)
            ' FileMode.Create overwrites any existing file at desPath; a Nothing byte array fails
            ' at the MemoryStream and returns False.
            Using outStream As New System.IO.FileStream(desPath, System.IO.FileMode.Create)
                inStream.WriteTo(outStream)
                inStream.Dispose()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function UploadFile(ByVal fromPath As String, ByVal destinationPath As String) As Boolean
        Dim uploadStream As FileStream = Nothing
        Try
            uploadStream = File.OpenRead(fromPath)
            ' The whole file is read into memory before one upload call; the Finally block
            ' disposes the stream whether or not the upload succeeds.
            Dim filebytes As Byte() = StringUtil.ConvertStreamToByteBuffer(uploadStream)
            m_service.UploadFile(destinationPath, filebytes)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If uploadStream IsNot Nothing Then
                uploadStream.Dispose()
            End If
        End Try

    End Function

    Public Shared Function DeleteServerFile(ByVal fileName As String) As Boolean
        Try
            m_service.DeleteFile(fileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function DeleteLocalFile(ByVal fileName As String) As Boolean
        Try
            ' fileName is appended with no separator, so it must start with a backslash, for
            ' example "\temp.txt"; FileInfo.Delete does not throw for a missing file, so that case
            ' also returns True.
            Dim fullPath As String = Application.StartupPath + fileName
            Dim info As New FileInfo(fullPath)
            info.Delete()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    Public Shared Sub SetServerAddress()
        m_service.Url = "http://" & GetAppServerIP() & "/WSTMS/Service.asmx"
    End Sub
    Private Shared Function GetAppServerIP() As String
        ' Read from the current working directory, which can differ from Application.StartupPath
        ' used in DeleteLocalFile; a missing Login root makes nd Nothing and throws.
        Dim appFile As String = Environment.CurrentDirectory + "\Login.xml"
        Dim doc As New Xml.XmlDocument
        doc.Load(appFile)
        Dim nd As Xml.XmlNode = doc.SelectSingleNode("Login")
        Dim value As String = String.Empty
        ' Every child is scanned, so the last AppServerIP element wins, and none gives
        ' String.Empty.
        For Each mem As Xml.XmlNode In nd.ChildNodes
            If (mem.Name = "AppServerIP") Then
                value = mem.InnerText
            End If
        Next
        Return value
    End Function


    Public Shared Function GetPKID() As String
        Return ExecuteScalar("DataAccess", "GetPKID", Nothing)
    End Function

    Public Shared Function GetAppServerDateTime() As String
        Return ExecuteScalar("DataAccess", "GetAppServerDateTime", Nothing)
    End Function


    Public Shared Function GetNo(ByVal type As NumberType, Optional ByVal code As String = "") As String
        Select Case type
            Case NumberType.JobNo
                ' JobNo and ExpenseNo add the current user's job code; code is used only by
                ' ExpenseNo and both TransNo cases.
                Return UIProxy.ExecuteScalar("NumberGenerate", "GetJobNo", New Object() {Model.UserInfo.userJobCode})
            Case NumberType.ExpenseNo
                Return UIProxy.ExecuteScalar("NumberGenerate", "GetExpenseNo", New Object() {code, Model.UserInfo.userJobCode})
            Case NumberType.TransNo
                ' code must hold an apostrophe: "X'Y" sends {"Y", "X"}, and a code without one,
                ' including the default "", throws IndexOutOfRangeException.
                Return UIProxy.ExecuteScalar("NumberGenerate", "GetTransNo", New Object() {code.Split("'"c)(1), code.Split("'"c)(0)})
            Case NumberType.TransNoDD
                Return UIProxy.ExecuteScalar("NumberGenerate", "GetTransNoDD", New Object() {code.Split("'"c)(1), code.Split("'"c)(0)})
        End Select
        ' Reached only for a NumberType value with no Case above.
        Return ""
    End Function
End Class
