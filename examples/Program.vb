''' <summary>
''' Does what a form of the client does after sign-in: points UIProxy at the server named in
''' Login.xml (in the current folder), then reads and saves data through it.
''' </summary>
Module Program

    Sub Main()
        UIProxy.SetServerAddress()
        Model.UserInfo.userJobCode = "JC"

        UIProxy.ExeSql("DROP TABLE IF EXISTS Customer")
        Console.WriteLine("Table created: " & UIProxy.ExeSql("CREATE TABLE Customer (ID INTEGER PRIMARY KEY, Name TEXT)"))
        Console.WriteLine("Rows added: " & UIProxy.ExeSql("INSERT INTO Customer (ID, Name) VALUES (1, 'Ann'), (2, 'Bob')"))
        Dim ds As DataSet = UIProxy.GetDataSet("Customer")
        Console.WriteLine("Rows read: " & ds.Tables("Customer").Rows.Count)
        ds.Tables("Customer").Rows(1)("Name") = "Bob Smith"
        Console.WriteLine("Change saved: " & UIProxy.UpdateDataSet(ds))
        Console.WriteLine("Name of customer 2: " & UIProxy.GetSingleValBySQL("SELECT Name FROM Customer WHERE ID = 2"))
        Console.WriteLine("New key: " & UIProxy.GetPKID())
        Console.WriteLine("Server time: " & UIProxy.GetAppServerDateTime())
        Console.WriteLine("Job number: " & UIProxy.GetNo(NumberType.JobNO))
    End Sub

End Module
