Imports System.Data.OleDb

''' <summary>
''' Prepares the tables of datarza.mdb and reads single values from them for Form1.
''' </summary>
Module database

    ''' <summary>
    ''' The remark stored for one snapshot (store date in database form), or "" when there is none.
    ''' </summary>
    Public Function get_remark(storedate As String) As String
        ' Set first, so the caller gets "" when no row matches or the query throws before a remark
        ' is read.
        get_remark = ""
        Try
            ' OLE DB binds ? placeholders by position, so the parameter name passed to
            ' AddWithValue is not matched against anything in the SQL.
            Dim mycmd As New OleDbCommand("select remark from rosterrefresh where store_date=?", Form1.db.dbconnection) With {
                .CommandTimeout = 20}
            ' storedate is bound as a String against store_date, which createDB defines as
            ' datetime.
            mycmd.Parameters.AddWithValue("@store_date", storedate)
            Dim mysr As OleDbDataReader = mycmd.ExecuteReader(CommandBehavior.Default)
            ' With several rows for one date the loop keeps overwriting the result, so the last
            ' row read is returned.
            While mysr.Read
                get_remark = mysr.Item("remark").ToString
            End While
            mysr.Close()
        Catch ex As System.Exception
            ' The error goes to the status line and the caller still gets a String: "" or a remark
            ' read before the failure.
            Form1.status("get_remark(" & storedate & ") failed with " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes a number as an SQL numeric literal, with "." whatever the culture.
    ''' </summary>
    Public Function double2dbstring(value As Double) As String
        ' 2.5 gives "2.5" here even where the current culture would write "2,5", which would split
        ' into two values inside SQL text.
        Return value.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Creates every table and column the studio reads or writes. False when one of them is
    ''' still missing afterwards.
    ''' </summary>
    Public Function createDB() As Boolean
        ' Each entry is {table, column, type}; checkDBrow is called with them as column, table,
        ' type.
        Dim columns As New List(Of Object()) From {
            New Object() {"personal", "uname", DS.dbtypes.varchar_50}, New Object() {"personal", "pword", DS.dbtypes.varchar_50},
            New Object() {"settings", "forceinsecure", DS.dbtypes.int},
            New Object() {"stadium", "s_order", DS.dbtypes.int}, New Object() {"stadium", "s_side", DS.dbtypes.varchar_10},
            New Object() {"stadium", "s_seat", DS.dbtypes.int}, New Object() {"stadium", "s_exec", DS.dbtypes.int}, New Object() {"stadium", "s_vip", DS.dbtypes.int},
            New Object() {"rosterrefresh", "store_date", DS.dbtypes.datetime}, New Object() {"rosterrefresh", "remark", DS.dbtypes.memo},
            New Object() {"roster", "giid", DS.dbtypes.int}, New Object() {"roster", "name", DS.dbtypes.varchar_100},
            New Object() {"roster", "age", DS.dbtypes.int}, New Object() {"roster", "storedate", DS.dbtypes.datetime},
            New Object() {"roster", "natPos", DS.dbtypes.varchar_50}}
        ' Adds 21 float columns named sk_ plus the short name, sk_pos through sk_mor.
        For Each skill As String In {"pos", "vis", "int", "foo", "car", "tac", "blo", "pas", "cat", "kic", "pun", "spe", "str", "agi", "sta", "tal", "rat", "exp", "tc", "tw", "mor"}
            columns.Add(New Object() {"roster", "sk_" & skill, DS.dbtypes.float})
        Next
        For Each intcolumn As String In {"wwage", "injurydays", "willretire", "estwage", "academy", "contractends", "franchise"}
            columns.Add(New Object() {"roster", intcolumn, DS.dbtypes.int})
        Next
        For Each textcolumn As String In {"spe_cap", "str_cap", "agi_cap", "poschange_til"}
            columns.Add(New Object() {"roster", textcolumn, DS.dbtypes.varchar_50})
        Next
        columns.Add(New Object() {"gridwidth", "gname", DS.dbtypes.varchar_50})
        columns.Add(New Object() {"gridwidth", "gwidth", DS.dbtypes.memo})
        columns.Add(New Object() {"weights", "pos_desc", DS.dbtypes.varchar_50})
        columns.Add(New Object() {"weights", "pos_desc_s", DS.dbtypes.varchar_10})
        columns.Add(New Object() {"weights", "linetype", DS.dbtypes.int})
        ' Yields the 17 integer columns sPOS to sEXP, the same set storeweight updates and
        ' checkweights inserts, in the order the insert binds them.
        For Each weight As String In {"POS", "VIS", "INT", "FOO", "CAR", "TAC", "BLO", "PAS", "CAT", "KIC", "PUN", "SPE", "STR", "AGI", "STA", "TC", "EXP"}
            columns.Add(New Object() {"weights", "s" & weight, DS.dbtypes.int})
        Next
        ' One int column; storeweight keeps it at a single row holding 1 after each successful
        ' save.
        columns.Add(New Object() {"changedweight", "changed", DS.dbtypes.int})
        columns.Add(New Object() {"plannedPos", "pp_giid", DS.dbtypes.int})
        columns.Add(New Object() {"plannedPos", "planPos", DS.dbtypes.varchar_50})
        columns.Add(New Object() {"plannedPos", "planMode", DS.dbtypes.varchar_50})
        columns.Add(New Object() {"styles", "stylename", DS.dbtypes.varchar_50})
        columns.Add(New Object() {"styles", "colorcode", DS.dbtypes.varchar_50})

        ' Checked in list order; the first column reported missing is logged and ends the call
        ' with False, so the entries after it are not checked in that call.
        For Each c As Object() In columns
            If Not Form1.db.checkDBrow(c(1), c(0), c(2)) Then
                Form1.log("createDB: " & c(0) & "." & c(1) & " is missing")
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Inserts each of the 20 positions that the weights table lacks, with default weights in the
    ''' order POS VIS INT FOO CAR TAC BLO PAS CAT KIC PUN SPE STR AGI STA TC EXP, and its linetype.
    ''' </summary>
    Public Sub checkweights()
        ' Each entry is {short code, long name, linetype, weights}; the 17 weights bind to the
        ' insert by position, so their order must stay POS to EXP as in the insert's column list.
        Dim positions As Object()() = {
            New Object() {"QB", "Quarterback", linetypes.offense, New Integer() {60, 90, 90, 40, 0, 0, 0, 100, 0, 0, 0, 20, 20, 40, 30, 1, 1}},
            New Object() {"RB", "Runningback", linetypes.offense, New Integer() {30, 60, 40, 70, 100, 0, 20, 0, 40, 0, 0, 80, 50, 80, 60, 1, 1}},
            New Object() {"FB", "Fullback", linetypes.offense, New Integer() {40, 30, 40, 50, 60, 0, 90, 0, 30, 0, 0, 40, 90, 40, 60, 1, 1}},
            New Object() {"WR", "Wide Receiver", linetypes.offense, New Integer() {40, 70, 40, 60, 40, 0, 10, 0, 100, 0, 0, 90, 20, 80, 50, 1, 1}},
            New Object() {"TE", "Tight End", linetypes.offense, New Integer() {40, 50, 40, 40, 30, 0, 70, 0, 80, 0, 0, 50, 70, 40, 50, 1, 1}},
            New Object() {"OT", "Offensive Tackle", linetypes.offense, New Integer() {60, 20, 40, 70, 0, 0, 100, 0, 0, 0, 0, 20, 90, 40, 50, 1, 1}},
            New Object() {"OG", "Offensive Guard", linetypes.offense, New Integer() {60, 20, 40, 60, 0, 0, 100, 0, 0, 0, 0, 10, 100, 30, 50, 1, 1}},
            New Object() {"OC", "Offensive Center", linetypes.offense, New Integer() {60, 40, 70, 50, 0, 0, 100, 0, 0, 0, 0, 10, 90, 30, 50, 1, 1}},
            New Object() {"NT", "Nose Tackle", linetypes.defense, New Integer() {50, 20, 30, 60, 0, 90, 40, 0, 0, 0, 0, 10, 100, 30, 50, 1, 1}},
            New Object() {"DT", "Defensive Tackle", linetypes.defense, New Integer() {50, 30, 30, 60, 0, 100, 30, 0, 0, 0, 0, 30, 90, 40, 50, 1, 1}},
            New Object() {"DE", "Defensive End", linetypes.defense, New Integer() {50, 40, 30, 60, 0, 100, 20, 0, 0, 0, 0, 60, 70, 60, 50, 1, 1}},
            New Object() {"MLB", "Middle Linebacker", linetypes.defense, New Integer() {80, 70, 70, 50, 0, 100, 10, 0, 10, 0, 0, 50, 60, 50, 60, 1, 1}},
            New Object() {"OLB", "Outside Linebacker", linetypes.defense, New Integer() {70, 60, 50, 60, 0, 90, 10, 0, 20, 0, 0, 70, 50, 60, 60, 1, 1}},
            New Object() {"CB", "Cornerback", linetypes.defense, New Integer() {70, 80, 50, 60, 0, 60, 0, 0, 50, 0, 0, 100, 20, 80, 60, 1, 1}},
            New Object() {"SS", "Strong Safety", linetypes.defense, New Integer() {80, 70, 60, 50, 0, 80, 0, 0, 40, 0, 0, 70, 50, 60, 60, 1, 1}},
            New Object() {"FS", "Free Safety", linetypes.defense, New Integer() {80, 90, 70, 50, 0, 60, 0, 0, 50, 0, 0, 80, 30, 70, 60, 1, 1}},
            New Object() {"K", "Kicker", linetypes.special_team, New Integer() {0, 10, 20, 20, 0, 0, 0, 0, 0, 100, 0, 0, 30, 0, 10, 0, 1}},
            New Object() {"P", "Punter", linetypes.special_team, New Integer() {0, 10, 20, 20, 0, 0, 0, 0, 0, 0, 100, 0, 30, 0, 10, 0, 1}},
            New Object() {"G", "Gunner", linetypes.special_team, New Integer() {30, 40, 20, 40, 0, 80, 20, 0, 0, 0, 0, 100, 40, 60, 60, 0, 1}},
            New Object() {"KR", "Kick Returner", linetypes.special_team, New Integer() {20, 70, 30, 70, 100, 0, 0, 0, 40, 0, 0, 100, 20, 90, 50, 0, 1}}}
        ' One Try wraps the whole loop, so a failed query or insert stops the positions after it
        ' and only the status message reports it.
        Try
            For Each p As Object() In positions
                ' Presence is judged by pos_desc_s alone: a row with a matching short code is kept
                ' unchanged, whatever its long name or weights.
                Dim findcmd As New OleDbCommand("select pos_desc_s from weights where pos_desc_s=?", Form1.db.dbconnection) With {.CommandTimeout = 20}
                findcmd.Parameters.AddWithValue("@pos_desc_s", p(0))
                Dim mysr As OleDbDataReader = findcmd.ExecuteReader(CommandBehavior.Default)
                ' HasRows is read before Close, since only whether a row exists matters here.
                Dim found As Boolean = mysr.HasRows
                mysr.Close()
                If Not found Then
                    ' 20 placeholders: code, long name and linetype, then 17 for sPOS to sEXP in
                    ' order.
                    Dim insertcmd As New OleDbCommand("insert into weights (pos_desc_s,pos_desc,linetype,sPOS,sVIS,sINT,sFOO,sCAR,sTAC,sBLO,sPAS,sCAT,sKIC,sPUN,sSPE,sSTR,sAGI,sSTA,sTC,sEXP) values(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)", Form1.db.dbconnection) With {.CommandTimeout = 20}
                    insertcmd.Parameters.AddWithValue("@pos_desc_s", p(0))
                    insertcmd.Parameters.AddWithValue("@pos_desc", p(1))
                    ' CInt turns the linetypes member into its number, as linetype is an int
                    ' column.
                    insertcmd.Parameters.AddWithValue("@linetype", CInt(p(2)))
                    ' Each weight is added under the same name, which OLE DB accepts since only
                    ' the order of addition counts.
                    For Each w As Integer In CType(p(3), Integer())
                        insertcmd.Parameters.AddWithValue("@weight", w)
                    Next
                    insertcmd.ExecuteNonQuery()
                    Form1.status("added weights for " & p(1))
                End If
            Next
        Catch ex As System.Exception
            Form1.status("checkweights failed with " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the stored colours back on the labels of the "set" buttons and the stored settings on
    ''' the three checkboxes. A missing styles row is created from what the label or box holds: a
    ''' font_* row from the label's text colour, a table_* row from the grids' cell colour.
    ''' </summary>
    Public Sub readstyles()
        ' Keys are the styletypes names as text plus three plain keys for the checkboxes, each
        ' paired with the control that shows it; the key is also the stylename in the table.
        Dim styles As New Dictionary(Of String, Control) From {
            {styletypes.backcolor_skillchange.ToString, Form1.lbl_changedskill}, {styletypes.backcolor_injured.ToString, Form1.lbl_injury},
            {styletypes.font_cappedskill.ToString, Form1.lbl_skillcap}, {styletypes.backcolor_topskill.ToString, Form1.lbl_topvalue},
            {styletypes.font_skillchange.ToString, Form1.lbl_font_changedskill}, {styletypes.font_injured.ToString, Form1.lbl_fontinjured},
            {styletypes.font_topskill.ToString, Form1.lbl_fonttopvalue}, {styletypes.table_roster.ToString, Form1.lbl_tableroster},
            {styletypes.table_weightedpositions.ToString, Form1.lbl_tablewpos}, {styletypes.table_skillweights.ToString, Form1.lbl_tableweights},
            {styletypes.backcolor_cappedskill.ToString, Form1.lbl_bgskillcap}, {styletypes.backcolor_retire.ToString, Form1.lbl_bgretire},
            {styletypes.font_retire.ToString, Form1.lbl_fontretire}, {styletypes.table_training.ToString, Form1.lbl_tabletraining},
            {styletypes.backcolor_canpopup.ToString, Form1.lbl_bg_canpopup}, {styletypes.font_canpopup.ToString, Form1.lbl_font_canpopup},
            {"color_on_popup", Form1.chk_coloronpopup}, {"no_decimals", Form1.chk_nodecimals}, {"intelligentdisplay", Form1.chk_intelligentdisplay}}
        Try
            For Each style As KeyValuePair(Of String, Control) In styles
                ' TryCast returns Nothing for labels, which is how a colour entry is told apart
                ' from a checkbox entry.
                Dim box As CheckBox = TryCast(style.Value, CheckBox)
                ' The fallback used when no row exists: for a label, a font_ key takes its
                ' ForeColor, a table_ key takes SystemColors.Window and any other key its
                ' BackColor, stored as the ARGB integer in decimal text, so opaque white becomes
                ' "-1"; a checkbox gives "1" or "0".
                Dim value As String = If(box Is Nothing, If(style.Key.StartsWith("font_"), style.Value.ForeColor, If(style.Key.StartsWith("table_"), SystemColors.Window, style.Value.BackColor)).ToArgb.ToString, If(box.Checked, "1", "0"))
                Dim findcmd As New OleDbCommand("select colorcode from styles where stylename=?", Form1.db.dbconnection) With {.CommandTimeout = 20}
                findcmd.Parameters.AddWithValue("@stylename", style.Key)
                Dim mysr As OleDbDataReader = findcmd.ExecuteReader(CommandBehavior.Default)
                ' Read rather than HasRows, as the stored text is needed; with several rows for
                ' one name the first one read is used.
                Dim found As Boolean = mysr.Read
                If found Then value = mysr.Item("colorcode").ToString
                mysr.Close()
                ' Only a missing row is inserted, with the fallback from above, so the control's
                ' current look is what becomes stored for that style.
                If Not found Then
                    Dim insertcmd As New OleDbCommand("insert into styles (stylename,colorcode) values(?,?)", Form1.db.dbconnection) With {.CommandTimeout = 20}
                    insertcmd.Parameters.AddWithValue("@stylename", style.Key)
                    insertcmd.Parameters.AddWithValue("@colorcode", value)
                    insertcmd.ExecuteNonQuery()
                End If
                ' Every colour entry, font_ ones included, is applied to the label's BackColor.
                If box Is Nothing Then
                    ' CInt needs the stored text to be a whole number; other text throws, and the
                    ' Catch ends the loop, leaving later styles unapplied.
                    style.Value.BackColor = Color.FromArgb(CInt(value))
                Else
                    ' Only the exact text "1" checks the box; "0" or any other text clears it.
                    box.Checked = (value = "1")
                End If
            Next
        Catch ex As System.Exception
            Form1.status("readstyles failed with " & ex.Message)
        End Try
    End Sub

End Module
