''' <summary>
''' Wraps one OleDb connection to a Jet database file named by path_to_db, plus helpers that build
''' the schema on demand. A caller sets path_to_db, calls check_DB_exists to create the file if it
''' is missing, then connect_to_db, then checkDBrow for each needed column, then sendsql for other
''' statements. The schema helpers all run their commands on dbconnection, so they need an open
''' connection. Failures are caught rather than thrown, and the message goes into str_lasterror,
''' which clear_error reads and resets.
''' </summary>
Public Class DS
    Private str_version As String = "0.0.0.2"
    'Connection to DB
    Public dbconnection As OleDb.OleDbConnection

    ''' <summary>
    ''' Used as the Data Source in both the ADOX create string and the connection string; empty
    ''' until path_to_db is set.
    ''' </summary>
    Private str_dbpath As String = ""
    Private b_isconnected As Boolean = False
    ''' <summary>
    ''' Holds only the latest failure message and is overwritten, not appended; most handlers prefix
    ''' it with their method name.
    ''' </summary>
    Private str_lasterror As String = ""
    ''' <summary>
    ''' Values passed to checkDBrow; addDBrow maps each one to a column type. datetime, date and
    ''' time are stored as text of 14, 8 and 6 characters.
    ''' </summary>
    Enum dbtypes
        int = 1
        varchar_50 = 2
        varchar_250 = 3
        float = 4
        datetime = 5
        autovalue = 6
        varchar_10 = 7
        varchar_100 = 8
        varchar_3 = 9
        memo = 10
        [date] = 11
        time = 12
    End Enum
    ''' <summary>
    ''' Reading this returns the message and empties it, so a second read gives "" until the next
    ''' failure.
    ''' </summary>
    Public ReadOnly Property clear_error() As String
        Get
            clear_error = str_lasterror
            str_lasterror = ""
        End Get
    End Property
    Public ReadOnly Property is_connected() As Boolean
        Get
            is_connected = b_isconnected

        End Get
    End Property
    Public Property path_to_db() As String
        Get
            path_to_db = str_dbpath
        End Get
        Set(ByVal value As String)
            str_dbpath = value
        End Set
    End Property
    ''' <summary>
    ''' Uses ADOX late-bound through CreateObject to write a new empty database file at path_to_db.
    ''' It returns True only if Create did not throw, and leaves the connection closed, so
    ''' connect_to_db must follow.
    ''' </summary>
    Private Function trycreatedb() As Boolean
        Try
            disconnect_from_db()

            ' Cleared after the disconnect so that a failed close does not leave a stale message
            ' behind a successful create. For example, the close fails if no connection was ever
            ' opened.
            str_lasterror = ""

            trycreatedb = False
            Dim cat As Object
            cat = CreateObject("ADOX.Catalog")
            cat.Create("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & path_to_db)

            trycreatedb = True


        Catch ex As Exception
            str_lasterror = "trycreatedb:" & ex.Message
            trycreatedb = False
        End Try

    End Function
    Private Function createtable(ByVal name As String) As Boolean
        Try
            ' Example: name "players" gives table [players] with the key column [players_id].
            sendsql("create table [" & name & "] ([" & name & "_id] AUTOINCREMENT Primary Key)")
            createtable = True
        Catch ex As Exception
            str_lasterror = "createtable:" & ex.Message
            createtable = False
        End Try
    End Function
    ''' <summary>
    ''' Builds "alter table T add C type" from the mapped type. Example: ("score", "players", float)
    ''' gives "alter table players add score float".
    ''' </summary>
    Private Sub addDBrow(ByVal row_name As String, ByVal table_name As String, ByVal row_type As dbtypes)
        Try
            Dim i_type As String


            i_type = ""

            Select Case row_type
                Case dbtypes.datetime
                    i_type = "varchar(14)"
                Case dbtypes.date
                    i_type = "varchar(8)"
                Case dbtypes.time
                    i_type = "varchar(6)"
                Case dbtypes.float
                    i_type = "float"
                Case dbtypes.int
                    i_type = "integer"

                Case dbtypes.varchar_250
                    i_type = "varchar(250)"
                Case dbtypes.varchar_50
                    i_type = "varchar(50)"
                Case dbtypes.varchar_10
                    i_type = "varchar(10)"
                Case dbtypes.varchar_100
                    i_type = "varchar(100)"

                Case dbtypes.varchar_3
                    i_type = "varchar(3)"

                Case dbtypes.autovalue
                    i_type = "integer AUTOINCREMENT CONSTRAINT PKEY Primary Key;"
                Case dbtypes.memo
                    i_type = "memo"
                ' An unmapped value returns without changing the schema and without recording an
                ' error.
                Case Else
                    Exit Sub
            End Select


            Dim SQLstr As String
            SQLstr = "alter table " & table_name & " add " & row_name & " " & i_type
            sendsql(SQLstr)
        Catch ex As Exception
            str_lasterror = "addDBrow:" & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Probes by selecting the column. Any exception, such as a missing column or table, gives
    ''' False. The reader's rows are never inspected, so an empty table still counts as having the
    ''' column.
    ''' </summary>
    Private Function checkrow(ByVal rowname As String, ByVal tablename As String) As Boolean
        'return boolan depending if the row exists in db.
        Try
            Dim strsql As String
            Dim oledbc As OleDb.OleDbCommand

            strsql = "select " & rowname & " from " & tablename
            oledbc = New OleDb.OleDbCommand(strsql, dbconnection)
            oledbc.CommandTimeout = 20
            Dim oleDR As OleDb.OleDbDataReader = oledbc.ExecuteReader(CommandBehavior.SingleResult)
            If oleDR.HasRows Then

            End If
            oleDR.Close()

            checkrow = True
        Catch ex As Exception
            checkrow = False
        End Try

    End Function
    Private Function checktable(ByVal tablename As String) As Boolean
        'rowturn bollean depending if the table exists in the |db.
        Try
            Dim strsql As String
            Dim oledbc As OleDb.OleDbCommand

            ' Same probe as checkrow, but over all columns, so only a missing table makes it
            ' throw.
            strsql = "select * from " & tablename
            oledbc = New OleDb.OleDbCommand(strsql, dbconnection)
            oledbc.CommandTimeout = 20
            Dim oleDR As OleDb.OleDbDataReader = oledbc.ExecuteReader(CommandBehavior.SingleResult)
            If oleDR.HasRows Then

            End If
            oleDR.Close()

            checktable = True


        Catch ex As Exception
            checktable = False
        End Try
    End Function
    Public Function checkDBrow(ByVal rowname As String, ByVal tablename As String, ByVal rowtype As dbtypes) As Boolean
        'return bollean. does does create the row if not exists. If the table not exists, it will be created.
        Try
            ' The table must exist first, because the ALTER TABLE in addDBrow needs it.
            If checktable(tablename) = False Then
                createtable(tablename)
            End If
            If checkrow(rowname, tablename) = False Then
                addDBrow(rowname, tablename, rowtype)
            End If
            ' Re-checks the column because addDBrow and sendsql record errors instead of throwing.
            ' This probe is the only signal that the column was really added.
            If checkrow(rowname, tablename) = False Then
                Return False
            End If
            Return True
        Catch ex As Exception
            str_lasterror = "checkDBrow:" & ex.Message
            Return False
        End Try
    End Function
    Public Function connect_to_db() As Boolean
        Try

            'database verbinden
            dbconnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & path_to_db & ";")

            dbconnection.Open()
            b_isconnected = True
            Return True

        Catch ex As Exception
            str_lasterror = ex.Message
            b_isconnected = False
            Return False
        End Try


    End Function
    Public Function disconnect_from_db() As Boolean
        'close connection.
        b_isconnected = False
        Try

            dbconnection.Close()
            dbconnection = Nothing
            disconnect_from_db = True
        Catch ex As Exception
            str_lasterror = ex.Message
            disconnect_from_db = False
        End Try

    End Function
    Public Function check_DB_exists() As Boolean
        Try
            ' Only the file's existence is tested. An existing file returns True without being
            ' opened, and a missing one is created through trycreatedb.
            If System.IO.File.Exists(path_to_db) = False Then
                If trycreatedb() Then : Return True
                Else
                    Return False
                End If

            End If

            Return True
        Catch ex As Exception
            str_lasterror = "check_DB_exists:" & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the count from ExecuteNonQuery. It returns -1 when the string is empty or execution
    ''' fails, and a failure's message is stored unprefixed.
    ''' </summary>
    Public Function sendsql(ByVal sqlstring As String) As Int32
        'handle all that are executed by "execute"...no readers.
        Dim anz As Int32
        anz = -1

        Try


            ' VB's Len returns 0 for Nothing, so a null string is skipped like an empty one.
            If Len(sqlstring) > 0 Then
                Dim oCMD As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlstring, dbconnection)
                anz = oCMD.ExecuteNonQuery
                Return anz

            End If


        Catch ex As Exception
            str_lasterror = ex.Message
        End Try

        Return anz

    End Function
    Public ReadOnly Property description() As String
        Get
            description = "class for supporting database management (access)"
        End Get
    End Property

    Public ReadOnly Property version() As String
        Get
            version = str_version

        End Get
    End Property
End Class
