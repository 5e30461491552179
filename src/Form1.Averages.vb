' Builds two one-row summary grids of roster averages for the newest stored snapshot. loadaverage
' averages the rows with academy=0 into grid_average and then calls loadaverage_ya, which repeats
' the same steps for academy=1 into grid_average_ya. Each method looks up the newest store_date in
' rosterrefresh, converts it with tools.storedate_todb and passes it as the query's only
' parameter. The position and retirement filters are built as SQL text from four checkboxes that
' both grids share. Results are rounded to one decimal into a fresh DataTable, bound to the grid,
' and column widths come from readgridwidth or fall back to defaults, while refreshstop and
' grid_storeresize are held around each load and restored on success and in the catch.
Imports System.Data.OleDb
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills grid_average with one row of averages for senior players (academy=0) in the newest
    ''' stored snapshot, then loads the academy grid. All failures are caught at the end, reported
    ''' through status, and the grid is shown again.
    ''' </summary>
    Private Sub loadaverage()
        ' rd is declared outside the Try so the catch can close the roster reader if a step after
        ' opening it throws.
        Dim rd As OleDbDataReader = Nothing
        Try

            ' bp gets a label here and an empty string only on the success path at the end; the
            ' catch does not call bp("").
            bp("load average data")

            ' The grid stays hidden while its DataSource and widths are replaced; both the success
            ' path and the catch make it visible again, so a failed load still leaves it on
            ' screen.
            grid_average.Visible = False

            ' refreshstop stays True for the whole load and is reset to False on success and in
            ' the catch; loadaverage_ya, called at the end, sets it True again for its own load.
            refreshstop = True
            Dim storedate As String = ""

            ' TOP 1 with descending order returns only the newest snapshot date. If rosterrefresh
            ' is empty, storedate stays "" when it is converted.
            Dim dbr As OleDbDataReader = New OleDbCommand("select top 1 store_date from rosterrefresh order by store_date desc", db.dbconnection) With {.CommandTimeout = 20}.ExecuteReader(CommandBehavior.Default)
            ' The While keeps the last value read, which with TOP 1 is the only one.
            If (dbr.HasRows) Then
                While (dbr.Read())
                    storedate = dbr("store_date").ToString()
                End While
            End If
            dbr.Close()
            dbr = Nothing

            ' The converted value is used both as the query parameter and in the status message,
            ' so the status shows the database form of the date rather than the raw store_date
            ' text.
            storedate = tools.storedate_todb(storedate)

            ' The DataSet only holds the table; the grid is bound to the DataTable directly.
            Dim dataset As DataSet = New DataSet("newDataSet")
            Dim datatable As DataTable = New DataTable("KOSTEN")

            ' Every column is Decimal, so the Double results of Round are converted when assigned
            ' to the row.
            Dim ratColumn = New DataColumn("RAT", GetType(Decimal))
            Dim ageColumn = New DataColumn("Age", GetType(Decimal))
            Dim posColumn = New DataColumn("POS", GetType(Decimal))
            Dim visColumn = New DataColumn("VIS", GetType(Decimal))
            Dim intColumn = New DataColumn("INT", GetType(Decimal))
            Dim fooColumn = New DataColumn("FOO", GetType(Decimal))
            Dim carColumn = New DataColumn("CAR", GetType(Decimal))
            Dim tacColumn = New DataColumn("TAC", GetType(Decimal))
            Dim bloColumn = New DataColumn("BLO", GetType(Decimal))
            Dim pasColumn = New DataColumn("PAS", GetType(Decimal))
            Dim catColumn = New DataColumn("CAT", GetType(Decimal))
            Dim kicColumn = New DataColumn("KIC", GetType(Decimal))
            Dim punColumn = New DataColumn("PUN", GetType(Decimal))
            Dim speColumn = New DataColumn("SPE", GetType(Decimal))
            Dim strColumn = New DataColumn("STR", GetType(Decimal))
            Dim agiColumn = New DataColumn("AGI", GetType(Decimal))
            Dim pcColumn = New DataColumn("PC%", GetType(Decimal))
            Dim talColumn = New DataColumn("TAL", GetType(Decimal))
            Dim expColumn = New DataColumn("EXP", GetType(Decimal))
            Dim tcColumn = New DataColumn("TC%", GetType(Decimal))
            Dim twColumn = New DataColumn("TW", GetType(Decimal))
            Dim moralColumn = New DataColumn("MOR%", GetType(Decimal))

            Dim wageColumn = New DataColumn("Wage", GetType(Decimal))
            Dim estwageColumn = New DataColumn("Est.Wage", GetType(Decimal))
            Dim wagesumColumn = New DataColumn("Wage Sum", GetType(Decimal))
            Dim estwagesumColumn = New DataColumn("Est.Wage Sum", GetType(Decimal))


            ' AddRange order fixes the column indexes 0 to 25, which is also the grid's column
            ' order; saved widths are applied by index below, so inserting or reordering a column
            ' shifts which width each column receives.
            datatable.Columns.AddRange(New DataColumn() {ratColumn, ageColumn, posColumn, visColumn, intColumn, fooColumn, carColumn, tacColumn, bloColumn, pasColumn, catColumn, kicColumn, punColumn, speColumn, strColumn, agiColumn, pcColumn, talColumn, expColumn, tcColumn, twColumn, moralColumn, wageColumn, estwageColumn, wagesumColumn, estwagesumColumn})

            dataset.Tables.Add(datatable)
            Dim row As DataRow


            ' posstr starts as "and (" (5 characters) and each checked group appends "natPos='…'
            ' or " clauses, so a length above 5 means at least one group was added.
            Dim posstr As String = "and ("
            If (chk_avg_offense.Checked) Then
                posstr = posstr & "natPos='Offensive Lineman' or natPos='Tight End' or natPos='Wide Receiver' or natPos='Halfback' or natPos='Fullback' or natPos='Runningback' or natPos='Quarterback' or "
            End If
            If (chk_avg_defense.Checked) Then
                posstr = posstr & " natPos='Defensive Lineman' or natPos='Linebacker' or natPos='Safety' or natPos='Cornerback' or "
            End If
            If (chk_avg_specialteam.Checked) Then
                posstr = posstr & " natPos='Kicker' or natPos='Punter' or natPos='Kick Returner' or natPos='Gunner' or "
            End If
            ' Substring drops the trailing "or " (3 characters). Example: only special teams
            ' checked gives "and ( natPos='Kicker' or … natPos='Gunner' " and then ") ". With no
            ' box checked the text becomes "and (1=2) ", which matches no row, so c is 0 and the
            ' grid gets a row of zeros.
            If (posstr.Length > 5) Then
                posstr = posstr.Substring(0, posstr.Length - 3)
            Else
                posstr = posstr & "1=2"
            End If

            posstr = posstr & ") "

            ' Both branches narrow on willretire, so rows whose willretire is neither 0 nor 1,
            ' NULL included, are left out even when retiring players are included.
            Dim retstr As String = ""
            If (chk_average_includeretiring.Checked) Then
                retstr = " and (willretire=1 or willretire=0) "
            Else
                retstr = " and (willretire=0) "
            End If

            ' With no GROUP BY the query yields exactly one row even when nothing matches: c is 0
            ' and every AVG and SUM is NULL, which is why c is checked below. The filters are
            ' concatenated as fixed text; only storedate goes through a parameter.
            Dim cmdt As String = "select count(*) as c,AVG(sk_RAT) as sk_RAT,AVG(age) as age,AVG(sk_POS) as sk_POS,AVG(sk_VIS) as sk_VIS,AVG(sk_INT) as sk_INT,AVG(sk_FOO) as sk_FOO,AVG(sk_CAR) as sk_CAR,AVG(sk_TAC) as sk_TAC,AVG(sk_BLO) as sk_BLO,AVG(sk_PAS) as sk_PAS,AVG(sk_CAT) as sk_CAT,AVG(sk_KIC) as sk_KIC,AVG(sk_PUN) as sk_PUN,AVG(sk_SPE) as sk_SPE,AVG(sk_STR) as sk_STR,AVG(sk_AGI) as sk_AGI,AVG(sk_STA) as sk_STA,"
            cmdt = cmdt & "AVG(sk_TAL) as sk_TAL,AVG(sk_EXP) as sk_EXP,AVG(sk_TC) as sk_TC,AVG(sk_TW) as sk_TW,AVG(sk_MOR) as sk_MOR,AVG(wwage) as wwage,SUM(wwage) as wwagesum,AVG(estwage) as estwage,SUM(estwage) as estwagesum from roster where academy=0 " & posstr & retstr & " and storedate=?"
            Dim cmd As OleDbCommand = New OleDbCommand(cmdt, db.dbconnection) With {.CommandTimeout = 20}
            ' OleDb binds parameters by position to the ? placeholders, so the name "@storedate"
            ' is only a label; any added parameter must be added in placeholder order.
            cmd.Parameters.AddWithValue("@storedate", storedate)
            rd = cmd.ExecuteReader(CommandBehavior.Default)
            ' The aggregate returns one row, so this loop adds exactly one DataRow per load.
            If (rd.HasRows) Then
                While (rd.Read())
                    row = datatable.NewRow()
                    ' c is checked first because with no matching rows the averages are NULL,
                    ' their ToString is "", and CDbl("") would throw into the outer catch; zeros
                    ' are written instead.
                    If (CInt(rd("c").ToString()) > 0) Then
                        ' Each value goes through ToString and CDbl, then Math.Round to one
                        ' decimal, e.g. an average of 23.4666 is shown as 23.5. A NULL average
                        ' other than sk_MOR while c is above 0 throws here and sends the whole
                        ' load to the catch.
                        row("RAT") = Round(CDbl(rd("sk_RAT").ToString()), 1)
                        row("Age") = Round(CDbl(rd("age").ToString()), 1)
                        row("POS") = Round(CDbl(rd("sk_POS").ToString()), 1)
                        row("VIS") = Round(CDbl(rd("sk_VIS").ToString()), 1)
                        row("INT") = Round(CDbl(rd("sk_INT").ToString()), 1)
                        row("FOO") = Round(CDbl(rd("sk_FOO").ToString()), 1)
                        row("CAR") = Round(CDbl(rd("sk_CAR").ToString()), 1)
                        row("TAC") = Round(CDbl(rd("sk_TAC").ToString()), 1)
                        row("BLO") = Round(CDbl(rd("sk_BLO").ToString()), 1)
                        row("PAS") = Round(CDbl(rd("sk_PAS").ToString()), 1)
                        row("CAT") = Round(CDbl(rd("sk_CAT").ToString()), 1)
                        row("KIC") = Round(CDbl(rd("sk_KIC").ToString()), 1)
                        row("PUN") = Round(CDbl(rd("sk_PUN").ToString()), 1)
                        row("SPE") = Round(CDbl(rd("sk_SPE").ToString()), 1)
                        row("STR") = Round(CDbl(rd("sk_STR").ToString()), 1)
                        row("AGI") = Round(CDbl(rd("sk_AGI").ToString()), 1)
                        ' The PC% column takes the sk_STA average.
                        row("PC%") = Round(CDbl(rd("sk_STA").ToString()), 1)
                        row("TAL") = Round(CDbl(rd("sk_TAL").ToString()), 1)
                        row("EXP") = Round(CDbl(rd("sk_EXP").ToString()), 1)
                        row("TC%") = Round(CDbl(rd("sk_TC").ToString()), 1)
                        row("TW") = Round(CDbl(rd("sk_TW").ToString()), 1)
                        ' Only MOR% is wrapped: if sk_MOR cannot be converted, the exception is
                        ' swallowed and MOR% stays DBNull in this row while the remaining columns
                        ' are still filled.
                        Try
                            row("MOR%") = Round(CDbl(rd("sk_MOR").ToString()), 1)
                        Catch ex As Exception

                        End Try
                        row("Wage") = Round(CDbl(rd("wwage").ToString()), 1)
                        ' Wage Sum and Est.Wage Sum are SUM totals over all matching players,
                        ' rounded to one decimal like the averages.
                        row("Wage Sum") = Round(CDbl(rd("wwagesum").ToString()), 1)
                        row("Est.Wage") = Round(CDbl(rd("estwage").ToString()), 1)
                        row("Est.Wage Sum") = Round(CDbl(rd("estwagesum").ToString()), 1)

                    Else
                        row("RAT") = 0
                        row("Age") = 0
                        row("POS") = 0
                        row("VIS") = 0
                        row("INT") = 0
                        row("FOO") = 0
                        row("CAR") = 0
                        row("TAC") = 0
                        row("BLO") = 0
                        row("PAS") = 0
                        row("CAT") = 0
                        row("KIC") = 0
                        row("PUN") = 0
                        row("SPE") = 0
                        row("STR") = 0
                        row("AGI") = 0
                        row("PC%") = 0
                        row("TAL") = 0
                        row("EXP") = 0
                        row("TC%") = 0
                        row("TW") = 0
                        Try
                            row("MOR%") = 0
                        Catch ex As Exception
                        End Try
                        row("Wage") = 0
                        row("Wage Sum") = 0
                        row("Est.Wage") = 0
                        row("Est.Wage Sum") = 0
                    End If
                    ' DoEvents lets the form process pending messages; it runs once per result
                    ' row, which here means once per load.
                    Application.DoEvents()
                    datatable.Rows.Add(row)

                End While
            End If
            ' Setting rd to Nothing after closing keeps the catch, which closes rd only when it is
            ' not Nothing, from closing it a second time after a later failure.
            rd.Close()
            rd = Nothing

            ' Default width for the skill columns when no saved widths exist.
            Dim fld_width As Integer = 30

            ' grid_storeresize is False while the DataSource and widths change, and set back to
            ' True on success and in the catch.
            grid_storeresize = False
            grid_average.DataSource = datatable
            ' DataBindings.Clear removes simple property bindings on the grid; the DataSource set
            ' just before stays in effect.
            grid_average.DataBindings.Clear()

            ' Saved widths are used only when readgridwidth returns more than one entry; an empty
            ' or single-entry result falls through to the defaults.
            Dim gw() As Integer = readgridwidth("grid_average")
            If (gw.Length > 1) Then
                Try
                    Dim g_i As Integer = 0
                    ' Widths are matched by index, not by name. Each column has its own Try, so if
                    ' gw is shorter than the column count every missing index reports an
                    ' inner-catch status and keeps its current width, while the earlier columns
                    ' still get theirs.
                    For g_i = 0 To grid_average.ColumnCount - 1

                        Try
                            grid_average.Columns(g_i).Width = gw(g_i)
                        Catch ex As Exception
                            status("grid_average inner catch" & ex.Message)
                        End Try
                    Next
                Catch ex As Exception
                    status("grid_average outer catch" & ex.Message)
                End Try
            Else
                ' Defaults cover RAT through TW (21 columns) at fld_width and Wage at 50; MOR%,
                ' Est.Wage, Wage Sum and Est.Wage Sum keep the grid's own width.
                grid_average.Columns("RAT").Width = fld_width
                grid_average.Columns("Age").Width = fld_width
                grid_average.Columns("POS").Width = fld_width
                grid_average.Columns("VIS").Width = fld_width
                grid_average.Columns("INT").Width = fld_width
                grid_average.Columns("FOO").Width = fld_width
                grid_average.Columns("CAR").Width = fld_width
                grid_average.Columns("TAC").Width = fld_width
                grid_average.Columns("BLO").Width = fld_width
                grid_average.Columns("PAS").Width = fld_width
                grid_average.Columns("CAT").Width = fld_width
                grid_average.Columns("KIC").Width = fld_width
                grid_average.Columns("PUN").Width = fld_width
                grid_average.Columns("SPE").Width = fld_width
                grid_average.Columns("STR").Width = fld_width
                grid_average.Columns("AGI").Width = fld_width
                grid_average.Columns("PC%").Width = fld_width
                grid_average.Columns("TAL").Width = fld_width
                grid_average.Columns("EXP").Width = fld_width
                grid_average.Columns("TC%").Width = fld_width
                grid_average.Columns("TW").Width = fld_width

                grid_average.Columns("Wage").Width = 50

            End If


            ' needrostereload is cleared only on the success paths of the two methods, never in a
            ' catch.
            status("grid_average (" & storedate & ") loaded")
            grid_storeresize = True
            needrostereload = False
            grid_average.Visible = True
            refreshstop = False
            bp("")


            ' Called last inside the Try, so the academy grid is refreshed only after this grid
            ' loaded without error. loadaverage_ya catches its own failures, so an error there
            ' does not reach the catch below or undo this grid.
            loadaverage_ya()
        Catch ex As Exception
            ' Restores the grid, grid_storeresize and refreshstop to their idle values;
            ' needrostereload and bp keep whatever they had.
            If rd IsNot Nothing Then rd.Close()
            status("loadaverage: failed loading weight data with " & ex.Message)
            grid_storeresize = True
            grid_average.Visible = True
            refreshstop = False
        End Try


    End Sub


    ''' <summary>
    ''' Repeats loadaverage for rows with academy=1 into grid_average_ya, with saved widths read
    ''' under the "grid_average_ya" key. It queries the newest store_date itself rather than
    ''' receiving it, so it also works when called alone, and it reads the same four checkboxes, so
    ''' both grids are filtered alike.
    ''' </summary>
    Private Sub loadaverage_ya()
        Dim rd As OleDbDataReader = Nothing
        Try
            bp("load average ya data")

            grid_average_ya.Visible = False

            ' The catch sets it back to False if this load throws.
            refreshstop = True
            Dim storedate As String = ""

            ' Queried again here rather than passed in from loadaverage.
            Dim dbr As OleDbDataReader = New OleDbCommand("select top 1 store_date from rosterrefresh order by store_date desc", db.dbconnection) With {.CommandTimeout = 20}.ExecuteReader(CommandBehavior.Default)
            If (dbr.HasRows) Then
                While (dbr.Read())
                    storedate = dbr("store_date").ToString()
                End While
            End If
            dbr.Close()
            dbr = Nothing

            storedate = tools.storedate_todb(storedate)

            Dim dataset As DataSet = New DataSet("newDataSet")
            Dim datatable As DataTable = New DataTable("KOSTEN")

            Dim ratColumn = New DataColumn("RAT", GetType(Decimal))
            Dim ageColumn = New DataColumn("Age", GetType(Decimal))
            Dim posColumn = New DataColumn("POS", GetType(Decimal))
            Dim visColumn = New DataColumn("VIS", GetType(Decimal))
            Dim intColumn = New DataColumn("INT", GetType(Decimal))
            Dim fooColumn = New DataColumn("FOO", GetType(Decimal))
            Dim carColumn = New DataColumn("CAR", GetType(Decimal))
            Dim tacColumn = New DataColumn("TAC", GetType(Decimal))
            Dim bloColumn = New DataColumn("BLO", GetType(Decimal))
            Dim pasColumn = New DataColumn("PAS", GetType(Decimal))
            Dim catColumn = New DataColumn("CAT", GetType(Decimal))
            Dim kicColumn = New DataColumn("KIC", GetType(Decimal))
            Dim punColumn = New DataColumn("PUN", GetType(Decimal))
            Dim speColumn = New DataColumn("SPE", GetType(Decimal))
            Dim strColumn = New DataColumn("STR", GetType(Decimal))
            Dim agiColumn = New DataColumn("AGI", GetType(Decimal))
            Dim pcColumn = New DataColumn("PC%", GetType(Decimal))
            Dim talColumn = New DataColumn("TAL", GetType(Decimal))
            Dim expColumn = New DataColumn("EXP", GetType(Decimal))
            Dim tcColumn = New DataColumn("TC%", GetType(Decimal))
            Dim twColumn = New DataColumn("TW", GetType(Decimal))
            Dim moralColumn = New DataColumn("MOR%", GetType(Decimal))

            Dim wageColumn = New DataColumn("Wage", GetType(Decimal))
            Dim estwageColumn = New DataColumn("Est.Wage", GetType(Decimal))
            Dim wagesumColumn = New DataColumn("Wage Sum", GetType(Decimal))
            Dim estwagesumColumn = New DataColumn("Est.Wage Sum", GetType(Decimal))


            ' Same column order as in loadaverage; this grid's saved widths are also applied by
            ' index.
            datatable.Columns.AddRange(New DataColumn() {ratColumn, ageColumn, posColumn, visColumn, intColumn, fooColumn, carColumn, tacColumn, bloColumn, pasColumn, catColumn, kicColumn, punColumn, speColumn, strColumn, agiColumn, pcColumn, talColumn, expColumn, tcColumn, twColumn, moralColumn, wageColumn, estwageColumn, wagesumColumn, estwagesumColumn})

            dataset.Tables.Add(datatable)
            Dim row As DataRow


            Dim posstr As String = "and ("
            If (chk_avg_offense.Checked) Then
                posstr = posstr & "natPos='Offensive Lineman' or natPos='Tight End' or natPos='Wide Receiver' or natPos='Halfback' or natPos='Fullback' or natPos='Runningback' or natPos='Quarterback' or "
            End If
            If (chk_avg_defense.Checked) Then
                posstr = posstr & " natPos='Defensive Lineman' or natPos='Linebacker' or natPos='Safety' or natPos='Cornerback' or "
            End If
            If (chk_avg_specialteam.Checked) Then
                posstr = posstr & " natPos='Kicker' or natPos='Punter' or natPos='Kick Returner' or natPos='Gunner' or "
            End If
            ' Same trimming as in loadaverage: with no box checked the filter is "and (1=2) ",
            ' which gives c=0 and a row of zeros.
            If (posstr.Length > 5) Then
                posstr = posstr.Substring(0, posstr.Length - 3)
            Else
                posstr = posstr & "1=2"
            End If

            posstr = posstr & ") "

            Dim retstr As String = ""
            If (chk_average_includeretiring.Checked) Then
                retstr = " and (willretire=1 or willretire=0) "
            Else
                retstr = " and (willretire=0) "
            End If

            Dim cmdt As String = "select count(*) as c,AVG(sk_RAT) as sk_RAT,AVG(age) as age,AVG(sk_POS) as sk_POS,AVG(sk_VIS) as sk_VIS,AVG(sk_INT) as sk_INT,AVG(sk_FOO) as sk_FOO,AVG(sk_CAR) as sk_CAR,AVG(sk_TAC) as sk_TAC,AVG(sk_BLO) as sk_BLO,AVG(sk_PAS) as sk_PAS,AVG(sk_CAT) as sk_CAT,AVG(sk_KIC) as sk_KIC,AVG(sk_PUN) as sk_PUN,AVG(sk_SPE) as sk_SPE,AVG(sk_STR) as sk_STR,AVG(sk_AGI) as sk_AGI,AVG(sk_STA) as sk_STA,"
            ' academy=1 is the only difference from the loadaverage query; with no GROUP BY, c=0
            ' still yields one row whose aggregates are NULL.
            cmdt = cmdt & "AVG(sk_TAL) as sk_TAL,AVG(sk_EXP) as sk_EXP,AVG(sk_TC) as sk_TC,AVG(sk_TW) as sk_TW,AVG(sk_MOR) as sk_MOR,AVG(wwage) as wwage,SUM(wwage) as wwagesum,AVG(estwage) as estwage,SUM(estwage) as estwagesum from roster where academy=1 " & posstr & retstr & " and storedate=?"
            Dim cmd As OleDbCommand = New OleDbCommand(cmdt, db.dbconnection) With {.CommandTimeout = 20}
            cmd.Parameters.AddWithValue("@storedate", storedate)
            rd = cmd.ExecuteReader(CommandBehavior.Default)
            If (rd.HasRows) Then
                While (rd.Read())
                    row = datatable.NewRow()
                    ' Guards the CDbl conversions below from the NULL averages of an empty match,
                    ' as in loadaverage.
                    If (CInt(rd("c").ToString()) > 0) Then
                        row("RAT") = Round(CDbl(rd("sk_RAT").ToString()), 1)
                        row("Age") = Round(CDbl(rd("age").ToString()), 1)
                        row("POS") = Round(CDbl(rd("sk_POS").ToString()), 1)
                        row("VIS") = Round(CDbl(rd("sk_VIS").ToString()), 1)
                        row("INT") = Round(CDbl(rd("sk_INT").ToString()), 1)
                        row("FOO") = Round(CDbl(rd("sk_FOO").ToString()), 1)
                        row("CAR") = Round(CDbl(rd("sk_CAR").ToString()), 1)
                        row("TAC") = Round(CDbl(rd("sk_TAC").ToString()), 1)
                        row("BLO") = Round(CDbl(rd("sk_BLO").ToString()), 1)
                        row("PAS") = Round(CDbl(rd("sk_PAS").ToString()), 1)
                        row("CAT") = Round(CDbl(rd("sk_CAT").ToString()), 1)
                        row("KIC") = Round(CDbl(rd("sk_KIC").ToString()), 1)
                        row("PUN") = Round(CDbl(rd("sk_PUN").ToString()), 1)
                        row("SPE") = Round(CDbl(rd("sk_SPE").ToString()), 1)
                        row("STR") = Round(CDbl(rd("sk_STR").ToString()), 1)
                        row("AGI") = Round(CDbl(rd("sk_AGI").ToString()), 1)
                        row("PC%") = Round(CDbl(rd("sk_STA").ToString()), 1)
                        row("TAL") = Round(CDbl(rd("sk_TAL").ToString()), 1)
                        row("EXP") = Round(CDbl(rd("sk_EXP").ToString()), 1)
                        row("TC%") = Round(CDbl(rd("sk_TC").ToString()), 1)
                        row("TW") = Round(CDbl(rd("sk_TW").ToString()), 1)
                        Try
                            ' A failed sk_MOR conversion is swallowed and leaves MOR% as DBNull
                            ' while the other columns keep their values.
                            row("MOR%") = Round(CDbl(rd("sk_MOR").ToString()), 1)
                        Catch ex As Exception

                        End Try
                        row("Wage") = Round(CDbl(rd("wwage").ToString()), 1)
                        row("Wage Sum") = Round(CDbl(rd("wwagesum").ToString()), 1)
                        row("Est.Wage") = Round(CDbl(rd("estwage").ToString()), 1)
                        row("Est.Wage Sum") = Round(CDbl(rd("estwagesum").ToString()), 1)

                    Else
                        row("RAT") = 0
                        row("Age") = 0
                        row("POS") = 0
                        row("VIS") = 0
                        row("INT") = 0
                        row("FOO") = 0
                        row("CAR") = 0
                        row("TAC") = 0
                        row("BLO") = 0
                        row("PAS") = 0
                        row("CAT") = 0
                        row("KIC") = 0
                        row("PUN") = 0
                        row("SPE") = 0
                        row("STR") = 0
                        row("AGI") = 0
                        row("PC%") = 0
                        row("TAL") = 0
                        row("EXP") = 0
                        row("TC%") = 0
                        row("TW") = 0
                        Try
                            row("MOR%") = 0
                        Catch ex As Exception
                        End Try
                        row("Wage") = 0
                        row("Wage Sum") = 0
                        row("Est.Wage") = 0
                        row("Est.Wage Sum") = 0
                    End If
                    ' Runs once per result row, so once per load.
                    Application.DoEvents()
                    datatable.Rows.Add(row)

                End While
            End If
            ' Cleared after closing so the catch does not close the reader a second time.
            rd.Close()
            rd = Nothing

            Dim fld_width As Integer = 30

            ' Held False while this grid's DataSource and widths change, and restored on success
            ' and in the catch.
            grid_storeresize = False
            grid_average_ya.DataSource = datatable
            grid_average_ya.DataBindings.Clear()

            ' This grid's widths are stored under their own key, independent of grid_average.
            Dim gw() As Integer = readgridwidth("grid_average_ya")
            If (gw.Length > 1) Then
                Try
                    Dim g_i As Integer = 0
                    ' Saved widths are applied by column index; a short gw array reports one
                    ' inner-catch status per missing index.
                    For g_i = 0 To grid_average_ya.ColumnCount - 1

                        Try
                            grid_average_ya.Columns(g_i).Width = gw(g_i)
                        Catch ex As Exception
                            status("grid_average_ya inner catch" & ex.Message)
                        End Try
                    Next
                Catch ex As Exception
                    status("grid_average_ya outer catch" & ex.Message)
                End Try
            Else
                ' Defaults match loadaverage: 21 skill columns at fld_width, Wage at 50, the rest
                ' at the grid's own width.
                grid_average_ya.Columns("RAT").Width = fld_width
                grid_average_ya.Columns("Age").Width = fld_width
                grid_average_ya.Columns("POS").Width = fld_width
                grid_average_ya.Columns("VIS").Width = fld_width
                grid_average_ya.Columns("INT").Width = fld_width
                grid_average_ya.Columns("FOO").Width = fld_width
                grid_average_ya.Columns("CAR").Width = fld_width
                grid_average_ya.Columns("TAC").Width = fld_width
                grid_average_ya.Columns("BLO").Width = fld_width
                grid_average_ya.Columns("PAS").Width = fld_width
                grid_average_ya.Columns("CAT").Width = fld_width
                grid_average_ya.Columns("KIC").Width = fld_width
                grid_average_ya.Columns("PUN").Width = fld_width
                grid_average_ya.Columns("SPE").Width = fld_width
                grid_average_ya.Columns("STR").Width = fld_width
                grid_average_ya.Columns("AGI").Width = fld_width
                grid_average_ya.Columns("PC%").Width = fld_width
                grid_average_ya.Columns("TAL").Width = fld_width
                grid_average_ya.Columns("EXP").Width = fld_width
                grid_average_ya.Columns("TC%").Width = fld_width
                grid_average_ya.Columns("TW").Width = fld_width

                grid_average_ya.Columns("Wage").Width = 50

            End If


            ' The status shows the converted storedate used in the query.
            status("grid_average_ya (" & storedate & ") loaded")
            grid_storeresize = True
            needrostereload = False
            grid_average_ya.Visible = True
            refreshstop = False
            bp("")

        Catch ex As Exception
            ' Shows the grid again and restores grid_storeresize and refreshstop; needrostereload
            ' and bp keep whatever they had.
            If rd IsNot Nothing Then rd.Close()
            status("loadaverage_ya: failed loading weight data with " & ex.Message)
            grid_storeresize = True
            grid_average_ya.Visible = True
            refreshstop = False
        End Try


    End Sub
End Class
