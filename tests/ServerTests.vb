Imports System.Threading.Tasks
Imports BRIRENEX.Util

''' <summary>
''' What calls the server, run through UIProxy and Proxy.Service against the stand-in.
''' </summary>
<Collection("Server")>
Public Class ServerTests

    ''' <summary>
    ''' Service.Execute looks classes up under this namespace; tests that call Proxy.Service
    ''' directly pass it themselves.
    ''' </summary>
    Private Const Dll As String = "BRIRENEX.Common.DataAccess"

    ''' <summary>
    ''' The fixture starts once for the whole collection, so all these tests share one database.
    ''' Each test therefore passes its own table name, since a second CREATE TABLE of the same name
    ''' would fail.
    ''' </summary>
    Private Shared Function NewTable(ByVal name As String) As String
        Assert.True(UIProxy.ExeSql("CREATE TABLE " & name & " (ID INTEGER PRIMARY KEY, Name TEXT)"))
        Assert.True(UIProxy.ExeSql("INSERT INTO " & name & " (ID, Name) VALUES (1, 'one'), (2, 'two')"))
        Return name
    End Function

    <Fact>
    Public Sub SetServerAddressReadsLoginXml()
        Try
            ' First points the client at an address where the fixture does not listen, so GetPKID
            ' should throw; the next step points it back at the fixture's address.
            File.WriteAllText(Path.Combine(Environment.CurrentDirectory, "Login.xml"), "<Login><AppServerIP>localhost:9</AppServerIP></Login>")
            UIProxy.SetServerAddress()
            Assert.ThrowsAny(Of Exception)(Function() UIProxy.GetPKID())

            File.WriteAllText(Path.Combine(Environment.CurrentDirectory, "Login.xml"), "<Login><AppServerIP>localhost:9999</AppServerIP></Login>")
            UIProxy.SetServerAddress()
            Assert.NotEmpty(UIProxy.GetPKID())
        Finally
            ' Restores the fixture's address and reloads it before deleting Login.xml, so later
            ' tests still reach the server even if an assertion above failed.
            File.WriteAllText(Path.Combine(Environment.CurrentDirectory, "Login.xml"), "<Login><AppServerIP>localhost:9999</AppServerIP></Login>")
            UIProxy.SetServerAddress()
            File.Delete(Path.Combine(Environment.CurrentDirectory, "Login.xml"))
        End Try
    End Sub

    <Fact>
    Public Sub GetPKIDGivesANewKeyEachTime()
        Assert.NotEqual(UIProxy.GetPKID(), UIProxy.GetPKID())
    End Sub

    <Fact>
    Public Sub GetAppServerDateTimeIsTheServersClock()
        ' The time comes back as text and is parsed here. The server runs in this process on the
        ' same clock, so a one-minute window leaves room for the round trip.
        Assert.InRange(DateTime.Parse(UIProxy.GetAppServerDateTime()), DateTime.Now.AddMinutes(-1), DateTime.Now.AddMinutes(1))
    End Sub

    <Fact>
    Public Sub ExeSqlThenReadByTableAndBySql()
        Dim table As String = NewTable("ReadItem")

        Assert.Equal(2, UIProxy.GetDataSet(table).Tables(table).Rows.Count)
        ' CommonBiz.GetData appends this text after "WHERE 1=1 ", so it has to begin with AND or
        ' with a clause such as ORDER BY.
        Assert.Equal("two", UIProxy.GetDataSet(table, " AND ID = 2").Tables(table).Rows.Cast(Of DataRow).Single()("Name"))
        ' GetDataBySql leaves its table unnamed, unlike GetData, so the rows are read from
        ' Tables(0).
        Assert.Equal(1, UIProxy.ExecuteQuery("CommonBiz", "GetDataBySql", New Object() {"SELECT * FROM ReadItem WHERE Name = 'one'"}).Tables(0).Rows.Count)
        Assert.Equal("2", UIProxy.GetSingleValBySQL("SELECT COUNT(*) FROM ReadItem"))
    End Sub

    <Fact>
    Public Sub UpdateDataSetSavesAddedChangedAndDeletedRows()
        Dim table As String = NewTable("SaveItem")
        ' Because of AddWithKey the loaded table has ID as its key, which SaveData's command
        ' builder needs to write UPDATE and DELETE. The three edits below should therefore leave
        ' rows 1 uno and 3 three.
        Dim ds As DataSet = UIProxy.GetDataSet(table)
        ds.Tables(table).Rows(0)("Name") = "uno"
        ds.Tables(table).Rows(1).Delete()
        ds.Tables(table).Rows.Add(3, "three")

        Assert.True(UIProxy.UpdateDataSet(ds))

        ' " ORDER BY ID" follows "WHERE 1=1 " and fixes the row order for the sequence comparison.
        Dim saved As DataTable = UIProxy.GetDataSet(table, " ORDER BY ID").Tables(table)
        Assert.Equal({"1 uno", "3 three"}, saved.Rows.Cast(Of DataRow).Select(Function(row) row("ID") & " " & row("Name")))
    End Sub

    <Fact>
    Public Sub ExecuteDSSavesAndAnswersTheDataSet()
        Dim table As String = NewTable("SendItem")
        Dim ds As DataSet = UIProxy.GetDataSet(table)
        ds.Tables(table).Rows.Add(3, "three")

        Dim answer As DataSet = UIProxy.ExecuteDS("CommonBiz", "SaveData", New Object() {ds})

        ' SaveData returns the DataSet it was given, so the answer holds the two loaded rows plus
        ' the added one.
        Assert.Equal(3, answer.Tables(table).Rows.Count)
        Assert.Equal("three", UIProxy.GetSingleValBySQL("SELECT Name FROM SendItem WHERE ID = 3"))
    End Sub

    <Fact>
    Public Sub ExecuteQueryDSAnswersAnUntypedDataSet()
        Dim table As String = NewTable("QueryItem")
        Dim ds As DataSet = UIProxy.GetDataSet(table)
        ds.Tables(table).Rows(0).Delete()

        ' This calls Proxy.Service directly, so the DataSet is compressed here and the answer
        ' comes back as the compressed bytes. adapter.Update accepts changes by default, which
        ' drops the deleted row and leaves 1 of the 2 rows.
        Dim answer As Object = New Proxy.Service().ExecuteQueryDS(Dll, "CommonBiz", "SaveData", New Object() {Compression.CompressDataSet(ds)})

        Assert.Equal(1, Compression.DeCompressDataSet(answer).Tables(table).Rows.Count)
        Assert.Equal("1", UIProxy.GetSingleValBySQL("SELECT COUNT(*) FROM QueryItem"))
    End Sub

    <Fact>
    Public Sub GetNoGivesNewNumbersHoldingTheirCodes()
        ' The expected prefixes are a code followed by the job code, matching NumberGenerate's
        ' code & jobCode. For example, ExpenseNo with "EX" gives EXJC and then a five-digit count.
        Model.UserInfo.userJobCode = "JC"
        Dim first As String = UIProxy.GetNo(NumberType.JobNO)
        Dim second As String = UIProxy.GetNo(NumberType.JobNO)

        Assert.NotEqual(first, second)
        Assert.StartsWith("JC", second)
        Assert.StartsWith("EXJC", UIProxy.GetNo(NumberType.ExpenseNo, "EX"))
        Assert.StartsWith("TRJC", UIProxy.GetNo(NumberType.TransNo, "JC'TR"))
        Assert.StartsWith("DDJC", UIProxy.GetNo(NumberType.TransNoDD, "JC'DD"))
    End Sub

    <Fact>
    Public Sub FilesAreUploadedDownloadedAndDeleted()
        Dim local As String = Path.GetTempFileName()
        File.WriteAllText(local, "file body")

        ' On the server, backslashes become slashes and the leading one is trimmed, so the file
        ' sits at files/Upload/a.txt under the data folder.
        Assert.True(UIProxy.UploadFile(local, "\Upload\a.txt"))
        Assert.Equal("file body", Text.Encoding.UTF8.GetString(UIProxy.GetFile("\Upload\a.txt")))
        Assert.True(UIProxy.DownloadFile("\Upload\a.txt", local & ".copy"))
        Assert.Equal("file body", File.ReadAllText(local & ".copy"))
        Assert.True(UIProxy.DeleteServerFile("\Upload\a.txt"))
        Assert.Null(UIProxy.GetFile("\Upload\a.txt"))
    End Sub

    <Fact>
    Public Sub ServerFailuresAnswerFalseEmptyOrNothing()
        ' The missing table makes the invoked method throw, which Succeeds reports as False
        ' instead of a fault.
        Assert.False(UIProxy.ExeSql("INSERT INTO NoSuchTable VALUES (1)"))
        Assert.Equal("", UIProxy.GetSingleValBySQL("SELECT 1 WHERE 1=0"))
        ' An unknown function gets a MissingMethodException on the server, which comes back as a
        ' SOAP fault; the call is expected to answer Nothing.
        Assert.Null(UIProxy.ExecuteQuery("CommonBiz", "NoSuchFunction", Nothing))
        Assert.Null(UIProxy.GetFile("\NoSuchFile.txt"))
        Assert.False(UIProxy.DownloadFile("\NoSuchFile.txt", Path.GetTempFileName()))
    End Sub

    <Fact>
    Public Sub TestConnectionAnswersTheServer()
        ' The server's TestConnection answer begins with "WSTMS".
        Assert.StartsWith("WSTMS", New Proxy.Service().TestConnection())
    End Sub

    <Fact>
    Public Async Function ExecuteScalarAsyncRaisesCompletedWithTheValue() As Task
        Dim service As New Proxy.Service
        Dim completed As New TaskCompletionSource(Of Object)
        ' The Completed event fills the TaskCompletionSource, and awaiting it makes the test wait
        ' for the asynchronous answer.
        AddHandler service.ExecuteScalarCompleted, Sub(sender, e) completed.SetResult(e.Result)

        service.ExecuteScalarAsync(Dll, "NumberGenerate", "GetJobNo", New Object() {"ASYNC"})

        ' No other test uses the prefix ASYNC, so its count starts at 1 and is padded to five
        ' digits: ASYNC00001.
        Assert.Equal("ASYNC00001", Await completed.Task)
    End Function

End Class
