' Shared helpers for string padding, converting stored timestamps and a fixed wage table, plus
' OleDb readers that fill player, staff and position-weight objects from the tables behind
' Form1.db.dbconnection. Every reader reports a failure through Form1.status instead of raising
' it, so callers get default or partly filled results on error. read_displayfilter loads the
' weights table into the shared Form1.displayfilter array. get_displayfilter reads that array by
' full position name, so it must run only after read_displayfilter has filled it. The readers call
' Application.DoEvents inside their loops so the form keeps handling messages while rows are read.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.OleDb

Module tools

    ''' <summary>
    ''' Left-pads with "0" until the string reaches len characters, e.g. ("42", 5) gives "00042"; a
    ''' string already len or longer is returned unchanged.
    ''' </summary>
    Public Function fillzero(instring As String, len As Integer) As String
        Try
            fillzero = instring
            While instring.Length < len
                instring = "0" + instring
            End While
            fillzero = instring

        Catch ex As System.Exception
            fillzero = instring
        End Try
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the largest of the ten values, starting from 0, so if every value is zero or
    ''' negative the result is 0 rather than the largest negative.
    ''' </summary>
    Public Function get_highest(ByVal s_pos As Integer, ByVal s_vis As Integer, ByVal s_foo As Integer, ByVal s_car As Integer, ByVal s_tac As Integer, ByVal s_blo As Integer, ByVal s_cat As Integer, ByVal s_pas As Integer, ByVal s_kic As Integer, ByVal s_pun As Integer) As Integer
        get_highest = 0
        If s_pos > get_highest Then get_highest = s_pos
        If s_vis > get_highest Then get_highest = s_vis
        If s_foo > get_highest Then get_highest = s_foo
        If s_car > get_highest Then get_highest = s_car
        If s_tac > get_highest Then get_highest = s_tac
        If s_blo > get_highest Then get_highest = s_blo
        If s_cat > get_highest Then get_highest = s_cat
        If s_pas > get_highest Then get_highest = s_pas
        If s_kic > get_highest Then get_highest = s_kic
        If s_pun > get_highest Then get_highest = s_pun
    End Function

    ''' <summary>
    ''' The values are not consecutive: stars is 4, not 3, so code that stores or compares these
    ''' numbers must use 4.
    ''' </summary>
    Public Enum displaymode
        absolute = 0
        percentage_in_roster = 1
        percentage_absolute = 2
        stars = 4
    End Enum

    Enum linetypes
        offense = 1
        defense = 2
        special_team = 3
    End Enum

    Enum styletypes
        font_injured = 1
        font_topskill = 2
        font_cappedskill = 3
        font_retire = 4
        font_skillchange = 5
        table_roster = 6
        table_weightedpositions = 7
        table_skillweights = 8
        backcolor_injured = 9
        backcolor_topskill = 10
        backcolor_cappedskill = 11
        backcolor_retire = 12
        backcolor_skillchange = 13
        table_training = 14
        backcolor_canpopup = 15
        font_canpopup = 16
    End Enum

    ''' <summary>
    ''' Fixed lookup from skill level to an amount, e.g. level 10 gives 9000; any level outside 1 to
    ''' 20, including 0 or negatives, gives 0.
    ''' </summary>
    Function get_wageestimation(ByVal skilllevel As Integer) As Integer
        Select Case skilllevel
            Case 1
                Return (500)
            Case 2
                Return (800)
            Case 3
                Return (900)
            Case 4
                Return (1300)
            Case 5
                Return (2400)
            Case 6
                Return (2700)
            Case 7
                Return (3200)
            Case 8
                Return (4800)
            Case 9
                Return (6600)
            Case 10
                Return (9000)
            Case 11
                Return (13000)
            Case 12
                Return (17100)
            Case 13
                Return (22300)
            Case 14
                Return (28900)
            Case 15
                Return (37300)
            Case 16
                Return (46800)
            Case 17
                Return (57800)
            Case 18
                Return (70600)
            Case 19
                Return (85400)
            Case 20
                Return (102200)
            Case Else
                Return (0)
        End Select
    End Function

    ''' <summary>
    ''' Strips colons, dashes and spaces, so a "dddd-dd-dd dd:dd:dd" timestamp becomes a 14-digit
    ''' string; storedate_tohuman reverses this.
    ''' </summary>
    Public Function storedate_todb(storedate As String) As String
        storedate = storedate.Replace(":", "")
        storedate = storedate.Replace("-", "")
        storedate = storedate.Replace(" ", "")
        Return (storedate)
    End Function
    ''' <summary>
    ''' Rebuilds "dddd-dd-dd dd:dd:dd" from fixed offsets 0, 4, 6, 8, 10 and 12, so a non-empty
    ''' input needs at least 14 characters or Substring throws; an empty input gives an empty
    ''' result.
    ''' </summary>
    Public Function storedate_tohuman(storedate As String) As String
        If storedate.Length > 0 Then
            Return (storedate.Substring(0, 4) + "-" + storedate.Substring(4, 2) + "-" + storedate.Substring(6, 2) + " " +
                    storedate.Substring(8, 2) + ":" + storedate.Substring(10, 2) + ":" + storedate.Substring(12, 2))
        Else
            Return ("")
        End If
    End Function

    ''' <summary>
    ''' True only when the first row of changedweight has "1" in its changed column; no rows or a
    ''' failed query leave the result False.
    ''' </summary>
    Public Function need_to_send_weights() As Boolean
        need_to_send_weights = False
        Try
            Dim mysr As OleDb.OleDbDataReader = (New OleDbCommand("select top 1 * from changedweight", Form1.db.dbconnection) With {
                .CommandTimeout = 20}).ExecuteReader(CommandBehavior.SingleRow)
            If mysr.HasRows Then
                While mysr.Read
                    If mysr.Item("changed").ToString = "1" Then need_to_send_weights = True
                End While
            End If
            mysr.Close()
            mysr = Nothing
        Catch esql As System.Exception
            Form1.status("need_to_send_weights failes with " & esql.Message)

        End Try
        Exit Function
    End Function


    ''' <summary>
    ''' Fills thisplayer and natpos from the roster row that matches the player's id and storedate;
    ''' with no matching row, both are left as they were.
    ''' </summary>
    Public Sub getplayervalues(ByRef thisplayer As RZAplayer, ByRef natpos As String, ByVal storedate As String)
        Dim mysr As OleDb.OleDbDataReader = Nothing
        Try
            Dim mycmd As New OleDbCommand("select * from roster where giid=? and storedate=?", Form1.db.dbconnection) With {
                .CommandTimeout = 20}
            ' OleDb binds "?" placeholders by position and ignores the parameter names, so these
            ' two AddWithValue calls must stay in the same order as giid and storedate in the SQL.
            mycmd.Parameters.AddWithValue("@giid", thisplayer.id)
            ' A Nothing storedate is sent as an empty string, which matches only rows whose
            ' storedate is empty.
            mycmd.Parameters.AddWithValue("@storedate", If(storedate, ""))
            mysr = mycmd.ExecuteReader(CommandBehavior.SingleRow)
            If mysr.HasRows Then
                While mysr.Read
                    thisplayer.name = mysr.Item("name").ToString
                    natpos = mysr.Item("natPos").ToString
                    ' CDbl and CInt parse the text with the current culture; a value that fails to
                    ' convert jumps to the Catch, leaving the fields assigned so far already set
                    ' on thisplayer.
                    thisplayer.sk_rating = CDbl(mysr.Item("sk_RAT").ToString)
                    thisplayer.age = CInt(mysr.Item("age").ToString())
                    thisplayer.sk_positioning = CDbl(mysr.Item("sk_POS").ToString)
                    thisplayer.sk_vision = CDbl(mysr.Item("sk_VIS").ToString)
                    thisplayer.sk_intelligence = CDbl(mysr.Item("sk_INT").ToString)
                    thisplayer.sk_footwork = CDbl(mysr.Item("sk_FOO").ToString)
                    thisplayer.sk_carrying = CDbl(mysr.Item("sk_CAR").ToString)
                    thisplayer.sk_tackling = CDbl(mysr.Item("sk_TAC").ToString)
                    thisplayer.sk_blocking = CDbl(mysr.Item("sk_BLO").ToString)
                    thisplayer.sk_passing = CDbl(mysr.Item("sk_PAS").ToString)
                    thisplayer.sk_catching = CDbl(mysr.Item("sk_CAT").ToString)
                    thisplayer.sk_kicking = CDbl(mysr.Item("sk_KIC").ToString)
                    thisplayer.sk_punting = CDbl(mysr.Item("sk_PUN").ToString)
                    thisplayer.sk_speed = CDbl(mysr.Item("sk_SPE").ToString)
                    thisplayer.sk_strength = CDbl(mysr.Item("sk_STR").ToString)
                    thisplayer.sk_agility = CDbl(mysr.Item("sk_AGI").ToString)
                    thisplayer.sk_stamina = CDbl(mysr.Item("sk_STA").ToString)
                    thisplayer.sk_talent = CDbl(mysr.Item("sk_TAL").ToString)
                    thisplayer.sk_experience = CDbl(mysr.Item("sk_EXP").ToString)
                    thisplayer.sk_teamchemistry = CDbl(mysr.Item("sk_TC").ToString)
                    thisplayer.sk_teamwork = CDbl(mysr.Item("sk_TW").ToString)
                    thisplayer.sk_weekly_wage = CInt(mysr.Item("wwage").ToString)
                    thisplayer.injured_days_left = CInt(mysr.Item("injurydays").ToString)
                    thisplayer.sk_morale = CDbl(mysr.Item("sk_mor").ToString)
                    ' Lets the form handle pending messages during the read loop.
                    Application.DoEvents()
                End While
            End If
            mysr.Close()
            mysr = Nothing
        Catch esql As System.Exception
            If mysr IsNot Nothing Then mysr.Close()
            Form1.status("getplayervalues(" + storedate + ") failed with " & esql.Message)
        End Try
        Exit Sub
    End Sub
    ''' <summary>
    ''' Same query as getplayervalues, but copies only the name and natpos, leaving every skill
    ''' field on thisplayer untouched.
    ''' </summary>
    Public Sub getplayervalues_tr(ByRef thisplayer As RZAplayer, ByRef natpos As String, ByVal storedate As String)
        Try
            Dim mycmd As New OleDbCommand("select * from roster where giid=? and storedate=?", Form1.db.dbconnection) With {
                .CommandTimeout = 20}
            mycmd.Parameters.AddWithValue("@giid", thisplayer.id)
            mycmd.Parameters.AddWithValue("@storedate", If(storedate, ""))
            Dim mysr As OleDb.OleDbDataReader = mycmd.ExecuteReader(CommandBehavior.SingleRow)
            If mysr.HasRows Then
                While mysr.Read
                    thisplayer.name = mysr.Item("name").ToString
                    natpos = mysr.Item("natPos").ToString
                    Application.DoEvents()
                End While
            End If
            mysr.Close()
            mysr = Nothing
        Catch esql As System.Exception
            Form1.status("getplayervalues(" + storedate + ") failed with " & esql.Message)
        End Try
        Exit Sub
    End Sub
    ''' <summary>
    ''' Finds the decimal separator used by the current culture.
    ''' </summary>
    Public Function GetSystemDecimalSep() As String
        ' Val always parses "1.00" with a period, giving 1; FormatNumber then formats it with two
        ' decimals in the current culture, and Mid takes the 1-based second character, e.g. "1,00"
        ' gives ",".
        Dim DecimalChar As String = Mid(FormatNumber(Val("1.00"), 2, , , True), 2, 1)
        Return DecimalChar
    End Function

    ''' <summary>
    ''' Returns the larger of the two values, keeping highest on a tie, so it can be used in a loop
    ''' that carries a running maximum.
    ''' </summary>
    Function checkhigher(highest As Integer, invalue As Integer) As Integer
        Try
            If invalue > highest Then Return (invalue) Else Return (highest)
        Catch ex As System.Exception
            Form1.status("checkhigher failed with " & ex.Message)
            Return (highest)
        End Try
        Exit Function
    End Function

    ''' <summary>
    ''' Builds a GI_staff from the staff table by matching each row's stafftype text to one field;
    ''' the result is returned even after an error, with any fields not yet set left at their
    ''' defaults.
    ''' </summary>
    Public Function getstaffvalues() As GI_staff
        Dim res As New GI_staff
        Dim mysr As OleDb.OleDbDataReader = Nothing
        Try
            mysr = (New OleDbCommand("select * from staff", Form1.db.dbconnection) With {
                .CommandTimeout = 20}).ExecuteReader(CommandBehavior.Default)
            If mysr.HasRows Then
                While mysr.Read
                    Dim thistype As String = mysr.Item("stafftype").ToString
                    ' The match is exact and case-sensitive; rows with any other type are skipped,
                    ' and when two rows have the same type, the later row overwrites the earlier
                    ' one.
                    Select Case thistype
                        Case "offense"
                            res.coach_attacking = CInt(mysr.Item("stafflevel").ToString())
                        Case "defense"
                            res.coach_defending = CInt(mysr.Item("stafflevel").ToString())
                        Case "tactic"
                            res.coach_tactical = CInt(mysr.Item("stafflevel").ToString())
                        Case "kicking"
                            res.coach_kicking = CInt(mysr.Item("stafflevel").ToString())
                        Case "fitness"
                            res.coach_fitness = CInt(mysr.Item("stafflevel").ToString())
                        Case "doctors"
                            res.doctors = CInt(mysr.Item("stafflevel").ToString())
                    End Select
                    Application.DoEvents()
                End While
            End If
            mysr.Close()
            mysr = Nothing
            Return (res)
        Catch esql As System.Exception
            If mysr IsNot Nothing Then mysr.Close()
            Form1.status("getstaffvalues failed with " & esql.Message)
            Return (res)
        End Try

    End Function
    ''' <summary>
    ''' Pads to at least two characters, e.g. 7 gives "07"; a negative such as -5 is already two
    ''' characters and is not padded.
    ''' </summary>
    Public Function sl_norm(ByVal inskill As Integer) As String
        sl_norm = inskill.ToString
        While sl_norm.Length < 2
            sl_norm = "0" & sl_norm
        End While

    End Function

    ''' <summary>
    ''' Rebuilds every slot of Form1.displayfilter, then copies each position's weights from the
    ''' weights table into the slot whose short code matches that row's pos_desc_s.
    ''' </summary>
    Public Sub read_displayfilter()
        Dim ctr As Integer = 0
        Dim mysr As OleDb.OleDbDataReader = Nothing
        Try
            ' Fresh objects replace any values from an earlier load, so a position with no row in
            ' weights ends up with default weights, not stale ones.
            For ctr = 0 To Form1.displayfilter.Length - 1
                Form1.displayfilter(ctr) = New positionskills
            Next
            ' Slots 0 to 20 get fixed short codes, which assumes the array holds at least 21
            ' entries; these codes are the only key the loop below uses to match rows.
            Form1.displayfilter(0).skillshort = "QB"
            Form1.displayfilter(1).skillshort = "WR"
            Form1.displayfilter(2).skillshort = "TE"
            Form1.displayfilter(3).skillshort = "RB"
            Form1.displayfilter(4).skillshort = "FB"
            Form1.displayfilter(5).skillshort = "OT"
            Form1.displayfilter(6).skillshort = "OG"
            Form1.displayfilter(7).skillshort = "OC"
            Form1.displayfilter(8).skillshort = "NT"
            Form1.displayfilter(9).skillshort = "DT"
            Form1.displayfilter(10).skillshort = "DE"
            Form1.displayfilter(11).skillshort = "MLB"
            Form1.displayfilter(12).skillshort = "OLB"
            Form1.displayfilter(13).skillshort = "CB"
            Form1.displayfilter(14).skillshort = "FS"
            Form1.displayfilter(15).skillshort = "SS"
            Form1.displayfilter(16).skillshort = "K"
            Form1.displayfilter(17).skillshort = "P"
            Form1.displayfilter(18).skillshort = "G"
            Form1.displayfilter(19).skillshort = "KR"
            Form1.displayfilter(20).skillshort = "STCB"

            mysr = (New OleDbCommand("select * from weights", Form1.db.dbconnection) With {
                .CommandTimeout = 20}).ExecuteReader(CommandBehavior.Default)
            If mysr.HasRows Then
                While mysr.Read
                    For ctr = 0 To Form1.displayfilter.Length - 1
                        ' The short code is compared exactly, so a weights row whose pos_desc_s
                        ' matches none of the 21 codes is ignored.
                        If mysr.Item("pos_desc_s").ToString = Form1.displayfilter(ctr).skillshort Then
                            ' skillname is set from pos_desc here, and get_displayfilter later
                            ' matches on that full name, not on the short code.
                            Form1.displayfilter(ctr).skillname = CStr(mysr.Item("pos_desc"))
                            Form1.displayfilter(ctr).skillshort = CStr(mysr.Item("pos_desc_s"))
                            Form1.displayfilter(ctr).tpos = CInt(mysr.Item("spos"))
                            Form1.displayfilter(ctr).tvis = CInt(mysr.Item("svis"))
                            Form1.displayfilter(ctr).tint = CInt(mysr.Item("sint"))
                            Form1.displayfilter(ctr).tfoo = CInt(mysr.Item("sfoo"))
                            Form1.displayfilter(ctr).tcar = CInt(mysr.Item("scar"))
                            Form1.displayfilter(ctr).ttac = CInt(mysr.Item("stac"))
                            Form1.displayfilter(ctr).tblo = CInt(mysr.Item("sblo"))
                            Form1.displayfilter(ctr).tcat = CInt(mysr.Item("scat"))
                            Form1.displayfilter(ctr).tpas = CInt(mysr.Item("spas"))
                            Form1.displayfilter(ctr).tkic = CInt(mysr.Item("skic"))
                            Form1.displayfilter(ctr).tpun = CInt(mysr.Item("spun"))
                            Form1.displayfilter(ctr).tspe = CInt(mysr.Item("sspe"))
                            Form1.displayfilter(ctr).tstr = CInt(mysr.Item("sstr"))
                            Form1.displayfilter(ctr).tagi = CInt(mysr.Item("sagi"))
                            Form1.displayfilter(ctr).tsta = CInt(mysr.Item("ssta"))
                            Form1.status("set displayfilter for " & Form1.displayfilter(ctr).skillname)
                        End If
                    Next
                    Application.DoEvents()
                End While
            End If
            mysr.Close()
            mysr = Nothing
            Form1.status("loading display filter")
        Catch esql As System.Exception
            If mysr IsNot Nothing Then mysr.Close()
            Form1.status("read_displayfilter() failed with " & esql.Message)
        End Try
        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns a copy of the loaded weights for a full position name; if no slot matches, the
    ''' result is a new positionskills with default values.
    ''' </summary>
    Public Function get_displayfilter(long_position As String) As positionskills
        Dim thispos As New positionskills
        Dim actpos As Integer = 0

        ' Turns abbreviated labels into the full names expected in skillname, e.g. "Def. End"
        ' becomes "Defensive End" before the search.
        If long_position = "Off. Tackle" Then long_position = "Offensive Tackle"
        If long_position = "Off. Guard" Then long_position = "Offensive Guard"
        If long_position = "Off. Center" Then long_position = "Offensive Center"
        If long_position = "Def. Tackle" Then long_position = "Defensive Tackle"
        If long_position = "Def. End" Then long_position = "Defensive End"
        If long_position = "Mid. Linebacker" Then long_position = "Middle Linebacker"
        If long_position = "Out. Linebacker" Then long_position = "Outside Linebacker"
        If long_position = "ST Cornerback" Then long_position = "Special Team Cornerback"

        ' The loop does not stop at the first match, so if several slots have the same skillname,
        ' the last one found is the one copied.
        For actpos = 0 To Form1.displayfilter.Length - 1
            If long_position = Form1.displayfilter(actpos).skillname Then
                thispos.skillname = Form1.displayfilter(actpos).skillname
                thispos.skillshort = Form1.displayfilter(actpos).skillshort
                thispos.tpos = Form1.displayfilter(actpos).tpos
                thispos.tvis = Form1.displayfilter(actpos).tvis
                thispos.tint = Form1.displayfilter(actpos).tint
                thispos.tfoo = Form1.displayfilter(actpos).tfoo
                thispos.tcar = Form1.displayfilter(actpos).tcar
                thispos.ttac = Form1.displayfilter(actpos).ttac
                thispos.tblo = Form1.displayfilter(actpos).tblo
                thispos.tcat = Form1.displayfilter(actpos).tcat
                thispos.tpas = Form1.displayfilter(actpos).tpas
                thispos.tkic = Form1.displayfilter(actpos).tkic
                thispos.tpun = Form1.displayfilter(actpos).tpun
                thispos.tspe = Form1.displayfilter(actpos).tspe
                thispos.tstr = Form1.displayfilter(actpos).tstr
                thispos.tagi = Form1.displayfilter(actpos).tagi
                thispos.tsta = Form1.displayfilter(actpos).tsta
            End If
        Next
        ' Fields are copied one by one into a new object, so changing the returned value does not
        ' change Form1.displayfilter.
        get_displayfilter = thispos
        Exit Function
    End Function

End Module
