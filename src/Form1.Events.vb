Imports System.Drawing.Text
Imports System.IO.Compression
Imports System.ComponentModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the planned position and mode of one weighted-positions row. It first copies the
    ''' visible planPos and planMode values into the hidden planPosh and planModeh columns, because
    ''' the header-click handlers sort those two columns by their hidden copies. It then deletes any
    ''' stored plan for the row's ID and inserts the current pair, so a second save replaces the
    ''' plan instead of adding another row. Errors are only reported through status and are never
    ''' rethrown.
    ''' </summary>
    Private Sub storeplanningwpos(storerow As Integer)
        Try
            ' Writing these cells raises CellValueChanged again; callers set refreshstop first so
            ' that second event does not start another save.
            wpos.Rows(storerow).Cells("planPosh").Value = wpos.Rows(storerow).Cells("planPos").Value
            wpos.Rows(storerow).Cells("planModeh").Value = wpos.Rows(storerow).Cells("planMode").Value
            'planning mode
            Dim w_giid As String
            ' The ID is put into both statements without quotes, so it has to be numeric text for
            ' the SQL to parse.
            w_giid = wpos.Rows(storerow).Cells("ID").FormattedValue.ToString
            ' The delete's result is not checked, so a failed delete goes unnoticed and only the
            ' insert decides what the status line reports.
            db.sendsql("delete from plannedPos where pp_giid=" & w_giid)
            Dim s_sql As String = ""
            s_sql += "insert into plannedPos (pp_giid,planPos,planMode) values("
            s_sql += w_giid & ","
            ' Single quotes in the text are doubled so the value stays inside one SQL string
            ' literal, for example O'Neil becomes 'O''Neil'.
            s_sql += "'" & wpos.Rows(storerow).Cells("planPos").FormattedValue.ToString.Replace("'", "''") & "',"
            s_sql += "'" & wpos.Rows(storerow).Cells("planMode").FormattedValue.ToString.Replace("'", "''") & "'"
            s_sql += ")"
            ' Only a result of exactly one affected row counts as success; any other count reports
            ' the pending database error instead.
            If db.sendsql(s_sql) = 1 Then
                status("stored mode wpos for " & wpos.Rows(storerow).Cells("Name").FormattedValue.ToString)
                ' Both roster views are marked for reload because the stored plan changed.
                needrostereload = True
                needrostertrreload = True
            Else
                status("failed storing mode wpos for " & wpos.Rows(storerow).Cells("Name").FormattedValue.ToString & " with " & db.clear_error)
            End If
        Catch ex As Exception
            status("failed storing mode wpos for " & wpos.Rows(storerow).Cells("Name").FormattedValue.ToString & " with " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sorts the roster by the clicked column and toggles the direction on each further click.
    ''' global_sortindex and global_sortmode are shared with the training roster and the
    ''' weighted-positions grid, so a column at the same index in another grid continues that toggle
    ''' instead of starting fresh.
    ''' </summary>
    Private Sub roster_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles roster.ColumnHeaderMouseClick
        Try
            ' A newly clicked column gets a preset mode. Listed numeric columns are preset to asc,
            ' so the toggle below sorts them descending first. Any other column is preset to desc,
            ' so it sorts ascending first. For example, clicking RAT once presets asc and sorts
            ' descending, and clicking it again sorts ascending.
            If global_sortindex <> e.ColumnIndex Then
                If e.ColumnIndex = roster.Columns("RAT").Index Or
                    e.ColumnIndex = roster.Columns("POS").Index Or
                    e.ColumnIndex = roster.Columns("VIS").Index Or
                    e.ColumnIndex = roster.Columns("INT").Index Or
                    e.ColumnIndex = roster.Columns("FOO").Index Or
                    e.ColumnIndex = roster.Columns("CAR").Index Or
                    e.ColumnIndex = roster.Columns("TAC").Index Or
                    e.ColumnIndex = roster.Columns("BLO").Index Or
                    e.ColumnIndex = roster.Columns("PAS").Index Or
                    e.ColumnIndex = roster.Columns("CAT").Index Or
                    e.ColumnIndex = roster.Columns("KIC").Index Or
                    e.ColumnIndex = roster.Columns("PUN").Index Or
                    e.ColumnIndex = roster.Columns("SPE").Index Or
                    e.ColumnIndex = roster.Columns("STR").Index Or
                    e.ColumnIndex = roster.Columns("AGI").Index Or
                    e.ColumnIndex = roster.Columns("PC%").Index Or
                    e.ColumnIndex = roster.Columns("TAL").Index Or
                    e.ColumnIndex = roster.Columns("EXP").Index Or
                    e.ColumnIndex = roster.Columns("TC%").Index Or
                    e.ColumnIndex = roster.Columns("TW").Index Or
                    e.ColumnIndex = roster.Columns("Est.Wage").Index Or
                    e.ColumnIndex = roster.Columns("Est.Wage%").Index Or
                    e.ColumnIndex = roster.Columns("Wage").Index Then
                    global_sortmode = dgv_sortmode.asc
                Else
                    global_sortmode = dgv_sortmode.desc
                End If
            End If

            ' planMode and planPos are sorted by their hidden copies. The test is inverted
            ' compared with the general branch: asc gives Descending here. Because these columns
            ' are not in the list above, their preset is desc and the first click sorts ascending.
            If e.ColumnIndex = roster.Columns("planMode").Index Then
                'sort human readable
                If global_sortmode = dgv_sortmode.asc Then
                    roster.Sort(roster.Columns("planModeh"), System.ComponentModel.ListSortDirection.Descending)
                    global_sortmode = dgv_sortmode.desc
                    global_sortindex = e.ColumnIndex
                Else
                    roster.Sort(roster.Columns("planModeh"), System.ComponentModel.ListSortDirection.Ascending)
                    global_sortmode = dgv_sortmode.asc
                    global_sortindex = e.ColumnIndex
                End If
            ElseIf e.ColumnIndex = roster.Columns("planPos").Index Then
                'sort human readable
                If global_sortmode = dgv_sortmode.asc Then
                    roster.Sort(roster.Columns("planPosh"), System.ComponentModel.ListSortDirection.Descending)
                    global_sortmode = dgv_sortmode.desc
                    global_sortindex = e.ColumnIndex
                Else
                    roster.Sort(roster.Columns("planPosh"), System.ComponentModel.ListSortDirection.Ascending)
                    global_sortmode = dgv_sortmode.asc
                    global_sortindex = e.ColumnIndex
                End If
                'sort all other columns
            Else
                ' The general case: the stored mode is flipped, and the grid sorts in the new
                ' direction.
                If global_sortmode = dgv_sortmode.desc Then
                    roster.Sort(roster.Columns(e.ColumnIndex), System.ComponentModel.ListSortDirection.Ascending)
                    global_sortmode = dgv_sortmode.asc
                    global_sortindex = e.ColumnIndex
                Else
                    roster.Sort(roster.Columns(e.ColumnIndex), System.ComponentModel.ListSortDirection.Descending)
                    global_sortmode = dgv_sortmode.desc
                    global_sortindex = e.ColumnIndex
                End If
            End If
        Catch ex As Exception
            ' An exception here (for example, one of the named columns is missing) leaves the sort
            ' mode and index as they were before the click.
            status("roster.ColumnHeaderMousClick failes with " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same toggle scheme as the roster handler, but with the shorter column list of the training
    ''' grid. Skill columns that are not listed here sort ascending on their first click.
    ''' </summary>
    Private Sub roster_tr_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles roster_tr.ColumnHeaderMouseClick
        Try
            If global_sortindex <> e.ColumnIndex Then
                ' These columns sort descending on the first click after they are preset to asc;
                ' every other column sorts ascending first.
                If e.ColumnIndex = roster_tr.Columns("POS").Index Or
                    e.ColumnIndex = roster_tr.Columns("VIS").Index Or
                    e.ColumnIndex = roster_tr.Columns("FOO").Index Or
                    e.ColumnIndex = roster_tr.Columns("CAR").Index Or
                    e.ColumnIndex = roster_tr.Columns("TAC").Index Or
                    e.ColumnIndex = roster_tr.Columns("BLO").Index Or
                    e.ColumnIndex = roster_tr.Columns("PAS").Index Or
                    e.ColumnIndex = roster_tr.Columns("CAT").Index Or
                    e.ColumnIndex = roster_tr.Columns("KIC").Index Or
                    e.ColumnIndex = roster_tr.Columns("PUN").Index Or
                    e.ColumnIndex = roster_tr.Columns("SPE").Index Or
                    e.ColumnIndex = roster_tr.Columns("STR").Index Or
                    e.ColumnIndex = roster_tr.Columns("AGI").Index Or
                    e.ColumnIndex = roster_tr.Columns("PC%").Index Or
                    e.ColumnIndex = roster_tr.Columns("TW").Index Then
                    global_sortmode = dgv_sortmode.asc
                Else
                    global_sortmode = dgv_sortmode.desc
                End If
            End If

            ' Plan columns sort by their hidden copies, using the same inverted test as in the
            ' roster handler.
            If e.ColumnIndex = roster_tr.Columns("planMode").Index Then
                'sort human readable
                If global_sortmode = dgv_sortmode.asc Then
                    roster_tr.Sort(roster_tr.Columns("planModeh"), System.ComponentModel.ListSortDirection.Descending)
                    global_sortmode = dgv_sortmode.desc
                    global_sortindex = e.ColumnIndex
                Else
                    roster_tr.Sort(roster_tr.Columns("planModeh"), System.ComponentModel.ListSortDirection.Ascending)
                    global_sortmode = dgv_sortmode.asc
                    global_sortindex = e.ColumnIndex
                End If
            ElseIf e.ColumnIndex = roster_tr.Columns("planPos").Index Then
                'sort human readable
                If global_sortmode = dgv_sortmode.asc Then
                    roster_tr.Sort(roster_tr.Columns("planPosh"), System.ComponentModel.ListSortDirection.Descending)
                    global_sortmode = dgv_sortmode.desc
                    global_sortindex = e.ColumnIndex
                Else
                    roster_tr.Sort(roster_tr.Columns("planPosh"), System.ComponentModel.ListSortDirection.Ascending)
                    global_sortmode = dgv_sortmode.asc
                    global_sortindex = e.ColumnIndex
                End If
            Else


                If global_sortmode = dgv_sortmode.desc Then
                    roster_tr.Sort(roster_tr.Columns(e.ColumnIndex), System.ComponentModel.ListSortDirection.Ascending)
                    global_sortmode = dgv_sortmode.asc
                    global_sortindex = e.ColumnIndex
                Else
                    roster_tr.Sort(roster_tr.Columns(e.ColumnIndex), System.ComponentModel.ListSortDirection.Descending)
                    global_sortmode = dgv_sortmode.desc
                    global_sortindex = e.ColumnIndex
                End If
            End If

        Catch ex As Exception
            status("roster_tr.ColumnHeaderMousClick failes with " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same toggle scheme for the weighted-positions grid. Here the position columns are the ones
    ''' that sort descending first.
    ''' </summary>
    Private Sub wpos_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles wpos.ColumnHeaderMouseClick
        Try
            If global_sortindex <> e.ColumnIndex Then
                If e.ColumnIndex = wpos.Columns("QB").Index Or
                    e.ColumnIndex = wpos.Columns("RB").Index Or
                    e.ColumnIndex = wpos.Columns("FB").Index Or
                    e.ColumnIndex = wpos.Columns("TE").Index Or
                    e.ColumnIndex = wpos.Columns("WR").Index Or
                    e.ColumnIndex = wpos.Columns("OG").Index Or
                    e.ColumnIndex = wpos.Columns("OT").Index Or
                    e.ColumnIndex = wpos.Columns("OC").Index Or
                    e.ColumnIndex = wpos.Columns("NT").Index Or
                    e.ColumnIndex = wpos.Columns("DT").Index Or
                    e.ColumnIndex = wpos.Columns("DE").Index Or
                    e.ColumnIndex = wpos.Columns("CB").Index Or
                    e.ColumnIndex = wpos.Columns("FS").Index Or
                    e.ColumnIndex = wpos.Columns("SS").Index Or
                    e.ColumnIndex = wpos.Columns("MLB").Index Or
                    e.ColumnIndex = wpos.Columns("OLB").Index Or
                    e.ColumnIndex = wpos.Columns("K").Index Or
                    e.ColumnIndex = wpos.Columns("P").Index Or
                    e.ColumnIndex = wpos.Columns("G").Index Or
                    e.ColumnIndex = wpos.Columns("KR").Index Then
                    global_sortmode = dgv_sortmode.asc
                Else
                    global_sortmode = dgv_sortmode.desc
                End If
            End If

            ' The plan columns of this grid hold the cells saved by storeplanningwpos, and they
            ' sort by the hidden copies that method keeps current.
            If e.ColumnIndex = wpos.Columns("planMode").Index Then
                'sort human readable
                If global_sortmode = dgv_sortmode.asc Then
                    wpos.Sort(wpos.Columns("planModeh"), System.ComponentModel.ListSortDirection.Descending)
                    global_sortmode = dgv_sortmode.desc
                    global_sortindex = e.ColumnIndex
                Else
                    wpos.Sort(wpos.Columns("planModeh"), System.ComponentModel.ListSortDirection.Ascending)
                    global_sortmode = dgv_sortmode.asc
                    global_sortindex = e.ColumnIndex
                End If
            ElseIf e.ColumnIndex = wpos.Columns("planPos").Index Then
                'sort human readable
                If global_sortmode = dgv_sortmode.asc Then
                    wpos.Sort(wpos.Columns("planPosh"), System.ComponentModel.ListSortDirection.Descending)
                    global_sortmode = dgv_sortmode.desc
                    global_sortindex = e.ColumnIndex
                Else
                    wpos.Sort(wpos.Columns("planPosh"), System.ComponentModel.ListSortDirection.Ascending)
                    global_sortmode = dgv_sortmode.asc
                    global_sortindex = e.ColumnIndex
                End If
            Else
                If global_sortmode = dgv_sortmode.desc Then
                    wpos.Sort(wpos.Columns(e.ColumnIndex), System.ComponentModel.ListSortDirection.Ascending)
                    global_sortmode = dgv_sortmode.asc
                    global_sortindex = e.ColumnIndex
                Else
                    wpos.Sort(wpos.Columns(e.ColumnIndex), System.ComponentModel.ListSortDirection.Descending)
                    global_sortmode = dgv_sortmode.desc
                    global_sortindex = e.ColumnIndex
                End If
            End If

        Catch ex As Exception
            status("wpos.ColumnHeaderMousClick failes with " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Every width change is saved immediately, including each step of a drag, so the layout
    ''' survives a restart.
    ''' </summary>
    Private Sub roster_tr_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles roster_tr.ColumnWidthChanged
        storegridwidth(roster_tr)
    End Sub

    Private Sub roster_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles roster.ColumnWidthChanged
        storegridwidth(roster)
    End Sub

    ''' <summary>
    ''' Sorting reorders the rows, so the per-row coloring has to be rebuilt afterwards. refreshstop
    ''' keeps value-changed handlers from reacting while cells are restyled, and hiding the grid
    ''' avoids a repaint for each styled cell.
    ''' </summary>
    Private Sub roster_Sorted(sender As Object, e As EventArgs) Handles roster.Sorted
        refreshstop = True
        roster.Visible = False
        roster_makecolor_presentroster()
        ' An empty converted date means no comparison was chosen, so only the present-roster
        ' coloring is applied.
        Dim compare_to As String = tools.storedate_todb(cmb_comparedate.Text)
        If compare_to.Length > 0 Then
            roster_makecolor(compare_to, database.get_remark(compare_to))
        End If
        roster.Visible = True
        refreshstop = False
    End Sub

    ''' <summary>
    ''' Same rebuild for the training grid, driven by its own comparison-date box.
    ''' </summary>
    Private Sub roster_tr_Sorted(sender As Object, e As EventArgs) Handles roster_tr.Sorted
        refreshstop = True
        roster_tr.Visible = False
        roster_makecolor_presentroster_tr()
        Dim compare_to As String = tools.storedate_todb(cmb_comparedate_tr.Text)
        If compare_to.Length > 0 Then
            roster_makecolor_tr(compare_to, database.get_remark(compare_to))
        End If
        roster_tr.Visible = True
        refreshstop = False
    End Sub

    ''' <summary>
    ''' Only two columns accept edits, and they are chosen by position: 3 for planning mode and 6
    ''' for planning position. These indices must match the cases in wpos_CellValueChanged and the
    ''' real order of the planMode and planPos columns.
    ''' </summary>
    Private Sub wpos_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles wpos.CellBeginEdit
        Select Case e.ColumnIndex
            Case 3 'planning mode
            Case 6 'planning pos
            Case Else
                e.Cancel = True
        End Select
    End Sub

    ''' <summary>
    ''' Saves a plan edit as soon as the cell value changes. Loads and saves set refreshstop first,
    ''' so values written by code are not saved back.
    ''' </summary>
    Private Sub wpos_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles wpos.CellValueChanged
        If refreshstop = False Then
            Try
                Dim storerow As Integer = e.RowIndex
                Dim storecolumn As Integer = e.ColumnIndex
                Select Case storecolumn
                    ' refreshstop stays set during the save, because storeplanningwpos writes the
                    ' hidden columns and would otherwise run this handler again. storeplanningwpos
                    ' catches its own exceptions, so the flag is always cleared afterwards.
                    Case 3
                        'plan mode
                        refreshstop = True
                        storeplanningwpos(storerow)
                        refreshstop = False
                    Case 6
                        'plan pos
                        refreshstop = True
                        storeplanningwpos(storerow)
                        refreshstop = False
                End Select

            Catch ex As Exception
                status("end wpos edit: " & ex.ToString)
            End Try
        End If
    End Sub

    Private Sub wpos_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles wpos.ColumnWidthChanged
        storegridwidth(wpos)
    End Sub

    ''' <summary>
    ''' The dialog reads modus when it opens, so the mode has to be set before ShowDialog.
    ''' </summary>
    Private Sub ExportWeightSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportWeightSettingsToolStripMenuItem.Click
        export.modus = export.exportmode.weights
        export.ShowDialog()
    End Sub

    Private Sub ImortWeightSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImortWeightSettingsToolStripMenuItem.Click
        export.modus = export.exportmode.weights_import
        export.ShowDialog()
    End Sub

    ''' <summary>
    ''' These handlers use Click rather than CheckedChanged, so changing the display mode rebuilds
    ''' the grid once instead of once for each radio button that changes state.
    ''' </summary>
    Private Sub radio_percentage_roster_Click(sender As Object, e As EventArgs) Handles radio_percentage_roster.Click
        loadweightedpositions()
    End Sub

    Private Sub radio_percentage_absolute_Click(sender As Object, e As EventArgs) Handles radio_percentage_absolute.Click
        loadweightedpositions()
    End Sub

    Private Sub radio_absolute_Click(sender As Object, e As EventArgs) Handles radio_absolute.Click
        loadweightedpositions()
    End Sub

    Private Sub radio_asstars_Click(sender As Object, e As EventArgs) Handles radio_asstars.Click
        loadweightedpositions()
    End Sub

    ''' <summary>
    ''' Sorting moves rows, so the cell colors are applied again to match the new order.
    ''' </summary>
    Private Sub wpos_Sorted(sender As Object, e As EventArgs) Handles wpos.Sorted
        makecolor_wpos()
    End Sub

    Private Sub btn_storedateremark_Click(sender As Object, e As EventArgs) Handles btn_storedateremark.Click
        'date for roster
        Try
            ' Attaches the remark to the stored snapshot whose date is chosen in the date box. The
            ' date is converted to its database form first, and both values have their quotes
            ' doubled.
            Dim s_sql As String = "update rosterrefresh set remark='" & (txt_storedateremark.Text.Replace("'", "''")) & "' where store_date='" & tools.storedate_todb(cmb_storedate.Text).Replace("'", "''") & "'"
            ' Zero affected rows also counts as a failure, for example when no snapshot matches
            ' the converted date.
            If db.sendsql(s_sql) > 0 Then
                status("remark stored")
            Else
                status("failed storing refresh description with " & db.clear_error & " for " & txt_storedateremark.Text)
            End If
        Catch ex As Exception
            status("failed storing refresh description with " & ex.Message & " for " & txt_storedateremark.Text)
        End Try
    End Sub

    Private Sub btn_storedateremark_tr_Click(sender As Object, e As EventArgs) Handles btn_storedateremark_tr.Click
        'date for roster
        Try
            ' Same as the roster remark, but it reads the training tab's date box and text box.
            Dim s_sql As String = "update rosterrefresh set remark='" & (txt_storedateremark_tr.Text.Replace("'", "''")) & "' where store_date='" & tools.storedate_todb(cmb_storedate_tr.Text).Replace("'", "''") & "'"
            If db.sendsql(s_sql) > 0 Then
                status("remark stored")
            Else
                status("failed storing refresh description with " & db.clear_error & " for " & txt_storedateremark_tr.Text)
            End If
        Catch ex As Exception
            status("failed storing refresh description with " & ex.Message & " for " & txt_storedateremark_tr.Text)
        End Try

    End Sub

    ''' <summary>
    ''' Each color button follows the same pattern. The dialog opens preset to the label's current
    ''' color, the label takes the result, and the color is saved. The dialog result is not checked,
    ''' so Cancel simply saves the unchanged preset color again.
    ''' </summary>
    Private Sub btn_changedskill_Click(sender As Object, e As EventArgs) Handles btn_changedskill.Click
        colordlg.Color = lbl_changedskill.BackColor
        colordlg.ShowDialog()
        lbl_changedskill.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.backcolor_skillchange)
    End Sub

    Private Sub btn_injured_Click(sender As Object, e As EventArgs) Handles btn_injured.Click
        colordlg.Color = lbl_injury.BackColor
        colordlg.ShowDialog()
        lbl_injury.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.backcolor_injured)
    End Sub

    Private Sub btn_skillcap_Click(sender As Object, e As EventArgs) Handles btn_skillcap.Click
        colordlg.Color = lbl_skillcap.BackColor
        colordlg.ShowDialog()
        lbl_skillcap.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.font_cappedskill)
    End Sub

    Private Sub btn_topvalue_Click(sender As Object, e As EventArgs) Handles btn_topvalue.Click
        colordlg.Color = lbl_topvalue.BackColor
        colordlg.ShowDialog()
        lbl_topvalue.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.backcolor_topskill)
    End Sub

    Private Sub btn_fontchangedskill_Click(sender As Object, e As EventArgs) Handles btn_fontchangedskill.Click
        colordlg.Color = lbl_font_changedskill.BackColor
        colordlg.ShowDialog()
        lbl_font_changedskill.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.font_skillchange)
    End Sub

    Private Sub btn_fontinjured_Click(sender As Object, e As EventArgs) Handles btn_fontinjured.Click
        colordlg.Color = lbl_fontinjured.BackColor
        colordlg.ShowDialog()
        lbl_fontinjured.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.font_injured)

    End Sub

    Private Sub btn_fonttopvalue_Click(sender As Object, e As EventArgs) Handles btn_fonttopvalue.Click
        colordlg.Color = lbl_fonttopvalue.BackColor
        colordlg.ShowDialog()
        lbl_fonttopvalue.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.font_topskill)
    End Sub

    Private Sub btn_tableroster_Click(sender As Object, e As EventArgs) Handles btn_tableroster.Click
        colordlg.Color = lbl_tableroster.BackColor
        colordlg.ShowDialog()
        lbl_tableroster.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.table_roster)
    End Sub


    Private Sub btn_tablewpos_Click(sender As Object, e As EventArgs) Handles btn_tablewpos.Click
        colordlg.Color = lbl_tablewpos.BackColor
        colordlg.ShowDialog()
        lbl_tablewpos.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.table_weightedpositions)
    End Sub

    Private Sub btn_tableweights_Click(sender As Object, e As EventArgs) Handles btn_tableweights.Click
        colordlg.Color = lbl_tableweights.BackColor
        colordlg.ShowDialog()
        lbl_tableweights.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.table_skillweights)
    End Sub

    ''' <summary>
    ''' Saves a color as its signed ARGB integer in text form, for example opaque red is -65536, in
    ''' the styles row named after the enum member. Only exceptions are reported; a zero-row update
    ''' is silent. Afterwards the grid colors are reapplied and both rosters are marked for reload.
    ''' </summary>
    Private Sub storecolor(colorcode As Color, styletype As tools.styletypes)

        Try
            db.sendsql("update styles set colorcode='" & colorcode.ToArgb.ToString & "' where stylename='" & styletype.ToString & "'")
            refreshcolors()
            needrostereload = True
            needrostertrreload = True
        Catch ex As Exception
            status("saving style for " & styletype.ToString & " failed with " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Stores a non-color setting in the same styles.colorcode column, keyed by name. The
    ''' checkboxes below use it with "1" or "0".
    ''' </summary>
    Private Sub storesetting(key As String, value As String)
        Try
            db.sendsql("update styles set colorcode='" & value & "' where stylename='" & key & "'")
            status("saving setting for " & key & " to " & value)
            refreshcolors()
            needrostereload = True
            needrostertrreload = True
        Catch ex As Exception
            status("saving set for " & key & " failed with " & ex.Message)
        End Try
    End Sub

    Private Sub btn_bg_skillcap_Click(sender As Object, e As EventArgs) Handles btn_bg_skillcap.Click
        colordlg.Color = lbl_bgskillcap.BackColor
        colordlg.ShowDialog()
        lbl_bgskillcap.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.backcolor_cappedskill)
    End Sub

    Private Sub btn_bg_retire_Click(sender As Object, e As EventArgs) Handles btn_bg_retire.Click
        colordlg.Color = lbl_bgretire.BackColor
        colordlg.ShowDialog()
        lbl_bgretire.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.backcolor_retire)
    End Sub

    Private Sub btn_fg_retire_Click(sender As Object, e As EventArgs) Handles btn_fg_retire.Click
        colordlg.Color = lbl_fontretire.BackColor
        colordlg.ShowDialog()
        lbl_fontretire.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.font_retire)
    End Sub

    ''' <summary>
    ''' Alternating row colors are read from the swatch labels, so a label must hold the new color
    ''' before this runs; the button handlers set it before they call storecolor.
    ''' </summary>
    Private Sub refreshcolors()
        roster.AlternatingRowsDefaultCellStyle.BackColor = lbl_tableroster.BackColor
        wpos.AlternatingRowsDefaultCellStyle.BackColor = lbl_tablewpos.BackColor
        weight.AlternatingRowsDefaultCellStyle.BackColor = lbl_tableweights.BackColor
        roster_tr.AlternatingRowsDefaultCellStyle.BackColor = lbl_tabletraining.BackColor
        bp("")
    End Sub

    ''' <summary>
    ''' Any failure to open the page is ignored.
    ''' </summary>
    Private Sub VisitCommunityDatabaseAtHttpobtanixdeToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Process.Start("https://community.example/gistudio/")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Selects the sixth tab and refreshes the display before showing the modal dialog.
    ''' </summary>
    Private Sub DeleteRosterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteRosterToolStripMenuItem.Click
        tab.SelectTab(5)
        switchdisplay()
        Form3.ShowDialog()

    End Sub

    ''' <summary>
    ''' The flag is set only by a manual check that finds no update, so silent checks can run again
    ''' until that happens.
    ''' </summary>
    Public Sub checkupdate()
        If Not global_updatedwaschecked Then
            checkforupdates(True)
        End If
    End Sub
    Private Sub CheckForUpdatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        checkforupdates(False)
    End Sub

    ''' <summary>
    ''' Asks the updater whether a version newer than the running one exists. If so, and the user
    ''' agrees, it downloads the new program to update.tmp and then updater.exe into the startup
    ''' folder, starts the updater and ends this process. If there is no update, the updater's error
    ''' text tells a real "no update" (empty text) apart from a failed check. silent hides only the
    ''' "no newer updates" message; errors are always shown.
    ''' </summary>
    Private Sub checkforupdates(silent As Boolean)
        Try
            Dim i_updater As New update

            If i_updater.update_available(version) Then
                ' DoEvents lets the form repaint between the blocking network steps and the
                ' message boxes.
                Application.DoEvents()
                If MsgBox("Would you like to install the updates?", MsgBoxStyle.OkCancel, "There are updates available") = MsgBoxResult.Ok Then
                    Application.DoEvents()
                    Dim v_updateserver As String = i_updater.versiononline
                    ' The download folder is named after the version the server reported, so the
                    ' first download depends on update_available having run on the same instance.
                    If Not i_updater.downloadfile(webbase & "downloads/RZAMS/" & v_updateserver & "/JalteNor.exe", Application.StartupPath & "\update.tmp") Then
                        MsgBox(i_updater.checkerror())
                        Exit Sub
                    Else
                        Application.DoEvents()

                        If Not i_updater.downloadfile(webbase & "downloads/RZAMS/updater.exe", Application.StartupPath & "\updater.exe") Then
                            MsgBox(i_updater.checkerror())
                        Else
                            Application.DoEvents()
                            ' End stops the process at once without the normal form-closing
                            ' sequence, which leaves the downloaded files to the updater.
                            Process.Start(Application.StartupPath & "\updater.exe")
                            'now close
                            End
                        End If


                    End If

                End If
            Else
                ' A false result from update_available can also mean the check failed, so the
                ' error text decides which message appears.
                Dim v_err As String = i_updater.checkerror()
                If v_err.Length = 0 Then
                    If Not silent Then
                        MsgBox("no newer updates available")
                        global_updatedwaschecked = True
                    End If

                Else
                    MsgBox("update check failed with " & v_err)
                End If
            End If
        Catch ex As Exception
            status("update failed with " & ex.Message)
        End Try
    End Sub

    Private Sub btn_tabletraining_Click(sender As Object, e As EventArgs) Handles btn_tabletraining.Click
        colordlg.Color = lbl_tabletraining.BackColor
        colordlg.ShowDialog()
        lbl_tabletraining.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.table_training)
    End Sub

    Private Sub RefreshTrainingViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshTrainingViewToolStripMenuItem.Click
        ' Selects the second tab and refreshes it.
        tab.SelectTab(1)
        switchdisplay()
    End Sub

    Private Sub btn_bg_canpopup_Click(sender As Object, e As EventArgs) Handles btn_bg_canpopup.Click
        colordlg.Color = lbl_bg_canpopup.BackColor
        colordlg.ShowDialog()
        lbl_bg_canpopup.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.backcolor_canpopup)
    End Sub

    Private Sub btn_font_canpopup_Click(sender As Object, e As EventArgs) Handles btn_font_canpopup.Click
        colordlg.Color = lbl_font_canpopup.BackColor
        colordlg.ShowDialog()
        lbl_font_canpopup.BackColor = colordlg.Color
        storecolor(colordlg.Color, tools.styletypes.font_canpopup)
    End Sub

    ''' <summary>
    ''' The "actual roster" entry stands for the live roster, which is loaded with empty dates and
    ''' no comparison. Any other entry loads that snapshot compared with the chosen comparison date.
    ''' refreshstop suppresses this handler while code fills the boxes.
    ''' </summary>
    Private Sub cmb_comparedate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_comparedate.SelectedIndexChanged
        If refreshstop = False Then
            If cmb_storedate.Text = "actual roster" Then
                loadroster("", "")
                Exit Sub
            End If
            loadroster(tools.storedate_todb(cmb_storedate.Text), tools.storedate_todb(cmb_comparedate.Text))
        End If
    End Sub

    ''' <summary>
    ''' Same logic for the training tab's pair of date boxes.
    ''' </summary>
    Private Sub cmb_comparedate_tr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_comparedate_tr.SelectedIndexChanged
        If refreshstop = False Then
            If cmb_storedate_tr.Text = "actual roster" Then
                loadroster_tr("", "")
                Exit Sub
            End If
            loadroster_tr(tools.storedate_todb(cmb_storedate_tr.Text), tools.storedate_todb(cmb_comparedate_tr.Text))
        End If
    End Sub


    ''' <summary>
    ''' Sorting reorders the rows, so the stadium coloring is applied again.
    ''' </summary>
    Private Sub g_stadium_Sorted(sender As Object, e As EventArgs)
        color_stadium()
    End Sub

    Private Sub grid_average_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs)
        storegridwidth(grid_average)
    End Sub

    ''' <summary>
    ''' By the time Click runs, a checkbox has already toggled, so Checked holds the new state that
    ''' is saved as "1" or "0".
    ''' </summary>
    Private Sub chk_coloronpopup_Click(sender As Object, e As EventArgs) Handles chk_coloronpopup.Click
        Dim s_setting As String = "1"
        If Not chk_coloronpopup.Checked Then
            s_setting = "0"
        End If
        storesetting("color_on_popup", s_setting)
    End Sub

    Private Sub chk_nodecimals_Click(sender As Object, e As EventArgs) Handles chk_nodecimals.Click
        Dim s_setting As String = "1"
        If Not chk_nodecimals.Checked Then
            s_setting = "0"
        End If
        storesetting("no_decimals", s_setting)
    End Sub

    Private Sub chk_intelligentdisplay_Click(sender As Object, e As EventArgs) Handles chk_intelligentdisplay.Click
        Dim s_setting As String = "1"
        If Not chk_intelligentdisplay.Checked Then
            s_setting = "0"
        End If
        storesetting("intelligentdisplay", s_setting)
    End Sub

    Private Sub TrainingMonitorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TrainingMonitorToolStripMenuItem.Click
        Chart.init()
        Chart.ShowDialog()
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when code sets these boxes, so each such change reloads the
    ''' averages as well.
    ''' </summary>
    Private Sub chk_avg_defense_CheckedChanged(sender As Object, e As EventArgs) Handles chk_avg_defense.CheckedChanged
        loadaverage()
    End Sub

    Private Sub chk_avg_offense_CheckedChanged(sender As Object, e As EventArgs) Handles chk_avg_offense.CheckedChanged
        loadaverage()
    End Sub

    Private Sub chk_avg_specialteam_CheckedChanged(sender As Object, e As EventArgs) Handles chk_avg_specialteam.CheckedChanged
        loadaverage()
    End Sub

    Private Sub chk_average_includeretiring_CheckedChanged(sender As Object, e As EventArgs) Handles chk_average_includeretiring.CheckedChanged
        loadaverage()
    End Sub

    ''' <summary>
    ''' Switches the base address used for the update downloads between its secure and insecure
    ''' values, and saves the choice.
    ''' </summary>
    Private Sub forceinsecure_CheckedChanged(sender As Object, e As EventArgs) Handles forceinsecure.CheckedChanged
        If Not forceinsecure.Checked Then
            webbase = webbase_secure
            storeSettingsToDB()
        Else
            webbase = webbase_insecure
            storeSettingsToDB()
        End If
    End Sub

    ''' <summary>
    ''' The settings table is kept as a single row by deleting all rows before the insert. Neither
    ''' statement's result is checked, so the status message appears even when the save fails. The
    ''' label shows the base address now in effect.
    ''' </summary>
    Private Sub storeSettingsToDB()
        Dim myforceinsecure As String = "0"


        If forceinsecure.Checked Then
            myforceinsecure = "1"
        End If
        LabelInterfaceaddress.Text = webbase

        db.sendsql("delete from settings")
        db.sendsql("insert into settings (forceinsecure) values('" & myforceinsecure & "')")
        status("settings stored")
    End Sub

    ''' <summary>
    ''' If the disposing flag is set, the designer's component container is disposed before the base
    ''' form is.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
