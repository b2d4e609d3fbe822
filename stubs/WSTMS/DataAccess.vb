' Stand-in for the WSTMS server's DataAccess class: the SQLite database under the data folder,
' new primary keys and the server's clock.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.BRIRENEX.Common.DataAccess

    Public Class DataAccess

        Friend Shared DataFolder As String

        Friend Shared Function Open() As SqliteConnection
            Dim connection As New SqliteConnection("Data Source=" & Path.Combine(DataFolder, "WSTMS.db"))
            connection.Open()
            Return connection
        End Function

        Public Function GetPKID() As String
            Return Guid.NewGuid().ToString()
        End Function

        Public Function GetAppServerDateTime() As DateTime
            Return DateTime.Now
        End Function

    End Class

End Namespace
