' Stand-in for the Jet/Access OLE DB engine (System.Data.OleDb), which Mono does not have.
' Only the members JalteNor calls; the work is handed on to SQLite through Mono.Data.Sqlite.
' The Jet SQL that SQLite reads otherwise (select top N, AUTOINCREMENT, memo) is translated here.
' Compiled into JalteNor only when the build is not on Windows, where the real engine serves.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly sqlite As SqliteConnection

        Public Sub New(connectionString As String)
            sqlite = New SqliteConnection("Data Source=" & OleDbConnection.datasource(connectionString))
        End Sub

        ''' <summary>
        ''' The file named by "Data Source=" in an OLE DB connection string, with the "\" of the
        ''' program's paths turned into this system's separator.
        ''' </summary>
        Friend Shared Function datasource(connectionString As String) As String
            Dim m As Match = Regex.Match(connectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase)
            Return m.Groups(1).Value.Trim().Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        Public Sub Open()
            sqlite.Open()
        End Sub

        Public Sub Close()
            sqlite.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly command As SqliteCommand

        Public Sub New(sql As String, connection As OleDbConnection)
            command = New SqliteCommand(OleDbCommand.translate(sql), connection.sqlite)
        End Sub

        Public Property CommandTimeout As Integer
            Get
                Return command.CommandTimeout
            End Get
            Set(value As Integer)
                command.CommandTimeout = value
            End Set
        End Property

        Public ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return New OleDbParameterCollection(command)
            End Get
        End Property

        Public Function ExecuteReader(behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(command.ExecuteReader(behavior))
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return command.ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' Jet's "select top N ..." becomes "select ... limit N"; the AUTOINCREMENT key and the memo
        ''' kind become their SQLite forms.
        ''' </summary>
        Friend Shared Function translate(sql As String) As String
            Dim top As Match = Regex.Match(sql, "^\s*select\s+top\s+(\d+)\s+", RegexOptions.IgnoreCase)
            If top.Success Then
                sql = "select " & sql.Substring(top.Length) & " limit " & top.Groups(1).Value
            End If
            sql = Regex.Replace(sql, "\bAUTOINCREMENT\s+Primary\s+Key", "integer primary key autoincrement", RegexOptions.IgnoreCase)
            Return Regex.Replace(sql, "^(alter\s+table\s+\S+\s+add\s+\S+\s+)memo$", "$1text", RegexOptions.IgnoreCase)
        End Function
    End Class

    ''' <summary>
    ''' Parameters are bound by position, as OLE DB binds them to the "?" markers.
    ''' </summary>
    Public Class OleDbParameterCollection
        Private ReadOnly command As SqliteCommand

        Friend Sub New(command As SqliteCommand)
            Me.command = command
        End Sub

        Public Sub AddWithValue(name As String, value As Object)
            command.Parameters.Add(New SqliteParameter With {.Value = value})
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(reader As SqliteDataReader)
            Me.reader = reader
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return reader.HasRows
            End Get
        End Property

        ''' <summary>
        ''' The column of that name, found without regard to case.
        ''' </summary>
        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return reader(name)
            End Get
        End Property

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Public Sub Close()
            reader.Close()
        End Sub
    End Class

End Namespace
