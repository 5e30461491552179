' Stand-in for the ADOX.Catalog COM class that DS.trycreatedb reaches through CreateObject:
' Create makes the empty database file at the connection string's Data Source, for SQLite.
' Compiled into JalteNor only when the build is not on Windows.
Imports System.Runtime.InteropServices
Imports Mono.Data.Sqlite

Namespace Global.ADOX

    <ProgId("ADOX.Catalog")>
    Public Class Catalog
        Public Sub Create(connectionString As String)
            SqliteConnection.CreateFile(System.Data.OleDb.OleDbConnection.datasource(connectionString))
        End Sub
    End Class

End Namespace
