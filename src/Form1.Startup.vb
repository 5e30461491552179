Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both Stop and Enabled = False are set before startup runs, so the tick cannot fire again
    ''' while startup's DoEvents calls let queued messages through; startup runs once per timer
    ''' start.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        Timer1.Enabled = False
        startup()
    End Sub

    ''' <summary>
    ''' Startup moves pbar through 0, 20, 40, 60, 80 and 100. Each of the three database checks
    ''' below closes the splash, selects tab 5 and leaves with Exit Sub, which also skips the update
    ''' check and the login prompt at the end. An exception falls through to the shared cleanup
    ''' after the Try block instead.
    ''' </summary>
    Private Sub startup()
        ' Starts True, so an exception thrown before the personal table is read still leads to the
        ' login prompt after the Try block.
        Dim needlogin As Boolean = True

        Try

            Visible = False
            ' The form is hidden first and DoEvents lets pending window messages run before the
            ' long, blocking startup sequence begins.
            Application.DoEvents()
            pbar(0, True)
            tab.Enabled = False
            ' Tab 5 is the page selected on every failure path, and the tabs stay disabled until
            ' startup has completed.
            tab.SelectTab(5)

            ' The system decimal separator is stored in the shared global before any database
            ' access, so later code that reads global_decimalseparator sees it.
            global_decimalseparator = GetSystemDecimalSep()

            Visible = True

            ' The version suffix is appended to the existing caption, and later steps append user
            ' and license text to the same caption.
            Text = Text & " v" & version
            log("DS V" & db.version)
            log("MIVETIAParser V" & parser.version)

            ' The database file is expected in the application's startup folder under this fixed
            ' file name.
            db.path_to_db = Application.StartupPath & "\datarza.mdb"

            ' This first guard is the only one that also writes db.clear_error to the log. The
            ' connect and prepare guards below only show it in the status line.
            If db.check_DB_exists() = False Then
                status("can not find database " & db.clear_error)
                log(db.clear_error)
                tab.Enabled = False
                SplashScreen1.Close()
                bp("")
                pbar(0, False)
                tab.SelectTab(5)
                switchdisplay()
                Exit Sub
            End If

            pbar(20, True)
            If db.connect_to_db() = False Then
                status("can not connect to database " & db.clear_error)
                tab.Enabled = False
                SplashScreen1.Close()
                bp("")
                pbar(0, False)
                tab.SelectTab(5)
                switchdisplay()
                Exit Sub
            End If

            pbar(40, True)
            ' createDB must return True before any table is read, otherwise startup stops here
            ' with the tabs disabled.
            If createDB() = False Then
                status("can not prepare database " & db.clear_error)
                tab.Enabled = False
                SplashScreen1.Close()
                bp("")
                pbar(0, False)
                tab.SelectTab(5)
                switchdisplay()
                Exit Sub
            End If

            pbar(60, True)
            ' Each row of personal overwrites both text boxes, so the last row read supplies the
            ' credentials. Each row also appends another " - User:" and " - License:" part to the
            ' caption.
            Dim rdr As OleDb.OleDbDataReader = New OleDb.OleDbCommand("select * from personal", db.dbconnection) With {.CommandTimeout = 20}.ExecuteReader(CommandBehavior.Default)
            If rdr.HasRows Then
                Do While rdr.Read
                    txt_username.Text = rdr("uname").ToString
                    txt_password.Text = rdr("pword").ToString
                    status("credentials read in successfully")
                    Text = Text & " - User: " & txt_username.Text
                    ' The license becomes full whenever at least one stored credential row exists.
                    ' No check against the remote service happens here.
                    license = enum_license.full
                    Text = Text & " - License: " & license.ToString
                    needlogin = False
                Loop
            Else
                status("no credentials found in database, pls provide")
                bp("")
                ' With no stored credentials, needlogin stays True, which later turns the login
                ' group red and shows the prompt.
                needlogin = True
            End If

            Dim rdr2 As OleDb.OleDbDataReader = New OleDb.OleDbCommand("select * from settings", db.dbconnection) With {.CommandTimeout = 20}.ExecuteReader(CommandBehavior.Default)
            If rdr2.HasRows Then
                Do While rdr2.Read
                    ' Only the exact text "1" selects the insecure base address. Any other value,
                    ' including an empty field, selects the secure one. With several rows, the
                    ' last row decides.
                    If rdr2("forceinsecure").ToString = "1" Then
                        forceinsecure.Checked = True
                        webbase = webbase_insecure
                    Else
                        forceinsecure.Checked = False
                        webbase = webbase_secure
                    End If
                    status("Settings read in successfully")
                Loop
            Else
                status("no settings found in database")
                bp("")
            End If
            rdr2.Close()
            rdr2 = Nothing
            ' If the settings table is empty, neither branch runs, so the label shows whatever
            ' webbase held before.
            LabelInterfaceaddress.Text = webbase

            read_displayfilter()
            loadstadium()

            pbar(80, True)
            bp("proceed loading app")
            ' The personal reader stays open until this point, after the settings reader has been
            ' closed and the display filter and stadium have been loaded.
            rdr.Close()
            rdr = Nothing

            checkweights()
            readstyles()
            refreshcolors()
            ' Tab 4 is selected and switchdisplay runs before returning to tab 0. Every tab change
            ' in this file is followed by switchdisplay.
            tab.SelectTab(4)
            switchdisplay()
            ' These average options are reset to fixed defaults on every start rather than read
            ' from the settings table.
            chk_avg_defense.Checked = True
            chk_avg_offense.Checked = True
            chk_avg_specialteam.Checked = True
            chk_average_includeretiring.Checked = False
            ' Both store-date combos are refreshed with "actual roster" as the entry to show after
            ' startup.
            refresh_storedatecombo("actual roster", "")
            refresh_storedatecombo_tr("actual roster", "")
            tab.SelectTab(0)
            switchdisplay()
            tab.Visible = True
            tab.Enabled = True
            pbar(100, True)
            status("started successfully")
            bp("")

        Catch ex As Exception
            ' Any exception in the sequence above ends up here. Execution then continues below, so
            ' the splash is closed, the update check runs and the login prompt can still appear.
            status("something went wrong..." & ex.Message)
            tab.Enabled = False
            tab.SelectTab(5)
            switchdisplay()
            pbar(0, False)
        End Try

        ' The cleanup here runs after success and after an exception, but not after the three
        ' early exits, which close the splash themselves.
        pbar(0, False)
        SplashScreen1.Close()
        bp("")

        checkforupdates(True)

        ' The login group is turned red here, and btn_savelogin_Click resets it to Color.Empty
        ' once credentials are saved.
        If needlogin Then
            tab.SelectTab(4)
            switchdisplay()
            grp_login.BackColor = Color.Red
            MsgBox("Please provide username and password first!")
        End If

    End Sub

    ''' <summary>
    ''' The function logs in with the text box credentials, replaces the stadium table, then writes
    ''' one rosterrefresh row and one roster row per downloaded player, all keyed by the same
    ''' timestamp string. No return type is declared, so it returns Object, holding True only after
    ''' every player was stored and the views were reloaded. Any failure returns False.
    ''' </summary>
    Public Function gatherplayers()
        Dim cmd As String = "initially empty"
        Dim now_numvers(5) As String
        Dim now_str As String

        ' The clock is read six separate times, once per part. Each part except the year goes
        ' through fillzero with width 2.
        now_numvers(0) = Now.Year.ToString
        now_numvers(1) = fillzero(Now.Month.ToString, 2)
        now_numvers(2) = fillzero(Now.Day.ToString, 2)
        now_numvers(3) = fillzero(Now.Hour.ToString, 2)
        now_numvers(4) = fillzero(Now.Minute.ToString, 2)
        now_numvers(5) = fillzero(Now.Second.ToString, 2)

        ' The six parts are joined with no separator into now_str, the store date shared by the
        ' rosterrefresh row and every roster row of this run.
        now_str = String.Concat(now_numvers)

        status("login in...")

        ' The parser receives the text box values, which startup filled from the personal table or
        ' the user typed in.
        parser.loginname = txt_username.Text
        parser.password = txt_password.Text
        parser.make_login()

        If parser.loginstate Then
            status("parsing facilities...")
            Dim facil As MIVETIA_stadium = parser.req_stadium

            If facil.downloadsuccess Then
                ' The stadium table is emptied and refilled with five rows only after a successful
                ' download. s_order gives north 1, east 2, south 3, west 4 and ticket 5, so the
                ' rows are numbered in that order even though they are inserted east first.
                db.sendsql("delete from stadium")
                db.sendsql("insert into stadium (s_order,s_side,s_seat,s_exec,s_vip) values(2,'east'," & facil.east_seat.ToString & "," & facil.east_exec.ToString & "," & facil.east_vip.ToString & ")")
                db.sendsql("insert into stadium (s_order,s_side,s_seat,s_exec,s_vip) values(4,'west'," & facil.west_seat.ToString & "," & facil.west_exec.ToString & "," & facil.west_vip.ToString & ")")
                db.sendsql("insert into stadium (s_order,s_side,s_seat,s_exec,s_vip) values(1,'north'," & facil.north_seat.ToString & "," & facil.north_exec.ToString & "," & facil.north_vip.ToString & ")")
                db.sendsql("insert into stadium (s_order,s_side,s_seat,s_exec,s_vip) values(3,'south'," & facil.south_seat.ToString & "," & facil.south_exec.ToString & "," & facil.south_vip.ToString & ")")
                db.sendsql("insert into stadium (s_order,s_side,s_seat,s_exec,s_vip) values(5,'ticket'," & facil.ticket_seat.ToString & "," & facil.ticket_exec.ToString & "," & facil.ticket_vip.ToString & ")")
            Else
                ' On a failed stadium download, the errors are logged and cleared and the method
                ' returns before any roster data is written.
                log(parser.readerrors)
                parser.clear_errorstate()
                Return False
            End If

            status("parsing players...")
            Dim now_pl() As RZAplayer = parser.req_playerslist
            ' A list of exactly two entries is treated as a failed download and ends the import
            ' before the rosterrefresh row is written.
            If now_pl.Length = 2 Then
                pbar(0, False)
                log(parser.readerrors)
                parser.clear_errorstate()
                Return False
            End If

            ' pb.Maximum is set to the player count, and the loop passes each index d to pbar.
            pb.Maximum = now_pl.Length
            Dim d As Integer = 0
            ' The rosterrefresh row is written before any player. If the loop later returns False,
            ' this row and the players already inserted stay in place, because nothing in this
            ' method removes them.
            db.sendsql("insert into rosterrefresh (store_date) values('" & now_str & "')")

            For d = 0 To now_pl.Length - 1
                pbar(d, True)
                ' A player named "(empty)" ends the import with False at that point.
                If now_pl(d).name = "(empty)" Then
                    Return False
                End If
                status(now_pl(d).name & " processed")

                ' The column list has 37 entries, and the values below follow the same order.
                ' Numbers and the store date are written directly into the text, while the nine
                ' text or wage fields use "?" placeholders.
                cmd = "insert into roster (giid,name,age,storedate,natPos,"
                cmd = cmd & "sk_pos,sk_vis,sk_int,sk_foo,sk_car,"
                cmd = cmd & "sk_tac,sk_blo,sk_pas,sk_cat,sk_kic,"
                cmd = cmd & "sk_pun,sk_spe,sk_str,sk_agi,sk_sta,"
                cmd = cmd & "sk_tal,sk_rat,sk_exp,sk_tc,sk_tw,sk_mor,"
                cmd = cmd & "wwage,injurydays,willretire,spe_cap,str_cap, agi_cap, estwage,academy,contractends,"
                cmd = cmd & "franchise,poschange_til"
                cmd = cmd & ") values("
                cmd = cmd & now_pl(d).id.ToString & ","
                cmd = cmd & "?,"
                cmd = cmd & now_pl(d).age.ToString & ","
                ' The store date is quoted as text, matching the value written to rosterrefresh.
                cmd = cmd & "'" & now_str & "',"
                cmd = cmd & "?,"
                ' Each of the 21 skills from positioning to morale is formatted by double2dbstring
                ' and placed inline, in the same order as sk_pos through sk_mor in the column
                ' list.
                cmd = cmd & double2dbstring(now_pl(d).sk_positioning) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_vision) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_intelligence) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_footwork) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_carrying) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_tackling) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_blocking) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_passing) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_catching) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_kicking) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_punting) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_speed) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_strength) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_agility) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_stamina) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_talent) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_rating) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_experience) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_teamchemistry) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_teamwork) & ","
                cmd = cmd & double2dbstring(now_pl(d).sk_morale) & ","
                cmd = cmd & "?,"
                cmd = cmd & now_pl(d).injured_days_left.ToString & ","
                ' Booleans are written as the literals 1 or 0 for willretire, academy and
                ' franchise.
                If now_pl(d).will_retire Then
                    cmd = cmd & "1,"
                Else
                    cmd = cmd & "0,"
                End If
                cmd = cmd & "?,"
                cmd = cmd & "?,"
                cmd = cmd & "?,"
                cmd = cmd & "?,"
                If now_pl(d).academy Then
                    cmd = cmd & "1,"
                Else
                    cmd = cmd & "0,"
                End If
                cmd = cmd & "?,"
                If now_pl(d).franchise Then
                    cmd = cmd & "1,"
                Else
                    cmd = cmd & "0,"
                End If
                cmd = cmd & "?"
                cmd = cmd & ")"

                Dim playercmd As New OleDb.OleDbCommand(cmd, db.dbconnection) With {.CommandTimeout = 20}
                ' OleDb matches "?" placeholders by position, not by name. These nine AddWithValue
                ' calls must therefore stay in the order the placeholders appear: name, natPos,
                ' wwage, spe_cap, str_cap, agi_cap, estwage, contractends, poschange_til.
                playercmd.Parameters.AddWithValue("@name", dbtext(now_pl(d).name))
                playercmd.Parameters.AddWithValue("@natPos", dbtext(now_pl(d).translate_position(now_pl(d).pos_natural)))
                playercmd.Parameters.AddWithValue("@wwage", now_pl(d).sk_weekly_wage)
                playercmd.Parameters.AddWithValue("@spe_cap", dbtext(now_pl(d).cap_speed))
                playercmd.Parameters.AddWithValue("@str_cap", dbtext(now_pl(d).cap_strength))
                playercmd.Parameters.AddWithValue("@agi_cap", dbtext(now_pl(d).cap_agility))
                playercmd.Parameters.AddWithValue("@estwage", now_pl(d).sk_weekly_wage_estimated)
                playercmd.Parameters.AddWithValue("@contractends", now_pl(d).contractends)
                playercmd.Parameters.AddWithValue("@poschange_til", dbtext(now_pl(d).poschange_til))

                Dim stored As Integer = 0
                Dim storeerror As String = ""
                Try
                    ' An exception is caught and its message kept, while stored stays 0. This lets
                    ' the check below treat an exception and a zero-row insert alike.
                    stored = playercmd.ExecuteNonQuery()
                Catch ex As Exception
                    storeerror = ex.Message
                End Try

                ' A single player that fails to insert stops the whole import and returns False,
                ' reporting the player id and any error message.
                If stored < 1 Then
                    status("cant store player id " & now_pl(d).id & " / " & storeerror)
                    pbar(0, False)
                    Return False
                End If

            Next

            status("parsing players completed")
            ' After all players are stored, both combos are refreshed and the roster grid is
            ' reloaded, so the new store date can be chosen.
            refresh_storedatecombo("actual roster", "")
            refresh_storedatecombo_tr("actual roster", "")
            loadroster("", "")
            pbar(0, False)
            Return True
        Else
            ' Here the result of parser.clear_errorstate is used as text in the status message,
            ' whereas the other failure paths discard it.
            status("login failed with " & parser.clear_errorstate)
            pbar(0, False)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string. Any other value goes through CStr, so a value CStr cannot
    ''' convert raises an exception in the caller.
    ''' </summary>
    Private Shared Function dbtext(ByVal value As Object) As String
        If value Is Nothing Then
            Return ""
        End If
        Return CStr(value)
    End Function

    ''' <summary>
    ''' The grid is taken as Object, so ColumnCount, Columns and name are resolved late at run time.
    ''' Widths are joined with "|": widths 160, 50 and 30 give "160|50|30" once the trailing bar is
    ''' removed. Nothing is stored while grid_storeresize is False, which loadweights sets during
    ''' its rebuild.
    ''' </summary>
    Private Sub storegridwidth(ByVal grid As Object)
        Try
            If grid_storeresize Then
                Dim i As Integer = 0

                Dim tmp As String = ""

                For i = 0 To grid.ColumnCount - 1
                    tmp = tmp & grid.Columns(i).Width.ToString & "|"
                Next
                If tmp.Length > 0 Then
                    tmp = tmp.Substring(0, tmp.Length - 1)
                End If
                ' Deleting before inserting keeps at most one gridwidth row per grid name, the row
                ' readgridwidth reads back.
                Dim del As String = "delete from gridwidth where gname='" & grid.name & "'"
                Dim insertcmd As String = "insert into gridwidth (gname,gwidth) values('" & grid.name & "','" & tmp & "')"

                db.sendsql(del)
                db.sendsql(insertcmd)
                status("stored width of grid cells for " & grid.name & " as " & tmp)
            End If
        Catch ex As Exception
            status("storegridwidth(" & grid.name & ") failed with " & ex.Message)
        End Try
        bp("")
    End Sub

    ''' <summary>
    ''' The result starts as a one-element array holding 0. If no row exists or the stored text is
    ''' empty, the result stays at length 1, which loadweights reads as "no saved widths". A saved
    ''' layout with a single column therefore looks the same as none.
    ''' </summary>
    Private Function readgridwidth(ByVal grid As String) As Integer()
        Readgridwidth = New Integer(0) {}
        Try
            Dim tmp As String = ""

            ' "top 1" returns at most one row, and the loop keeps that row's text.
            Dim rdr As OleDb.OleDbDataReader = New OleDb.OleDbCommand("select top 1 gwidth from gridwidth where gname = '" & grid & "'", db.dbconnection) With {.CommandTimeout = 20}.ExecuteReader(CommandBehavior.Default)
            If rdr.HasRows Then
                Do While rdr.Read()
                    tmp = rdr("gwidth").ToString
                Loop
            End If
            rdr.Close()
            rdr = Nothing

            If tmp.Length > 0 Then
                ' "160|50|30" splits into three parts, so the array is resized to three elements
                ' holding 160, 50 and 30.
                Dim tmp2 As String() = tmp.Split("|"c)
                If tmp2.Length > 0 Then
                    ReDim Readgridwidth(tmp2.Length - 1)
                    Dim d As Integer = 0
                    For d = 0 To tmp2.Length - 1
                        Readgridwidth.SetValue(CInt(tmp2(d)), d)
                    Next
                End If
            End If

        Catch ex As Exception
            status("readgridwidth(" & grid & ") failed with " & ex.Message)
            ' If CInt fails on a non-numeric part, the array keeps the length it already had.
            ' Parts converted earlier remain, later ones stay 0, and element 0 is set to 0.
            Readgridwidth.SetValue(0, 0)
        End Try

    End Function

    Public Sub log(ByVal text As String)
        Try
            ' New entries are prepended, so the newest line is always at the top of the log box.
            logbox.Text = Now.ToString & " - " & text & Environment.NewLine & logbox.Text
            Application.DoEvents()
            ' Once the text gets within 10000 characters of MaxLength, only the first 200000
            ' characters are kept. Because entries are prepended, the oldest entries are the ones
            ' dropped. Any exception here is swallowed, so logging never interrupts the caller.
            If logbox.TextLength > logbox.MaxLength - 10000 Then
                logbox.Text = logbox.Text.Substring(0, 200000)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The status label and the log receive the same text. DoEvents lets the label repaint during
    ''' long loops such as the player import.
    ''' </summary>
    Public Sub status(ByVal text As String)
        Try

            stat.Text = text
            log(text)
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btn_savelogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_savelogin.Click
        ' Both fields must be non-empty. The table is emptied first, so personal holds at most one
        ' row, the row startup reads.
        If txt_username.Text.Length > 0 And txt_password.Text.Length > 0 Then
            db.sendsql("delete from personal")
            ' Each single quote is doubled before being placed in the SQL text: "a'b" is stored as
            ' written via the literal 'a''b'.
            db.sendsql("insert into personal (uname,pword) values('" & Replace(txt_username.Text, "'", "''") & "','" & Replace(txt_password.Text, "'", "''") & "')")
            status("credentials stored")
            ' Saving credentials sets the full license and clears the red marking that startup
            ' puts on the login group.
            license = enum_license.full
            grp_login.BackColor = Color.Empty
        Else
            MsgBox("no username and/or password given")
        End If

    End Sub

    ''' <summary>
    ''' A DataTable with 19 columns is filled from the weights table and bound to the weight grid.
    ''' The hidden TCh and EXPh values are then shown through the TC and EXP checkbox columns, and
    ''' the widths saved by storegridwidth are restored. grid_storeresize and refreshstop are
    ''' switched off during the rebuild and reset only on the success path.
    ''' </summary>
    Private Sub loadweights()
        Dim rdr As OleDb.OleDbDataReader = Nothing
        Try
            bp("load weight data")
            Dim dset As New DataSet("newDataSet")
            Dim dt As New DataTable("WEIGHTS")

            Dim Position As DataColumn = New DataColumn("Position")
            Dim PosShort As DataColumn = New DataColumn("Position short")
            Dim POS As DataColumn = New DataColumn("POS", GetType(System.Int32))
            Dim VIS As DataColumn = New DataColumn("VIS", GetType(System.Int32))
            Dim INTcol As DataColumn = New DataColumn("INT", GetType(System.Int32))
            Dim FOO As DataColumn = New DataColumn("FOO", GetType(System.Int32))
            Dim CAR As DataColumn = New DataColumn("CAR", GetType(System.Int32))
            Dim TAC As DataColumn = New DataColumn("TAC", GetType(System.Int32))
            Dim BLO As DataColumn = New DataColumn("BLO", GetType(System.Int32))
            Dim PAS As DataColumn = New DataColumn("PAS", GetType(System.Int32))
            Dim CAT As DataColumn = New DataColumn("CAT", GetType(System.Int32))
            Dim KIC As DataColumn = New DataColumn("KIC", GetType(System.Int32))
            Dim PUN As DataColumn = New DataColumn("PUN", GetType(System.Int32))
            Dim SPE As DataColumn = New DataColumn("SPE", GetType(System.Int32))
            Dim STRcol As DataColumn = New DataColumn("STR", GetType(System.Int32))
            Dim AGI As DataColumn = New DataColumn("AGI", GetType(System.Int32))
            Dim PC As DataColumn = New DataColumn("PC", GetType(System.Int32))
            Dim TCh As DataColumn = New DataColumn("TCh", GetType(System.Int32))
            Dim EXPh As DataColumn = New DataColumn("EXPh", GetType(System.Int32))

            Dim myTCcol As New System.Windows.Forms.DataGridViewCheckBoxColumn


            ' The grid columns follow this order. Saved widths are applied by column index, so a
            ' change here shifts which stored width each column gets.
            dt.Columns.AddRange(New DataColumn() {Position, PosShort, POS, VIS, INTcol, FOO, CAR, TAC, BLO, PAS, CAT, KIC, PUN, SPE, STRcol, AGI, PC})
            dt.Columns.AddRange(New DataColumn() {TCh, EXPh})

            dset.Tables.Add(dt)

            ' Rows are ordered by linetype and pos_desc. The divider rows set below depend on this
            ' order.
            rdr = New OleDb.OleDbCommand("select * from weights order by linetype,pos_desc", db.dbconnection) With {.CommandTimeout = 20}.ExecuteReader(CommandBehavior.Default)
            Dim dr As DataRow
            If rdr.HasRows Then
                Do While rdr.Read
                    dr = dt.NewRow
                    dr("Position") = rdr("pos_desc").ToString
                    dr("Position short") = rdr("pos_desc_s").ToString
                    dr("POS") = rdr("sPOS").ToString
                    dr("VIS") = rdr("sVIS").ToString
                    dr("INT") = rdr("sINT").ToString
                    dr("FOO") = rdr("sFOO").ToString
                    dr("CAR") = rdr("sCAR").ToString
                    dr("TAC") = rdr("sTAC").ToString
                    dr("BLO") = rdr("sBLO").ToString
                    dr("PAS") = rdr("sPAS").ToString
                    dr("CAT") = rdr("sCAT").ToString
                    dr("KIC") = rdr("sKIC").ToString
                    dr("PUN") = rdr("sPUN").ToString
                    dr("SPE") = rdr("sSPE").ToString
                    dr("STR") = rdr("sSTR").ToString
                    dr("AGI") = rdr("sAGI").ToString
                    ' The grid column named PC is filled from the sSTA field.
                    dr("PC") = rdr("sSTA").ToString
                    dr("TCh") = rdr("sTC").ToString
                    dr("EXPh") = rdr("sEXP").ToString
                    Application.DoEvents()
                    dt.Rows.Add(dr)
                Loop
            End If
            rdr.Close()
            rdr = Nothing

            Dim col_w As Integer = 30
            ' Setting these before binding keeps column changes during the rebuild from being
            ' stored as widths. An exception after this point leaves both flags at these values.
            grid_storeresize = False
            refreshstop = True
            weight.DataSource = dt
            weight.DataBindings.Clear()

            weight.Columns.Item("TCh").Visible = False
            myTCcol.HeaderText = "TC"
            myTCcol.Name = "TC"
            myTCcol.Resizable = DataGridViewTriState.True
            Try
                ' On a reload the existing TC column is removed so it is not added twice. When no
                ' such column exists, the lookup's exception is swallowed and the new column is
                ' simply added.
                If weight.Columns.Item("TC").Index > -1 Then
                    weight.Columns.Remove("TC")
                End If
            Catch ex As Exception

            End Try
            weight.Columns.Add(myTCcol)

            weight.Columns.Item("EXPh").Visible = False
            Dim myEXPcol As New System.Windows.Forms.DataGridViewCheckBoxColumn
            myEXPcol.HeaderText = "EXP"
            myEXPcol.Name = "EXP"
            myEXPcol.Resizable = DataGridViewTriState.True
            Try
                If weight.Columns.Item("EXP").Index > -1 Then
                    weight.Columns.Remove("EXP")
                End If
            Catch ex As Exception

            End Try
            weight.Columns.Add(myEXPcol)

            Dim i = 0
            For i = 0 To weight.RowCount - 1
                ' The hidden column's text "1" ticks the checkbox. Any other value, including
                ' empty, clears it.
                If weight.Rows(i).Cells("TCh").FormattedValue.ToString = "1" Then
                    weight.Rows(i).Cells("TC").Value = True
                Else
                    weight.Rows(i).Cells("TC").Value = False
                End If
                If weight.Rows(i).Cells("EXPh").FormattedValue.ToString = "1" Then
                    weight.Rows(i).Cells("EXP").Value = True
                Else
                    weight.Rows(i).Cells("EXP").Value = False
                End If
            Next

            Dim w_arr() As Integer = readgridwidth("weight")
            ' Widths are used only when more than one was stored. A saved width for a column index
            ' beyond the array raises an exception, which the inner catch reports before moving on
            ' to the next column.
            If w_arr.Length > 1 Then
                Try
                    Dim k As Integer
                    For k = 0 To weight.ColumnCount - 1
                        Try
                            weight.Columns(k).Width = w_arr(k)
                        Catch ex As Exception
                            status("weight inner catch" & ex.Message)
                        End Try
                    Next
                Catch ex As Exception
                    status("weight outer catch" & ex.Message)
                End Try
            Else
                ' Default widths cover every visible column except EXP, which keeps the grid's
                ' default width.
                weight.Columns.Item("Position").Width = 160
                weight.Columns.Item("Position short").Width = 50
                weight.Columns.Item("POS").Width = col_w
                weight.Columns.Item("VIS").Width = col_w
                weight.Columns.Item("INT").Width = col_w
                weight.Columns.Item("FOO").Width = col_w
                weight.Columns.Item("CAR").Width = col_w
                weight.Columns.Item("TAC").Width = col_w
                weight.Columns.Item("BLO").Width = col_w
                weight.Columns.Item("PAS").Width = col_w
                weight.Columns.Item("CAT").Width = col_w
                weight.Columns.Item("KIC").Width = col_w
                weight.Columns.Item("PUN").Width = col_w
                weight.Columns.Item("SPE").Width = col_w
                weight.Columns.Item("STR").Width = col_w
                weight.Columns.Item("AGI").Width = col_w
                weight.Columns.Item("PC").Width = col_w
                weight.Columns.Item("TC").Width = col_w
            End If
            ' These dividers need at least 16 rows. With fewer, an exception sends control to the
            ' outer catch.
            weight.Rows(7).DividerHeight = 2
            weight.Rows(15).DividerHeight = 2
            weight.Columns.Item("Position short").DividerWidth = 2

            Dim j As Integer = 0
            For j = 0 To weight.Columns.Count - 1
                ' Sorting is disabled so the query's row order, which the dividers rely on, cannot
                ' be changed by clicking a header.
                weight.Columns(j).SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            weight.RowHeadersVisible = False
            ' The two position columns are frozen so they stay visible while scrolling across the
            ' weight columns.
            weight.Columns.Item("Position").Frozen = True
            weight.Columns.Item("Position short").Frozen = True

            status("weight data loaded")
            grid_storeresize = True
            refreshstop = False
        Catch ex As Exception
            ' rdr is set to Nothing after its normal close, so only a reader still open when the
            ' exception occurred is closed here.
            If rdr IsNot Nothing Then rdr.Close()
            status("failed loading weight data with " & ex.Message)
        End Try
        bp("")
    End Sub

    Private Sub DownloadRosterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadRosterToolStripMenuItem.Click
        'download team roster
        bp("downloading...")
        ' The True or False result of the import is ignored here, and switchdisplay runs either
        ' way.
        gatherplayers()
        switchdisplay()
        bp("")
    End Sub

End Class
