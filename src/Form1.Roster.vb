' Loads one stored roster snapshot from the OleDb database into the roster grid, then colours the
' grid against an earlier snapshot. loadroster resolves the store date, using the newest
' rosterrefresh row when none is given, and reads its remark. It then picks a compare date
' strictly earlier than the store date and builds a DataTable from roster left-joined to
' plannedPos. After binding the table, it inserts two combo-box columns for planned position and
' mode, applies saved or default widths, and freezes and hides columns. It calls
' roster_makecolor_presentroster and, when a compare date exists, roster_makecolor. The form
' fields refreshstop, grid_storeresize and needrostereload, and the grid's visibility, are set
' around the load.
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' storedate and comparedate are passed through tools.storedate_todb before they reach queries,
    ''' and an empty storedate means the newest snapshot; every failure inside lands in the single
    ''' Catch at the end.
    ''' </summary>
    Private Sub loadroster(storedate As String, comparedate As String)
        Dim rea As OleDbDataReader = Nothing
        Try
            bp("load roster data")

            ' The grid stays hidden and refreshstop stays True until the end of the Try block; a
            ' failure on the way is reported and shows the grid again with refreshstop False.
            roster.Visible = False
            refreshstop = True

            Dim storedateremark = ""

            If storedate.Length = 0 Then
                ' Takes only the newest snapshot; if rosterrefresh is empty, storedate and the
                ' remark both stay empty and the later roster query runs with that empty value.
                Dim cmdg As OleDbCommand = New OleDbCommand("select top 1 store_date,remark from rosterrefresh order by store_date desc", db.dbconnection)
                cmdg.CommandTimeout = 20

                Dim reaid = cmdg.ExecuteReader(CommandBehavior.Default)
                If reaid.HasRows Then
                    ' With top 1 this loop runs at most once, and it also writes the date into the
                    ' store-date combo so the UI shows what was chosen.
                    While reaid.Read
                        storedate = reaid("store_date").ToString
                        cmb_storedate.Text = tools.storedate_tohuman(storedate)
                        storedateremark = reaid("remark").ToString
                    End While
                End If
                reaid.Close()
                reaid = Nothing
            Else
                ' An explicit date only needs its remark; if no rosterrefresh row matches, the
                ' remark stays empty and loading still goes on.
                Dim cmdg As OleDbCommand = New OleDbCommand("select remark from rosterrefresh where store_date = ?", db.dbconnection)
                cmdg.Parameters.AddWithValue("@store_date", tools.storedate_todb(storedate))
                cmdg.CommandTimeout = 20

                Dim reaid = cmdg.ExecuteReader(CommandBehavior.Default)
                If reaid.HasRows Then
                    While reaid.Read
                        storedateremark = reaid("remark").ToString
                    End While
                End If
                reaid.Close()
                reaid = Nothing

            End If


            ' The compare date must be strictly earlier than the store date, compared as values
            ' returned by storedate_todb; an equal or later date is dropped and replaced below.
            ' Because And does not short-circuit, storedate_todb is also called when comparedate
            ' is empty.
            If comparedate.Length > 0 And tools.storedate_todb(comparedate) >= tools.storedate_todb(storedate) Then
                comparedate = ""
            End If


            If comparedate = "" Then
                ' Falls back to the newest snapshot before the store date; if there is none,
                ' comparedate stays empty and the comparison colouring further down is skipped.
                Dim cmdg As OleDbCommand = New OleDbCommand("select top 1 store_date from rosterrefresh where store_date < ? order by store_date desc", db.dbconnection)
                cmdg.Parameters.AddWithValue("@store_date", tools.storedate_todb(storedate))
                cmdg.CommandTimeout = 20

                Dim reaid = cmdg.ExecuteReader(CommandBehavior.Default)
                If reaid.HasRows Then
                    While reaid.Read
                        comparedate = reaid("store_date").ToString
                        cmb_comparedate.Text = tools.storedate_tohuman(reaid("store_date").ToString)
                    End While
                End If
                reaid.Close()
                reaid = Nothing
            End If
            ' Written only after both lookups, so a missing remark shows as an empty box rather
            ' than an old value.
            txt_storedateremark.Text = storedateremark

            status("loading roster (" & storedate & ")")

            ' From here storedate holds the database form, used as the query parameter and in the
            ' status messages.
            storedate = tools.storedate_todb(storedate)

            Dim ds As DataSet = New DataSet("newDataSet") ' Create something to hold our tables
            ' Column names double as grid header names and as the keys used later for widths,
            ' freezing and hiding; Decimal and Integer types make those columns sort numerically
            ' instead of as text.
            Dim dt As DataTable = New DataTable("KOSTEN")
            Dim idColumn As DataColumn = New DataColumn("ID", GetType(Integer))
            Dim nameColumn As DataColumn = New DataColumn("Name")
            Dim natposColumn As DataColumn = New DataColumn("natPos")
            Dim yaColumn As DataColumn = New DataColumn("YA")
            Dim contractColumn As DataColumn = New DataColumn("Contract")
            Dim contractfranchiseColumn As DataColumn = New DataColumn("Franchisecontract")
            Dim ratColumn As DataColumn = New DataColumn("RAT", GetType(Decimal))
            Dim planposhColumn As DataColumn = New DataColumn("planPosh")
            Dim planmodehColumn As DataColumn = New DataColumn("planModeh")
            Dim ageColumn As DataColumn = New DataColumn("Age", GetType(Integer))
            Dim posColumn As DataColumn = New DataColumn("POS", GetType(Decimal))
            Dim visColumn As DataColumn = New DataColumn("VIS", GetType(Decimal))
            Dim intColumn As DataColumn = New DataColumn("INT", GetType(Decimal))
            Dim fooColumn As DataColumn = New DataColumn("FOO", GetType(Decimal))
            Dim carColumn As DataColumn = New DataColumn("CAR", GetType(Decimal))
            Dim tacColumn As DataColumn = New DataColumn("TAC", GetType(Decimal))
            Dim bloColumn As DataColumn = New DataColumn("BLO", GetType(Decimal))
            Dim pasColumn As DataColumn = New DataColumn("PAS", GetType(Decimal))
            Dim catColumn As DataColumn = New DataColumn("CAT", GetType(Decimal))
            Dim kicColumn As DataColumn = New DataColumn("KIC", GetType(Decimal))
            Dim punColumn As DataColumn = New DataColumn("PUN", GetType(Decimal))
            Dim speColumn As DataColumn = New DataColumn("SPE", GetType(Decimal))
            Dim strColumn As DataColumn = New DataColumn("STR", GetType(Decimal))
            Dim agiColumn As DataColumn = New DataColumn("AGI", GetType(Decimal))
            Dim pcColumn As DataColumn = New DataColumn("PC%", GetType(Decimal))
            Dim talColumn As DataColumn = New DataColumn("TAL", GetType(Decimal))
            Dim expColumn As DataColumn = New DataColumn("EXP", GetType(Decimal))
            Dim tcColumn As DataColumn = New DataColumn("TC%", GetType(Decimal))
            Dim moralColumn As DataColumn = New DataColumn("MOR%", GetType(Decimal))
            Dim twColumn As DataColumn = New DataColumn("TW", GetType(Decimal))
            Dim wageColumn As DataColumn = New DataColumn("Wage", GetType(Integer))
            Dim estwageColumn As DataColumn = New DataColumn("Est.Wage", GetType(Integer))
            Dim estwageperColumn As DataColumn = New DataColumn("Est.Wage%", GetType(Integer))
            Dim injColumn As DataColumn = New DataColumn("INJ", GetType(Integer))
            Dim retireColumn As DataColumn = New DataColumn("retire")
            Dim specapColumn As DataColumn = New DataColumn("speed cap")
            Dim strcapColumn As DataColumn = New DataColumn("strength cap")
            Dim agicapColumn As DataColumn = New DataColumn("agility cap")
            Dim positionchangeColumn As DataColumn = New DataColumn("Pos.Change")

            dt.Columns.AddRange(New DataColumn() {idColumn, nameColumn, natposColumn, yaColumn, contractColumn, contractfranchiseColumn, ratColumn, planposhColumn, planmodehColumn, ageColumn, posColumn, visColumn, intColumn, fooColumn, carColumn, tacColumn, bloColumn, pasColumn, catColumn, kicColumn, punColumn, speColumn, strColumn, agiColumn, pcColumn, talColumn, expColumn, tcColumn, moralColumn, twColumn, wageColumn, estwageColumn, estwageperColumn, injColumn, retireColumn, specapColumn, strcapColumn, agicapColumn, positionchangeColumn})
            ds.Tables.Add(dt)

            ' The left join keeps players without a plan; planPos is aliased to planPosb so the
            ' planned position is read under one known name. OleDb binds ? parameters by position,
            ' so only the order of Parameters.Add matters, not the name.
            Dim cmd As OleDbCommand = New OleDbCommand("select *,b.planPos as planPosb from roster as a left join plannedPos as b on a.giid=b.pp_giid where storedate = ? order by natPos, name", db.dbconnection)
            cmd.Parameters.AddWithValue("@storedate", storedate)
            cmd.CommandTimeout = 20

            rea = cmd.ExecuteReader(CommandBehavior.Default)
            Dim newDataRow As DataRow
            If rea.HasRows Then
                While rea.Read
                    newDataRow = dt.NewRow()


                    newDataRow("ID") = rea("giid").ToString
                    newDataRow("Name") = rea("name").ToString
                    newDataRow("natPos") = rea("natPos").ToString
                    newDataRow("YA") = rea("academy").ToString
                    ' A contract end of "0" or empty is shown as a blank cell rather than a zero.
                    If rea("contractends").ToString <> "0" And rea("contractends").ToString <> "" Then
                        newDataRow("Contract") = rea("contractends").ToString
                    Else
                        newDataRow("Contract") = ""
                    End If
                    ' Any non-zero, non-empty franchise value collapses to the flag "1".
                    If rea("franchise").ToString <> "0" And rea("franchise").ToString <> "" Then
                        newDataRow("Franchisecontract") = "1"
                    Else
                        newDataRow("Franchisecontract") = ""
                    End If
                    newDataRow("RAT") = rea("sk_RAT").ToString

                    ' For players with no plannedPos row the left join yields DBNull, whose
                    ' ToString is empty, so these hidden columns hold "" for unplanned players.
                    If rea("planPosb").ToString = "" Then
                        newDataRow("planPosh") = ""
                    Else
                        newDataRow("planPosh") = rea("planPosb").ToString
                    End If
                    If rea("planMode").ToString = "" Then
                        newDataRow("planModeh") = ""
                    Else
                        newDataRow("planModeh") = rea("planMode").ToString
                    End If

                    newDataRow("Age") = rea("age").ToString
                    ' Raw reader values go straight into the Decimal columns; a DBNull here leaves
                    ' the cell null instead of raising.
                    newDataRow("POS") = rea("sk_POS")
                    newDataRow("VIS") = rea("sk_VIS")
                    newDataRow("INT") = rea("sk_INT").ToString
                    newDataRow("FOO") = rea("sk_FOO")
                    newDataRow("CAR") = rea("sk_CAR")
                    newDataRow("TAC") = rea("sk_TAC")
                    newDataRow("BLO") = rea("sk_BLO")
                    newDataRow("PAS") = rea("sk_PAS")
                    newDataRow("CAT") = rea("sk_CAT")
                    newDataRow("KIC") = rea("sk_KIC")
                    newDataRow("PUN") = rea("sk_PUN")
                    newDataRow("SPE") = rea("sk_SPE")
                    newDataRow("STR") = rea("sk_STR")
                    newDataRow("AGI") = rea("sk_AGI")
                    ' The PC% column is filled from the sk_STA field.
                    newDataRow("PC%") = rea("sk_STA")
                    newDataRow("TAL") = rea("sk_TAL")
                    newDataRow("EXP") = rea("sk_EXP")
                    newDataRow("TC%") = rea("sk_TC").ToString


                    ' A missing morale becomes 0 so the Decimal column never holds a null for it.
                    If rea("sk_MOR").ToString <> "" Then
                        newDataRow("MOR%") = rea("sk_MOR").ToString
                    Else
                        newDataRow("MOR%") = 0
                    End If
                    newDataRow("TW") = rea("sk_TW").ToString

                    newDataRow("Wage") = rea("wwage").ToString
                    ' CInt on a DBNull skill raises, which aborts the whole load into the Catch,
                    ' not just this row.
                    tools.get_highest(CInt(rea("sk_POS")), CInt(rea("sk_VIS")), CInt(rea("sk_FOO")), CInt(rea("sk_CAR")), CInt(rea("sk_TAC")), CInt(rea("sk_BLO")), CInt(rea("sk_CAT")), CInt(rea("sk_PAS")), CInt(rea("sk_KIC")), CInt(rea("sk_PUN")))
                    ' An empty or non-numeric estwage also raises here and ends the load in the
                    ' Catch.
                    Dim estwage As Integer = Convert.ToInt32(rea("estwage").ToString)
                    Dim estwageper As Integer = 0
                    Try
                        ' Percentage above or below the actual wage: estwage 1200 and wwage 1000
                        ' give 120000 / 1000 = 120, minus 100 = 20. A zero or null wage makes the
                        ' division or CInt fail, and the empty Catch leaves the value at 0.
                        estwageper = CInt((estwage * 100) / rea("wwage")) - 100
                    Catch ex As Exception

                    End Try
                    newDataRow("Est.Wage") = estwage
                    newDataRow("Est.Wage%") = estwageper


                    newDataRow("INJ") = rea("injurydays").ToString
                    ' Only the exact text "1" counts as retiring; anything else, including null,
                    ' shows "-".
                    If rea("willretire").ToString = "1" Then
                        newDataRow("retire") = "X"
                    Else
                        newDataRow("retire") = "-"
                    End If
                    newDataRow("speed cap") = rea("spe_cap").ToString
                    newDataRow("strength cap") = rea("str_cap").ToString
                    newDataRow("agility cap") = rea("agi_cap").ToString
                    newDataRow("Pos.Change") = rea("poschange_til").ToString

                    ' Lets the window process pending messages between rows while the grid is
                    ' hidden, so a long read does not freeze the form.
                    System.Windows.Forms.Application.DoEvents()


                    dt.Rows.Add(newDataRow)


                End While
            End If
            rea.Close()
            rea = Nothing

            ' Default width for the narrow numeric columns, used only when no saved widths exist.
            Dim colwidth As Integer = 30
            ' Stays False while columns are built and sized, and becomes True again at the end of
            ' the load or in the Catch.
            grid_storeresize = False
            roster.DataSource = dt
            roster.DataBindings.Clear()

            ' This combo column has no DataPropertyName, so it is not bound to the table; the
            ' stored value for each row lives in the hidden planPosh column.
            Dim planposcel As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn()
            planposcel.HeaderText = "planPos"
            planposcel.Name = "planPos"
            planposcel.Items.Add("---")
            planposcel.Items.Add("Quarterback")
            planposcel.Items.Add("Runningback")
            planposcel.Items.Add("Fullback")
            planposcel.Items.Add("Tight End")
            planposcel.Items.Add("Wide Receiver")
            planposcel.Items.Add("Off. Center")
            planposcel.Items.Add("Off. Guard")
            planposcel.Items.Add("Off. Tackle")
            planposcel.Items.Add("Nose Tackle")
            planposcel.Items.Add("Def. Tackle")
            planposcel.Items.Add("Def. End")
            planposcel.Items.Add("Cornerback")
            planposcel.Items.Add("Mid. Linebacker")
            planposcel.Items.Add("Out. Linebacker")
            planposcel.Items.Add("Strong Safety")
            planposcel.Items.Add("Free Safety")
            planposcel.Items.Add("Kicker")
            planposcel.Items.Add("Punter")
            planposcel.Items.Add("Gunner")
            planposcel.Items.Add("Kick Returner")
            planposcel.Resizable = DataGridViewTriState.True
            planposcel.SortMode = DataGridViewColumnSortMode.Automatic
            ' Removes a planPos column left over from an earlier load so a reload does not add a
            ' second one; when none exists, the lookup fails and the empty Catch skips the
            ' removal.
            Try
                If roster.Columns.Item("planPos").Index > -1 Then
                    roster.Columns.Remove("planPos")
                End If
            Catch ex As Exception

            End Try

            ' Placed directly after Age, ahead of the skill columns.
            roster.Columns.Insert(roster.Columns.Item("Age").Index + 1, planposcel)

            roster.Columns("planPos").SortMode = DataGridViewColumnSortMode.Automatic


            Dim planmodecel As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn()
            planmodecel.HeaderText = "planMode"
            planmodecel.Name = "planMode"
            planmodecel.Items.Add("---")
            planmodecel.Items.Add("Starter")
            planmodecel.Items.Add("Backup")
            planmodecel.Items.Add("Sell him")
            planmodecel.Items.Add("Fire him")
            planmodecel.Items.Add("Project")
            planmodecel.Items.Add("only League/Cup")
            planmodecel.Items.Add("only Friendly")
            planmodecel.SortMode = DataGridViewColumnSortMode.Automatic
            planmodecel.Resizable = DataGridViewTriState.True

            ' Same removal of a previous planMode column as for planPos above.
            Try
                If roster.Columns.Item("planMode").Index > -1 Then
                    roster.Columns.Remove("planMode")
                End If
            Catch ex As Exception

            End Try

            ' Inserting at POS's index puts planMode just after planPos and before the first skill
            ' column.
            roster.Columns.Insert(roster.Columns.Item("POS").Index, planmodecel)

            ' Saved widths are applied by column index, so they only line up while the column set
            ' and order above stay the same; a failing column is reported and skipped, and fewer
            ' than two saved widths fall back to the defaults.
            Dim gridwidth() As Integer = readgridwidth("roster")
            If gridwidth.Length > 1 Then
                Try
                    For r As Integer = 0 To roster.ColumnCount - 1
                        Try
                            roster.Columns(r).Width = gridwidth(r)
                        Catch ex As Exception
                            status("roster inner catch" & ex.Message)
                        End Try
                    Next
                Catch ex As Exception
                    status("roster outer catch" & ex.Message)
                End Try
            Else
                ' ID is sized to its minimum since it is hidden further down anyway.
                roster.Columns("ID").Width = roster.Columns("ID").MinimumWidth


                roster.Columns("Name").Width = 120
                roster.Columns("natPos").Width = 100

                roster.Columns("YA").Width = 20
                roster.Columns("Contract").Width = 20
                roster.Columns("Franchisecontract").Width = 20

                roster.Columns("RAT").Width = colwidth

                roster.Columns("planPos").Width = 50
                roster.Columns("Age").Width = colwidth

                roster.Columns("POS").Width = colwidth
                roster.Columns("VIS").Width = colwidth
                roster.Columns("INT").Width = colwidth

                roster.Columns("FOO").Width = colwidth
                roster.Columns("CAR").Width = colwidth
                roster.Columns("TAC").Width = colwidth

                roster.Columns("BLO").Width = colwidth
                roster.Columns("PAS").Width = colwidth
                roster.Columns("CAT").Width = colwidth

                roster.Columns("KIC").Width = colwidth
                roster.Columns("PUN").Width = colwidth

                roster.Columns("SPE").Width = colwidth
                roster.Columns("STR").Width = colwidth
                roster.Columns("AGI").Width = colwidth

                roster.Columns("PC%").Width = colwidth
                roster.Columns("TAL").Width = colwidth
                roster.Columns("EXP").Width = colwidth

                roster.Columns("TC%").Width = colwidth
                roster.Columns("MOR%").Width = colwidth
                roster.Columns("TW").Width = colwidth

                roster.Columns("Wage").Width = 50
                roster.Columns("retire").Width = colwidth

                roster.Columns("speed cap").Width = colwidth
                roster.Columns("strength cap").Width = colwidth
                roster.Columns("agility cap").Width = colwidth

                roster.Columns("Pos.Change").Width = 100

            End If

            ' The present-roster colouring always runs first; the comparison colouring only runs
            ' on top of it when an earlier snapshot was found.
            roster_makecolor_presentroster()

            If comparedate.Length > 0 Then
                status("trigger roster_makecolor now with " & comparedate)
                ' The compare snapshot's own remark is looked up and passed along with its date.
                Dim cremark As String = database.get_remark(comparedate)
                ' The compare combo is set after colouring so it shows the date actually used,
                ' including one chosen by the fallback query.
                roster_makecolor(comparedate, cremark)
                cmb_comparedate.Text = tools.storedate_tohuman(comparedate)
            End If

            ' Freezing a DataGridView column also freezes every column displayed to its left, so
            ' everything up to planMode stays in view while the skill columns scroll.
            roster.Columns("Name").Frozen = True
            roster.Columns("natPos").Frozen = True
            roster.Columns("planPos").Frozen = True
            roster.Columns("planMode").Frozen = True
            roster.Columns("Age").Frozen = True

            ' planMode is the last frozen column, so the thicker divider marks where the scrolling
            ' area begins.
            roster.Columns("planMode").DividerWidth = 2


            ' Hidden rather than removed, so their values stay in the grid rows for other code to
            ' read.
            roster.Columns("planPosh").Visible = False
            roster.Columns("planModeh").Visible = False
            roster.Columns("ID").Visible = False


            tab.SelectTab(0)
            status("roster (" & storedate & ") loaded")

            ' These flags are reset only after everything is built: saved-width handling is
            ' re-enabled, and the pending-reload flag is cleared on success only.
            grid_storeresize = True
            needrostereload = False
            roster.Visible = True
            refreshstop = False

            bp("")
        Catch ex As Exception
            ' Closes the main reader if the failure happened while it was open, then restores the
            ' grid and flags like the success path; needrostereload keeps its previous value.
            If rea IsNot Nothing Then rea.Close()
            status("loadaverage: failed loading weight data with " + ex.Message)
            grid_storeresize = True
            roster.Visible = True
            refreshstop = False
        End Try

    End Sub


End Class
