Imports BRIRENEX.Util
Imports System.Windows.Forms

''' <summary>
''' What works without a server.
''' </summary>
Public Class OfflineTests

    ''' <summary>
    ''' Builds one table, Item, with an integer key ID and rows 1 and 2. AcceptChanges marks both
    ''' rows Unchanged, so a test's later edits show as Modified, Deleted or Added instead of every
    ''' row being Added.
    ''' </summary>
    Private Shared Function NewDataSet() As DataSet
        Dim ds As New DataSet
        Dim table As DataTable = ds.Tables.Add("Item")
        table.Columns.Add("ID", GetType(Integer))
        table.Columns.Add("Name", GetType(String))
        table.PrimaryKey = New DataColumn() {table.Columns("ID")}
        table.Rows.Add(1, "one")
        table.Rows.Add(2, "two")
        ds.AcceptChanges()
        Return ds
    End Function

    <Fact>
    Public Sub CompressionKeepsRowStatesAndOriginalValues()
        Dim ds As DataSet = NewDataSet()
        ds.Tables("Item").Rows(0)("Name") = "uno"
        ds.Tables("Item").Rows(1).Delete()
        ds.Tables("Item").Rows.Add(3, "three")

        ' The DataSet is compressed and then decompressed. The diffgram keeps the deleted row at
        ' index 1, but its ID can only be read through DataRowVersion.Original, because ADO.NET
        ' throws on the current version of a deleted row.
        Dim table As DataTable = Compression.DeCompressDataSet(Compression.CompressDataSet(ds)).Tables("Item")

        ' The column type and the primary key come back from the schema string written ahead of
        ' the diffgram.
        Assert.Equal(GetType(Integer), table.Columns("ID").DataType)
        Assert.Equal("ID", table.PrimaryKey.Single().ColumnName)
        Assert.Equal(DataRowState.Modified, table.Rows(0).RowState)
        Assert.Equal("one", table.Rows(0)("Name", DataRowVersion.Original))
        Assert.Equal("uno", table.Rows(0)("Name"))
        Assert.Equal(DataRowState.Deleted, table.Rows(1).RowState)
        Assert.Equal(2, table.Rows(1)("ID", DataRowVersion.Original))
        Assert.Equal(DataRowState.Added, table.Rows(2).RowState)
    End Sub

    <Fact>
    Public Sub UpdateDataSetWithNothingToSaveAnswersTrue()
        ' Expects True both for Nothing and for a DataSet whose rows are all Unchanged.
        Assert.True(UIProxy.UpdateDataSet(Nothing))
        Assert.True(UIProxy.UpdateDataSet(NewDataSet()))
    End Sub

    <Fact>
    Public Sub DeleteLocalFileDeletesUnderStartFolder()
        ' A GUID in the name keeps repeated runs from finding a leftover file.
        Dim name As String = "delete-" & Guid.NewGuid().ToString("N") & ".txt"
        File.WriteAllText(Path.Combine(Application.StartupPath, name), "x")

        ' The name is passed with a leading backslash and is expected to resolve under
        ' Application.StartupPath, as the next line checks.
        Assert.True(UIProxy.DeleteLocalFile("\" & name))
        Assert.False(File.Exists(Path.Combine(Application.StartupPath, name)))
    End Sub

    <Fact>
    Public Sub UploadFileOfMissingFileAnswersFalse()
        ' This random name under the temp folder is never created, so the local file is missing
        ' and the call should answer False instead of throwing.
        Assert.False(UIProxy.UploadFile(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")), "\missing.txt"))
    End Sub

End Class
