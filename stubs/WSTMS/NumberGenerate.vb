' Stand-in for the WSTMS server's NumberGenerate class: each number is its codes followed by a
' running count per kind and codes, kept in the database so that none is given twice.
Imports Mono.Data.Sqlite

Namespace Global.BRIRENEX.Common.DataAccess

    Public Class NumberGenerate

        Public Function GetJobNo(ByVal jobCode As String) As String
            Return NextNo("JobNo", jobCode)
        End Function

        Public Function GetExpenseNo(ByVal code As String, ByVal jobCode As String) As String
            Return NextNo("ExpenseNo", code & jobCode)
        End Function

        Public Function GetTransNo(ByVal code As String, ByVal jobCode As String) As String
            Return NextNo("TransNo", code & jobCode)
        End Function

        Public Function GetTransNoDD(ByVal code As String, ByVal jobCode As String) As String
            Return NextNo("TransNoDD", code & jobCode)
        End Function

        Private Function NextNo(ByVal kind As String, ByVal prefix As String) As String
            Using connection As SqliteConnection = DataAccess.Open(), transaction As SqliteTransaction = connection.BeginTransaction()
                Dim command As New SqliteCommand("CREATE TABLE IF NOT EXISTS NumberSeed (Kind TEXT NOT NULL, Prefix TEXT NOT NULL, Seed INTEGER NOT NULL, PRIMARY KEY (Kind, Prefix))", connection, transaction)
                command.ExecuteNonQuery()
                command.Parameters.AddWithValue("@kind", kind)
                command.Parameters.AddWithValue("@prefix", prefix & "")
                command.CommandText = "INSERT OR IGNORE INTO NumberSeed (Kind, Prefix, Seed) VALUES (@kind, @prefix, 0)"
                command.ExecuteNonQuery()
                command.CommandText = "UPDATE NumberSeed SET Seed = Seed + 1 WHERE Kind = @kind AND Prefix = @prefix"
                command.ExecuteNonQuery()
                command.CommandText = "SELECT Seed FROM NumberSeed WHERE Kind = @kind AND Prefix = @prefix"
                Dim seed As Long = Convert.ToInt64(command.ExecuteScalar())
                transaction.Commit()
                Return prefix & seed.ToString("00000")
            End Using
        End Function

    End Class

End Namespace
