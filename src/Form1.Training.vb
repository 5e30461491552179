' Loads one stored training snapshot of the roster into the roster_tr grid, and styles the main
' roster grid by player state and skill limits. loadroster_tr first picks the snapshot to show and
' an earlier one to compare against from the rosterrefresh table. It then builds a DataTable from
' the roster joined with planned positions, binds it, and adds the planPos and planMode combo
' columns. After restoring or setting column widths, it hands off to the coloring routines and
' finally freezes and shows the grid. bp drives the progress label and wait cursor; callers pass
' text at the start of a long step and an empty string at its end. The flags refreshstop and
' grid_storeresize stay set while the grid is rebuilt and are released at the end, and
' needrostertrreload is cleared once a load finishes.
Imports System.Data.OleDb
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' An empty storedate means the newest snapshot, and an empty comparedate means the snapshot
    ''' just before storedate. Both dates pass through storedate_todb before they reach SQL. The
    ''' grid is hidden for the whole rebuild and shown again only after rows, columns, widths and
    ''' colors are all set.
    ''' </summary>
    Private Sub loadroster_tr(storedate As String, comparedate As String)
        bp("load training data")
        roster_tr.Visible = False
        Dim remark As String = ""
        refreshstop = True
        If storedate.Length = 0 Then
            ' No date given: take the newest rosterrefresh row. With TOP 1 the read loop runs at
            ' most once. storedate then holds the value as read from the table, while the combo
            ' box shows it through storedate_tohuman.
            Dim command As New OleDbCommand("select top 1 store_date,remark from rosterrefresh order by store_date desc", db.dbconnection)
            command.CommandTimeout = 20
            Dim r As OleDbDataReader = command.ExecuteReader(CommandBehavior.Default)
            If r.HasRows Then
                While r.Read()
                    storedate = r.Item("store_date").ToString()
                    cmb_storedate_tr.Text = storedate_tohuman(storedate)
                    remark = r.Item("remark").ToString()
                End While
            End If

            ' Each reader is closed before the next command runs on the same connection, since an
            ' OleDb connection serves one open reader at a time.
            r.Close()
            r = Nothing
        Else
            ' A date was given, so only its remark is fetched. If no rosterrefresh row matches,
            ' remark stays empty and the load still goes on with that date.
            Dim command As New OleDbCommand("select remark from rosterrefresh where store_date = ?", db.dbconnection)
            command.Parameters.AddWithValue("@store_date", storedate_todb(storedate))
            command.CommandTimeout = 20
            Dim r As OleDbDataReader = command.ExecuteReader(CommandBehavior.Default)
            If r.HasRows Then
                While r.Read()
                    remark = r.Item("remark").ToString()
                End While
            End If

            r.Close()
            r = Nothing
        End If

        ' A compare date equal to or later than the shown snapshot is dropped, so a previous
        ' snapshot is looked up below instead.
        If comparedate.Length > 0 And storedate_todb(comparedate) >= storedate_todb(storedate) Then
            comparedate = ""
        End If

        If comparedate = "" Then
            ' Strictly earlier (<) with descending order picks the snapshot directly before
            ' storedate. For the oldest snapshot no row comes back, comparedate stays empty, and
            ' the compare coloring further down is skipped.
            Dim command As New OleDbCommand("select top 1 store_date from rosterrefresh where store_date < ? order by store_date desc", db.dbconnection)
            command.Parameters.AddWithValue("@store_date", storedate_todb(storedate))
            command.CommandTimeout = 20
            Dim r As OleDbDataReader = command.ExecuteReader(CommandBehavior.Default)
            If r.HasRows Then
                While r.Read()
                    comparedate = r.Item("store_date").ToString()
                    cmb_comparedate_tr.Text = storedate_tohuman(r.Item("store_date").ToString())
                End While
            End If

            r.Close()
            r = Nothing
        End If

        ' The remark box and this status message use storedate as it was passed or read. From the
        ' next line on, storedate holds the database form, which the roster query and the final
        ' status message use.
        txt_storedateremark_tr.Text = remark
        status("loading training (" & storedate & ")")
        storedate = storedate_todb(storedate)

        ' The DataTable defines the bound grid columns in the order given to AddRange. planPosh
        ' and planModeh are plain text columns that carry the stored plan values and are hidden at
        ' the end. The visible planPos and planMode combo columns are added separately after
        ' binding.
        Dim myDataSet As New DataSet("newDataSet")
        Dim roster_tr_DataTable As New DataTable("KOSTEN")
        Dim myColumnIDi As New DataColumn("ID", GetType(Integer))
        Dim myColumnName As New DataColumn("Name")
        Dim myColumnnatPos As New DataColumn("natPos")
        Dim myColumnplanPosh As New DataColumn("planPosh")
        Dim myColumnplanModeh As New DataColumn("planModeh")
        Dim myColumnPOS As New DataColumn("POS", GetType(Decimal))
        Dim myColumnVIS As New DataColumn("VIS", GetType(Decimal))
        Dim myColumnFOO As New DataColumn("FOO", GetType(Decimal))
        Dim myColumnCAR As New DataColumn("CAR", GetType(Decimal))
        Dim myColumnTAC As New DataColumn("TAC", GetType(Decimal))
        Dim myColumnBLO As New DataColumn("BLO", GetType(Decimal))
        Dim myColumnPAS As New DataColumn("PAS", GetType(Decimal))
        Dim myColumnCAT As New DataColumn("CAT", GetType(Decimal))
        Dim myColumnKIC As New DataColumn("KIC", GetType(Decimal))
        Dim myColumnPUN As New DataColumn("PUN", GetType(Decimal))
        Dim myColumnSPE As New DataColumn("SPE", GetType(Decimal))
        Dim myColumnSTR As New DataColumn("STR", GetType(Decimal))
        Dim myColumnAGI As New DataColumn("AGI", GetType(Decimal))
        Dim myColumnSTA As New DataColumn("STA", GetType(Decimal))
        ' The three cap columns have no type, so they hold text: the markers X or -.
        Dim myColumnspe_cap As New DataColumn("speed cap")
        Dim myColumnstr_cap As New DataColumn("strength cap")
        Dim myColumnagi_cap As New DataColumn("agility cap")
        Dim myColumnage As New DataColumn("Age", GetType(Integer))
        Dim myColumnTW As New DataColumn("TW", GetType(Decimal))

        roster_tr_DataTable.Columns.AddRange(
            New DataColumn() {myColumnIDi,
                               myColumnName,
                               myColumnnatPos,
                               myColumnplanPosh,
                               myColumnplanModeh,
                               myColumnPOS,
                               myColumnVIS,
                               myColumnFOO,
                               myColumnCAR,
                               myColumnTAC,
                               myColumnBLO,
                               myColumnPAS,
                               myColumnCAT,
                               myColumnKIC,
                               myColumnPUN,
                               myColumnSPE,
                               myColumnSTR,
                               myColumnAGI,
                               myColumnSTA,
                               myColumnspe_cap,
                               myColumnstr_cap,
                               myColumnagi_cap,
                               myColumnage,
                               myColumnTW})
        myDataSet.Tables.Add(roster_tr_DataTable)

        ' The left join keeps players without a plannedPos row. For them planPosb reads as DBNull,
        ' whose ToString is empty, so the hidden column gets an empty string. Rows come sorted by
        ' natPos and then name, which is the order the grid first shows.
        Dim rostercommand As New OleDbCommand("select *,b.planPos as planPosb from roster as a left join plannedPos as b on a.giid=b.pp_giid where storedate = ? order by natPos, name", db.dbconnection)
        rostercommand.Parameters.AddWithValue("@storedate", storedate)
        rostercommand.CommandTimeout = 20
        Dim rosterreader As OleDbDataReader = rostercommand.ExecuteReader(CommandBehavior.Default)
        If rosterreader.HasRows Then
            Dim rowr As DataRow
            While rosterreader.Read()
                rowr = roster_tr_DataTable.NewRow
                ' Every field is read as text, and assigning it to a typed column makes the
                ' DataTable convert it to that column's type, Integer for ID and Decimal for the
                ' skills.
                rowr.Item("ID") = rosterreader.Item("giid").ToString
                rowr.Item("Name") = rosterreader.Item("name").ToString
                rowr.Item("natPos") = rosterreader.Item("natPos").ToString
                If rosterreader.Item("planPosb").ToString = "" Then
                    rowr.Item("planPosh") = ""
                Else
                    rowr.Item("planPosh") = rosterreader.Item("planPosb").ToString
                End If
                If rosterreader.Item("planMode").ToString = "" Then
                    rowr.Item("planModeh") = ""
                Else
                    rowr.Item("planModeh") = rosterreader.Item("planMode").ToString
                End If
                rowr.Item("POS") = rosterreader.Item("tp_POS").ToString
                rowr.Item("VIS") = rosterreader.Item("tp_VIS").ToString
                rowr.Item("FOO") = rosterreader.Item("tp_FOO").ToString
                rowr.Item("CAR") = rosterreader.Item("tp_CAR").ToString
                rowr.Item("TAC") = rosterreader.Item("tp_TAC").ToString
                rowr.Item("BLO") = rosterreader.Item("tp_BLO").ToString
                rowr.Item("PAS") = rosterreader.Item("tp_PAS").ToString
                rowr.Item("CAT") = rosterreader.Item("tp_CAT").ToString
                rowr.Item("KIC") = rosterreader.Item("tp_KIC").ToString
                rowr.Item("PUN") = rosterreader.Item("tp_PUN").ToString
                rowr.Item("SPE") = rosterreader.Item("tp_SPE").ToString
                rowr.Item("STR") = rosterreader.Item("tp_STR").ToString
                rowr.Item("AGI") = rosterreader.Item("tp_AGI").ToString
                rowr.Item("STA") = rosterreader.Item("tp_STA").ToString
                ' A stored 1 becomes X. Anything else, including an empty or null value, becomes
                ' -.
                If rosterreader.Item("spe_cap").ToString = "1" Then
                    rowr.Item("speed cap") = "X"
                Else
                    rowr.Item("speed cap") = "-"
                End If

                If rosterreader.Item("str_cap").ToString = "1" Then
                    rowr.Item("strength cap") = "X"
                Else
                    rowr.Item("strength cap") = "-"
                End If

                If rosterreader.Item("agi_cap").ToString = "1" Then
                    rowr.Item("agility cap") = "X"
                Else
                    rowr.Item("agility cap") = "-"
                End If
                ' Yields to the message loop once per player so the window keeps painting during a
                ' long load. Events handled here can run while the table is only partly filled.
                Application.DoEvents()

                ' Age and TW are filled after Rows.Add. An added row still accepts edits, so their
                ' values land in the table the same way.
                roster_tr_DataTable.Rows.Add(rowr)
                rowr.Item("Age") = rosterreader.Item("age").ToString
                rowr.Item("TW") = rosterreader.Item("sk_TW").ToString
            End While
        End If
        rosterreader.Close()
        rosterreader = Nothing

        Dim colwidth As Integer = 30
        ' grid_storeresize stays false while the columns below are added and sized, and is set
        ' true again only once the layout is final.
        grid_storeresize = False
        refreshstop = True
        ' Binding generates one grid column per DataTable column, named after it. The lookups by
        ' column name below rely on those names.
        roster_tr.DataSource = roster_tr_DataTable
        roster_tr.DataBindings.Clear()

        ' planPos is an unbound combo column, so its cells start empty. The hidden planPosh column
        ' keeps the stored text for each row next to it.
        Dim plannedposcell As New DataGridViewComboBoxColumn()
        plannedposcell.HeaderText = "planPos"
        plannedposcell.Name = "planPos"

        ' Create and add items to the plannedposcell combo box
        plannedposcell.Items.Add("---")
        plannedposcell.Items.Add("Quarterback")
        plannedposcell.Items.Add("Runningback")
        plannedposcell.Items.Add("Fullback")
        plannedposcell.Items.Add("Tight End")
        plannedposcell.Items.Add("Wide Receiver")
        plannedposcell.Items.Add("Off. Center")
        plannedposcell.Items.Add("Off. Guard")
        plannedposcell.Items.Add("Off. Tackle")
        plannedposcell.Items.Add("Nose Tackle")
        plannedposcell.Items.Add("Def. Tackle")
        plannedposcell.Items.Add("Def. End")
        plannedposcell.Items.Add("Cornerback")
        plannedposcell.Items.Add("Mid. Linebacker")
        plannedposcell.Items.Add("Out. Linebacker")
        plannedposcell.Items.Add("Strong Safety")
        plannedposcell.Items.Add("Free Safety")
        plannedposcell.Items.Add("Kicker")
        plannedposcell.Items.Add("Punter")
        plannedposcell.Items.Add("Gunner")
        plannedposcell.Items.Add("Kick Returner")

        ' Set some other properties.
        plannedposcell.Resizable = DataGridViewTriState.True
        plannedposcell.SortMode = DataGridViewColumnSortMode.Automatic
        Try
            ' On the first load there is no planPos column yet, so Columns("planPos") gives
            ' Nothing, reading Index throws, and the empty Catch swallows it. On a reload the
            ' column from the previous load is removed here so a single copy is inserted.
            If roster_tr.Columns("planPos").Index > -1 Then roster_tr.Columns.Remove("planPos")
        Catch ex As Exception

        End Try
        ' Inserting at POS's current index puts planPos just left of POS. planMode is later
        ' inserted at POS's new index, which gives the order planPos, planMode, POS.
        roster_tr.Columns.Insert(roster_tr.Columns("POS").Index, plannedposcell)
        roster_tr.Columns("planPos").SortMode = DataGridViewColumnSortMode.Automatic

        Dim plannedmodecell As New DataGridViewComboBoxColumn()
        plannedmodecell.HeaderText = "planMode"
        plannedmodecell.Name = "planMode"

        ' Create and add items to the plannedmodecell combo box
        plannedmodecell.Items.Add("---")
        plannedmodecell.Items.Add("Starter")
        plannedmodecell.Items.Add("Backup")
        plannedmodecell.Items.Add("Sell him")
        plannedmodecell.Items.Add("Fire him")
        plannedmodecell.Items.Add("Project")
        plannedmodecell.Items.Add("only League/Cup")
        plannedmodecell.Items.Add("only Friendly")
        plannedmodecell.SortMode = DataGridViewColumnSortMode.Automatic
        plannedmodecell.Resizable = DataGridViewTriState.True
        Try
            ' Same guard as for planPos: throws and is ignored when the column is absent, and
            ' removes the earlier copy on a reload.
            If roster_tr.Columns("planMode").Index > -1 Then roster_tr.Columns.Remove("planMode")
        Catch ex As Exception

        End Try
        roster_tr.Columns.Insert(roster_tr.Columns("POS").Index, plannedmodecell)
        roster_tr.Columns("planMode").SortMode = DataGridViewColumnSortMode.Automatic

        ' readgridwidth returns saved widths by column position, and more than one entry counts as
        ' a saved layout. Widths are applied index by index. A column past the end of the array,
        ' or with a width the grid rejects, fails alone in the inner catch while the other columns
        ' are still set.
        Dim mywidths As Integer() = readgridwidth("roster_tr")
        If mywidths.Length > 1 Then
            Try
                Dim index As Integer = 0
                For index = 0 To (roster_tr.ColumnCount - 1)
                    Try
                        roster_tr.Columns.Item(index).Width = mywidths(index)
                    Catch ex As Exception
                        status("roster inner catch" & ex.Message)
                    End Try
                Next index
            Catch ex As Exception
                status("roster outer catch" & ex.Message)
            End Try
        Else
            ' No saved layout, so fixed defaults apply: 120 for Name, 100 for natPos, 50 for
            ' planPos, and colwidth 30 for each skill and cap column. ID is set to its own minimum
            ' width since it is hidden anyway.
            roster_tr.Columns("ID").Width = roster_tr.Columns("ID").MinimumWidth
            roster_tr.Columns("Name").Width = 120
            roster_tr.Columns("natPos").Width = 100
            roster_tr.Columns("planPos").Width = 50
            roster_tr.Columns("POS").Width = colwidth
            roster_tr.Columns("VIS").Width = colwidth
            roster_tr.Columns("FOO").Width = colwidth
            roster_tr.Columns("CAR").Width = colwidth
            roster_tr.Columns("TAC").Width = colwidth
            roster_tr.Columns("BLO").Width = colwidth
            roster_tr.Columns("PAS").Width = colwidth
            roster_tr.Columns("CAT").Width = colwidth
            roster_tr.Columns("KIC").Width = colwidth
            roster_tr.Columns("PUN").Width = colwidth
            roster_tr.Columns("SPE").Width = colwidth
            roster_tr.Columns("STR").Width = colwidth
            roster_tr.Columns("AGI").Width = colwidth
            roster_tr.Columns("STA").Width = colwidth
            roster_tr.Columns("speed cap").Width = colwidth
            roster_tr.Columns("strength cap").Width = colwidth
            roster_tr.Columns("agility cap").Width = colwidth
        End If

        ' The present-state coloring always runs. The comparison with the earlier snapshot runs
        ' only when a compare date survived the checks above, and it gets that snapshot's remark
        ' through get_remark.
        refreshstop = True
        roster_makecolor_presentroster_tr()
        If comparedate.Length > 0 Then
            status("trigger roster_makecolor_tr now with " & comparedate)
            roster_makecolor_tr(comparedate, get_remark(comparedate))
        End If

        ' Freezing a DataGridView column also freezes every column displayed to its left. The
        ' hidden ID column and these four therefore stay in place while the skill columns scroll,
        ' and the wider divider after planMode marks where scrolling starts.
        roster_tr.Columns("Name").Frozen = True
        roster_tr.Columns("natPos").Frozen = True
        roster_tr.Columns("planPos").Frozen = True
        roster_tr.Columns("planMode").Frozen = True
        roster_tr.Columns("planMode").DividerWidth = 2
        ' The helper columns are only hidden, not removed, so their values stay readable by column
        ' name.
        roster_tr.Columns("planPosh").Visible = False
        roster_tr.Columns("planModeh").Visible = False
        roster_tr.Columns("ID").Visible = False

        ' Brings the tab page at index 1 to the front once the grid is ready.
        tab.SelectTab(1)
        status("training (" & storedate & ") loaded")
        grid_storeresize = True

        ' Clearing needrostertrreload marks the grid as current. refreshstop is released only now,
        ' after every cell value and style has been set.
        needrostertrreload = False
        refreshstop = False
        roster_tr.Visible = True
        bp("")
    End Sub

    ''' <summary>
    ''' Shows text in the processstep label together with the wait cursor. An empty string clears
    ''' the label and restores the default cursor, so each caller pairs bp(text) at the start with
    ''' bp("") at the end.
    ''' </summary>
    Private Sub bp(text As String)
        If text.Length = 0 Then
            processstep.Text = ""
            Cursor = Cursors.Default
        Else
            processstep.Text = text
            Cursor = Cursors.WaitCursor
        End If
    End Sub

    'you need to call this by your own
    Private Sub roster_makecolor_presentroster()
        ' Walks every row of the roster grid. It fills the plan combo cells from their hidden h
        ' columns, then styles cells for retiring players, injuries, reached or near skill caps,
        ' talent-limited skills and a PC% of 100 or more. The Try wraps the whole loop, so the
        ' first exception ends the pass, leaves later rows unstyled, and is reported through
        ' status.
        bp("add colors to roster")
        Try
            For mrow = 0 To roster.RowCount - 1
                Application.DoEvents()
                ' Copies the hidden stored value into the combo cell. An empty or null value shows
                ' no text and is replaced by the --- entry, so every row shows an item from the
                ' list.
                roster.Rows(mrow).Cells("planPos").Value = roster.Rows(mrow).Cells("planPosh").Value
                If roster.Rows(mrow).Cells("planPos").FormattedValue.ToString = "" Then
                    roster.Rows(mrow).Cells("planPos").Value = "---"
                End If
                roster.Rows(mrow).Cells("planMode").Value = roster.Rows(mrow).Cells("planModeh").Value
                If roster.Rows(mrow).Cells("planMode").FormattedValue.ToString = "" Then
                    roster.Rows(mrow).Cells("planMode").Value = "---"
                End If
                Application.DoEvents()
                ' A retire value of X colors every cell of the row. Checks later in this pass can
                ' still restyle single cells, such as Name for an injury or a skill at its cap.
                If roster.Rows(mrow).Cells("retire").FormattedValue.ToString = "X" Then
                    For mcol = 0 To roster.ColumnCount - 1
                        roster.Rows(mrow).Cells(mcol).Style.BackColor = lbl_bgretire.BackColor
                        roster.Rows(mrow).Cells(mcol).Style.ForeColor = lbl_fontretire.BackColor
                        roster.Rows(mrow).Cells(mcol).ToolTipText = "player plans to retire"
                    Next
                End If
                ' Any INJ text other than 0, an empty one included, counts as injured and colors
                ' both INJ and Name.
                If roster.Rows(mrow).Cells("INJ").FormattedValue.ToString <> "0" Then
                    roster.Rows(mrow).Cells("INJ").Style.BackColor = lbl_injury.BackColor
                    roster.Rows(mrow).Cells("Name").Style.BackColor = lbl_injury.BackColor
                    roster.Rows(mrow).Cells("INJ").Style.ForeColor = lbl_fontinjured.BackColor
                    roster.Rows(mrow).Cells("Name").Style.ForeColor = lbl_fontinjured.BackColor
                    roster.Rows(mrow).Cells("Name").ToolTipText = "player injured"
                End If

                ' The cap columns of this grid use ! for a reached cap, shown bold, and ? for a
                ' near one, shown italic. Both use the same two colors and differ only in the
                ' font. Each marked cell gets its own new Font.
                If roster.Rows(mrow).Cells("speed cap").FormattedValue.ToString = "!" Then
                    roster.Rows(mrow).Cells("speed cap").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("speed cap").Style.ForeColor = lbl_skillcap.BackColor
                    roster.Rows(mrow).Cells("SPE").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("SPE").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("SPE", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("SPE").ToolTipText = "player reached speed cap"
                End If

                If roster.Rows(mrow).Cells("speed cap").FormattedValue.ToString = "?" Then
                    roster.Rows(mrow).Cells("speed cap").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("speed cap").Style.ForeColor = lbl_skillcap.BackColor
                    roster.Rows(mrow).Cells("SPE").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("SPE").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Italic)
                    roster.Item("SPE", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("SPE").ToolTipText = "player near speed cap"
                End If

                If roster.Rows(mrow).Cells("strength cap").FormattedValue.ToString = "!" Then
                    roster.Rows(mrow).Cells("strength cap").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("strength cap").Style.ForeColor = lbl_skillcap.BackColor
                    roster.Rows(mrow).Cells("STR").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("STR").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("STR", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("STR").ToolTipText = "player reached strength cap"
                End If

                If roster.Rows(mrow).Cells("strength cap").FormattedValue.ToString = "?" Then
                    roster.Rows(mrow).Cells("strength cap").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("strength cap").Style.ForeColor = lbl_skillcap.BackColor
                    roster.Rows(mrow).Cells("STR").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("STR").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Italic)
                    roster.Item("STR", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("STR").ToolTipText = "player near strength cap"
                End If

                If roster.Rows(mrow).Cells("agility cap").FormattedValue.ToString = "!" Then
                    roster.Rows(mrow).Cells("agility cap").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("agility cap").Style.ForeColor = lbl_skillcap.BackColor
                    roster.Rows(mrow).Cells("AGI").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("AGI").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("AGI", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("AGI").ToolTipText = "player reached agility cap"
                End If

                If roster.Rows(mrow).Cells("agility cap").FormattedValue.ToString = "?" Then
                    roster.Rows(mrow).Cells("agility cap").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("agility cap").Style.ForeColor = lbl_skillcap.BackColor
                    roster.Rows(mrow).Cells("AGI").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("AGI").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Italic)
                    roster.Item("AGI", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("AGI").ToolTipText = "player near agility cap"
                End If

                ' The talent cap comes from TAL, which must equal one of the listed half steps
                ' exactly. For example, TAL 3 gives cap 44, so a POS of 44 or more is marked and
                ' 43.5 is not. A TAL outside the list leaves cap at 0, so every non-negative skill
                ' checked below is marked. TAL is converted from its displayed text, and text that
                ' is not a number throws and ends the pass.
                Dim cap As Double = 0
                'define cap
                Dim talent As Double = roster.Rows(mrow).Cells("TAL").FormattedValue.ToString
                Dim ratio As Double = roster.Rows(mrow).Cells("RAT").FormattedValue.ToString
                'select case talent
                Select Case talent
                    Case 0.5 : cap = 36.6
                    Case 1 : cap = 38
                    Case 1.5 : cap = 39.5
                    Case 2 : cap = 41
                    Case 2.5 : cap = 42.5
                    Case 3 : cap = 44
                    Case 3.5 : cap = 45.5
                    Case 4 : cap = 47
                    Case 4.5 : cap = 48.5
                    Case 5 : cap = 50
                End Select
                ' Comparing the displayed text with a Double converts the text to a number first,
                ' so the test is numeric. The talent cap is checked for the ten skills from POS to
                ' PUN, while SPE, STR and AGI are styled by their cap markers above.
                If roster.Rows(mrow).Cells("POS").FormattedValue.ToString >= cap Then
                    roster.Rows(mrow).Cells("POS").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("POS").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("POS", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("POS").ToolTipText = "player reached possible cap (limited by talent)"
                End If

                If roster.Rows(mrow).Cells("VIS").FormattedValue.ToString >= cap Then
                    roster.Rows(mrow).Cells("VIS").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("VIS").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("VIS", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("VIS").ToolTipText = "player reached possible cap (limited by talent)"
                End If

                If roster.Rows(mrow).Cells("FOO").FormattedValue.ToString >= cap Then
                    roster.Rows(mrow).Cells("FOO").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("FOO").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("FOO", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("FOO").ToolTipText = "player reached possible cap (limited by talent)"
                End If

                If roster.Rows(mrow).Cells("CAR").FormattedValue.ToString >= cap Then
                    roster.Rows(mrow).Cells("CAR").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("CAR").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("CAR", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("CAR").ToolTipText = "player reached possible cap (limited by talent)"
                End If
                If roster.Rows(mrow).Cells("TAC").FormattedValue.ToString >= cap Then
                    roster.Rows(mrow).Cells("TAC").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("TAC").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("TAC", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("TAC").ToolTipText = "player reached possible cap (limited by talent)"
                End If
                If roster.Rows(mrow).Cells("BLO").FormattedValue.ToString >= cap Then
                    roster.Rows(mrow).Cells("BLO").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("BLO").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("BLO", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("BLO").ToolTipText = "player reached possible cap (limited by talent)"
                End If
                If roster.Rows(mrow).Cells("CAT").FormattedValue.ToString >= cap Then
                    roster.Rows(mrow).Cells("CAT").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("CAT").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("CAT", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("CAT").ToolTipText = "player reached possible cap (limited by talent)"
                End If
                If roster.Rows(mrow).Cells("PAS").FormattedValue.ToString >= cap Then
                    roster.Rows(mrow).Cells("PAS").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("PAS").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("PAS", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("PAS").ToolTipText = "player reached possible cap (limited by talent)"
                End If
                If roster.Rows(mrow).Cells("KIC").FormattedValue.ToString >= cap Then
                    roster.Rows(mrow).Cells("KIC").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("KIC").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("KIC", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("KIC").ToolTipText = "player reached possible cap (limited by talent)"
                End If
                If roster.Rows(mrow).Cells("PUN").FormattedValue.ToString >= cap Then
                    roster.Rows(mrow).Cells("PUN").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("PUN").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("PUN", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("PUN").ToolTipText = "player reached possible cap (limited by talent)"
                End If

                ' A PC% of 100 or more is marked as the maximum, compared numerically in the same
                ' way as the skills.
                If roster.Rows(mrow).Cells("PC%").FormattedValue.ToString >= 100 Then
                    roster.Rows(mrow).Cells("PC%").Style.BackColor = lbl_bgskillcap.BackColor
                    roster.Rows(mrow).Cells("PC%").Style.ForeColor = lbl_skillcap.BackColor
                    Dim cellfont As New Font(roster.Font, FontStyle.Bold)
                    roster.Item("PC%", mrow).Style.Font = cellfont
                    roster.Rows(mrow).Cells("PC%").ToolTipText = "player reached maximum"
                End If
                ' A third yield per row keeps the window responsive over a long roster.
                Application.DoEvents()
            Next
        Catch ex As Exception
            ' Reports the first failure. Rows before it keep their styles, and rows from it onward
            ' stay as they were.
            status("roster_makecolor_presentroster() failed with " & ex.Message)
        End Try
        ' Sits outside the Try, so the label and cursor are reset after a failure too.
        bp("")
    End Sub

End Class
