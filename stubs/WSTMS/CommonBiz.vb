' Stand-in for the WSTMS server's CommonBiz class: reads, SQL and DataSet saves on the SQLite
' database. The callers' SQL runs as given.
Imports Mono.Data.Sqlite

Namespace Global.BRIRENEX.Common.DataAccess

    Public Class CommonBiz

        Public Function GetData(ByVal tableName As String, ByVal sLimit As String) As DataSet
            Dim ds As DataSet = GetDataBySql("SELECT * FROM " & tableName & " WHERE 1=1 " & sLimit)
            ds.Tables(0).TableName = tableName
            Return ds
        End Function

        Public Function GetDataBySql(ByVal sql As String) As DataSet
            Using connection As SqliteConnection = DataAccess.Open()
                Dim ds As New DataSet
                Dim adapter As New SqliteDataAdapter(sql, connection)
                adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                adapter.Fill(ds)
                Return ds
            End Using
        End Function

        Public Sub ExeSql(ByVal sql As String)
            Using connection As SqliteConnection = DataAccess.Open()
                Dim command As New SqliteCommand(sql, connection)
                command.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>
        ''' Applies each table's added, changed and deleted rows to the table of that name.
        ''' </summary>
        Public Function SaveData(ByVal ds As DataSet) As DataSet
            Using connection As SqliteConnection = DataAccess.Open()
                For Each table As DataTable In ds.Tables
                    Dim adapter As New SqliteDataAdapter("SELECT * FROM " & table.TableName, connection)
                    Dim builder As New SqliteCommandBuilder(adapter)
                    adapter.Update(table)
                Next
            End Using
            Return ds
        End Function

    End Class

End Namespace
