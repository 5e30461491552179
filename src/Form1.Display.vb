' Builds the roster, training and stadium views of the main form and marks their cells by state.
' For each roster row the colour passes load a player's values for an earlier store date into an
' RZAplayer, compare them cell by cell through checkcell or checkcell_tr, and colour cells and set
' tooltips where they differ. The store-date combos are filled from the rosterrefresh table while
' the shared flag refreshstop is True, so their change handlers do not reload the grid during the
' refill. switchdisplay hides every panel and then sizes, shows and loads only the one matching
' the selected tab.
Imports JalteNor.tools
Imports JalteNor.database
Imports System.ComponentModel
Imports System.Security.Cryptography.X509Certificates
Imports System.Globalization.CultureInfo
Imports System.Drawing.Drawing2D
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares the training grid for display. The visible planPos and planMode cells take their
    ''' values from the planPosh and planModeh columns, and a blank value is shown as "---". Any of
    ''' the three cap columns holding "X" colours both the cap cell and its skill cell, bolds the
    ''' skill cell and adds a tooltip.
    ''' </summary>
    Private Sub roster_makecolor_presentroster_tr()
        bp("add colors to training")
        Try
            Dim i As Integer = 0

            ' Application.DoEvents runs several times per row so the form keeps handling messages
            ' while a long roster is processed.
            For i = 0 To roster_tr.RowCount - 1
                Application.DoEvents()

                roster_tr.Rows(i).Cells("planPos").Value = roster_tr.Rows(i).Cells("planPosh").Value
                ' The check uses FormattedValue after the copy, so a null or DBNull hidden value
                ' also ends up as "---".
                If roster_tr.Rows(i).Cells("planPos").FormattedValue.ToString = "" Then
                    roster_tr.Rows(i).Cells("planPos").Value = "---"
                End If

                roster_tr.Rows(i).Cells("planMode").Value = roster_tr.Rows(i).Cells("planModeh").Value
                If roster_tr.Rows(i).Cells("planMode").FormattedValue.ToString = "" Then
                    roster_tr.Rows(i).Cells("planMode").Value = "---"
                End If
                Application.DoEvents()
                If roster_tr.Rows(i).Cells("speed cap").FormattedValue.ToString = "X" Then
                    roster_tr.Rows(i).Cells("speed cap").Style.BackColor = lbl_bgskillcap.BackColor
                    roster_tr.Rows(i).Cells("speed cap").Style.ForeColor = lbl_skillcap.BackColor
                    roster_tr.Rows(i).Cells("SPE").Style.BackColor = lbl_bgskillcap.BackColor
                    roster_tr.Rows(i).Cells("SPE").Style.ForeColor = lbl_skillcap.BackColor
                    ' Each capped skill gets its own Font built from the grid font. Only the style
                    ' of that one cell becomes bold.
                    Dim boldfont As Font = New Font(roster_tr.Font,
                        FontStyle.Bold)
                    roster_tr.Item("SPE", i).Style.Font = boldfont
                    roster_tr.Rows(i).Cells("SPE").ToolTipText = "player reached speed cap"
                End If
                If roster_tr.Rows(i).Cells("strength cap").FormattedValue.ToString = "X" Then
                    roster_tr.Rows(i).Cells("strength cap").Style.BackColor = lbl_bgskillcap.BackColor
                    roster_tr.Rows(i).Cells("strength cap").Style.ForeColor = lbl_skillcap.BackColor
                    roster_tr.Rows(i).Cells("STR").Style.BackColor = lbl_bgskillcap.BackColor
                    roster_tr.Rows(i).Cells("STR").Style.ForeColor = lbl_skillcap.BackColor
                    Dim boldfont As Font = New Font(roster_tr.Font,
                        FontStyle.Bold)
                    roster_tr.Item("STR", i).Style.Font = boldfont
                    roster_tr.Rows(i).Cells("STR").ToolTipText = "player reached strength cap"
                End If
                If roster_tr.Rows(i).Cells("agility cap").FormattedValue.ToString = "X" Then
                    roster_tr.Rows(i).Cells("agility cap").Style.BackColor = lbl_bgskillcap.BackColor
                    roster_tr.Rows(i).Cells("agility cap").Style.ForeColor = lbl_skillcap.BackColor
                    roster_tr.Rows(i).Cells("AGI").Style.BackColor = lbl_bgskillcap.BackColor
                    roster_tr.Rows(i).Cells("AGI").Style.ForeColor = lbl_skillcap.BackColor
                    Dim boldfont As Font = New Font(roster_tr.Font,
                        FontStyle.Bold)
                    roster_tr.Item("AGI", i).Style.Font = boldfont
                    roster_tr.Rows(i).Cells("AGI").ToolTipText = "player reached agility cap"
                End If


                Application.DoEvents()
            Next
        Catch ex As Exception
            status("roster_makecolor_presentroster_tr() failed with " & ex.Message)
        End Try

        bp("")

    End Sub

    ''' <summary>
    ''' Colours the main roster against the snapshot stored under previousstoredate, which is shown
    ''' in the tooltips together with remark. Rows whose ID is not numeric (for example blank rows)
    ''' are skipped completely, including the injury highlight.
    ''' </summary>
    Private Sub roster_makecolor(ByVal previousstoredate As String, ByVal remark As String)
        bp("comparing values..." & previousstoredate)
        status("comparing values..." & previousstoredate)
        Try
            Dim i As Integer = 0
            For i = 0 To roster.RowCount - 1
                Application.DoEvents()
                ' A fresh RZAplayer is made for every row, so no values from the previous player
                ' carry over into the comparison.
                Dim player As New RZAplayer

                If IsNumeric(roster.Rows(i).Cells("ID").FormattedValue.ToString) = True Then

                    ' Any INJ text other than "0" counts as injured, including an empty cell. Both
                    ' the INJ and Name cells get the injury colours.
                    If roster.Rows(i).Cells("INJ").FormattedValue.ToString <> "0" Then
                        roster.Rows(i).Cells("INJ").Style.BackColor = lbl_injury.BackColor
                        roster.Rows(i).Cells("Name").Style.BackColor = lbl_injury.BackColor
                        roster.Rows(i).Cells("INJ").Style.ForeColor = lbl_fontinjured.BackColor
                        roster.Rows(i).Cells("Name").Style.ForeColor = lbl_fontinjured.BackColor
                    End If

                    ' The ID text is converted to Double. The IsNumeric test above keeps this
                    ' conversion from failing on blank or text IDs.
                    player.id = CType(roster.Rows(i).Cells("ID").FormattedValue.ToString, Double)
                    Dim playerposition = roster.Rows(i).Cells("natPos").FormattedValue.ToString
                    ' The position string is passed to getplayervalues together with the date. The
                    ' player's fields are then compared one by one against the current cells.
                    getplayervalues(player, playerposition, previousstoredate)
                    checkcell(i, "natPos", playerposition, previousstoredate, remark, False)
                    checkcell(i, "RAT", player.sk_rating.ToString, previousstoredate, remark, False)
                    checkcell(i, "Age", player.age.ToString, previousstoredate, remark, False)
                    ' With chk_nodecimals checked, every skill column is compared. Otherwise INT
                    ' is the only skill compared, while the columns from TAL onward are always
                    ' compared. Every call passes isskill False, so checkcell uses its plain text
                    ' comparison here.
                    If chk_nodecimals.Checked = True Then
                        checkcell(i, "POS", player.sk_positioning.ToString, previousstoredate, remark, False)
                        checkcell(i, "VIS", player.sk_vision.ToString, previousstoredate, remark, False)
                        checkcell(i, "INT", player.sk_intelligence.ToString, previousstoredate, remark, False)
                        checkcell(i, "FOO", player.sk_footwork.ToString, previousstoredate, remark, False)
                        checkcell(i, "CAR", player.sk_carrying.ToString, previousstoredate, remark, False)
                        checkcell(i, "TAC", player.sk_tackling.ToString, previousstoredate, remark, False)
                        checkcell(i, "BLO", player.sk_blocking.ToString, previousstoredate, remark, False)
                        checkcell(i, "PAS", player.sk_passing.ToString, previousstoredate, remark, False)
                        checkcell(i, "CAT", player.sk_catching.ToString, previousstoredate, remark, False)
                        checkcell(i, "KIC", player.sk_kicking.ToString, previousstoredate, remark, False)
                        checkcell(i, "PUN", player.sk_punting.ToString, previousstoredate, remark, False)
                        checkcell(i, "SPE", player.sk_speed.ToString, previousstoredate, remark, False)
                        checkcell(i, "STR", player.sk_strength.ToString, previousstoredate, remark, False)
                        checkcell(i, "AGI", player.sk_agility.ToString, previousstoredate, remark, False)
                        checkcell(i, "PC%", player.sk_stamina.ToString, previousstoredate, remark, False)
                    Else
                        checkcell(i, "INT", player.sk_intelligence.ToString, previousstoredate, remark, False)

                    End If
                    checkcell(i, "TAL", player.sk_talent.ToString, previousstoredate, remark, False)
                    checkcell(i, "EXP", player.sk_experience.ToString, previousstoredate, remark, False)
                    checkcell(i, "TC%", player.sk_teamchemistry.ToString, previousstoredate, remark, False)
                    checkcell(i, "TW", player.sk_teamwork.ToString, previousstoredate, remark, False)
                    checkcell(i, "Wage", player.sk_weekly_wage.ToString, previousstoredate, remark, False)
                    checkcell(i, "Mor%", player.sk_morale.ToString, previousstoredate, remark, False)
                    ' recolor_displayfilter runs last for each row, after all change colouring for
                    ' that row.
                    recolor_displayfilter(roster, i)

                End If

                Application.DoEvents()
            Next
        Catch ex As Exception
            status("roster_makecolor(" & previousstoredate & ") failed with " & ex.Message)
        End Try
        bp("")


    End Sub
    ''' <summary>
    ''' Training-grid counterpart of roster_makecolor. For each row with a numeric ID it runs
    ''' calctrainingprogress, loads the stored values through getplayervalues_tr and compares only
    ''' natPos. The five progress counters start at 0 for every row and are passed ByRef.
    ''' </summary>
    Private Sub roster_makecolor_tr(ByVal previousstoredate As String, ByVal remark As String)

        bp("comparing values..." & previousstoredate)
        status("comparing values..." & previousstoredate)
        Try
            Dim i As Integer = 0

            For i = 0 To roster_tr.RowCount - 1
                Application.DoEvents()
                Dim player As New RZAplayer

                If IsNumeric(roster_tr.Rows(i).Cells("ID").FormattedValue.ToString) = True Then
                    Dim fita As Integer = 0
                    Dim tactica As Integer = 0
                    Dim kickinga As Integer = 0
                    Dim offensea As Integer = 0
                    Dim defensea As Integer = 0


                    calctrainingprogress(i, fita, tactica, kickinga, offensea, defensea)

                    player.id = CType(roster_tr.Rows(i).Cells("ID").FormattedValue.ToString, Double)
                    Dim playerposition = roster_tr.Rows(i).Cells("natPos").FormattedValue.ToString
                    getplayervalues_tr(player, playerposition, previousstoredate)
                    ' The trainingprogress argument is 0 here. That makes the "could increase"
                    ' branch of checkcell_tr false, so only the change colouring can apply.
                    checkcell_tr(i, "natPos", playerposition, previousstoredate, 0, remark)
                    recolor_displayfilter(roster_tr, i)


                End If
                Application.DoEvents()
            Next
        Catch ex As Exception
            status("roster_makecolor_tr(" & previousstoredate & ") failed with " & ex.Message)
        End Try
        bp("")


    End Sub
    ''' <summary>
    ''' Marks one main-roster cell as changed when its current displayed text differs from value,
    ''' the text taken from the stored snapshot. With chk_coloronpopup and isskill both set and a
    ''' numeric cell, only the truncated integer parts are compared. For example, "12.7" against a
    ''' stored "12.3" gives 12 and 12 and is not marked, while "13.1" against "12.9" gives 13 and 12
    ''' and is marked.
    ''' </summary>
    Private Sub checkcell(ByVal row As Integer, ByVal col As String, ByVal value As String, ByVal storedate As String, ByVal remark As String, ByVal isskill As Boolean)
        Try
            Dim changed As Boolean = False
            If chk_coloronpopup.Checked = True Then
                If isskill = True Then
                    If IsNumeric(roster.Rows(row).Cells(col).FormattedValue.ToString) = True Then
                        ' Fix truncates toward zero before CInt, so CInt's rounding never applies.
                        ' If value is not numeric, the conversion throws and the catch only
                        ' reports it.
                        Dim atm As Integer = CInt(Fix(CType(roster.Rows(row).Cells(col).FormattedValue.ToString, Double)))
                        Dim new1 As Integer = CInt(Fix(CType(value, Double)))
                        If atm <> new1 Then
                            changed = True
                        End If
                    Else
                        If roster.Rows(row).Cells(col).FormattedValue.ToString <> value.ToString Then
                            changed = True
                        End If

                    End If
                Else
                    If roster.Rows(row).Cells(col).FormattedValue.ToString <> value.ToString Then
                        changed = True
                    End If

                End If
            Else
                If roster.Rows(row).Cells(col).FormattedValue.ToString <> value.ToString Then

                    changed = True
                End If
            End If

            If changed = True Then
                roster.Rows(row).Cells(col).Style.BackColor = lbl_changedskill.BackColor
                roster.Rows(row).Cells(col).Style.ForeColor = lbl_font_changedskill.BackColor
                ' The tooltip replaces any earlier tooltip on the cell. The date is converted back
                ' to its readable form for display.
                roster.Rows(row).Cells(col).ToolTipText = "changed from " & value.ToString & " compared with " & tools.storedate_tohuman(storedate) & " (" & remark & ")"
            End If
        Catch ex As Exception
            status("checkcell(" & row.ToString & "," & col.ToString & "," & value.ToString & ") failed with " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Training-grid version of checkcell, always using a plain text comparison. It also flags a
    ''' cell whose numeric value plus trainingprogress reaches 100. For example, 96 with progress 5
    ''' gives 101, so the cell gets the "can pop up" colours. Those colours are applied after the
    ''' change colours, so they take precedence.
    ''' </summary>
    Private Sub checkcell_tr(ByVal row As Integer, ByVal col As String, ByVal value As String, ByVal storedate As String, ByVal trainingprogress As Integer, ByVal remark As String)
        Try

            If roster_tr.Rows(row).Cells(col).FormattedValue.ToString <> value.ToString Then
                roster_tr.Rows(row).Cells(col).Style.BackColor = lbl_changedskill.BackColor
                roster_tr.Rows(row).Cells(col).Style.ForeColor = lbl_font_changedskill.BackColor
                roster_tr.Rows(row).Cells(col).ToolTipText = "changed from " & value.ToString & " compared with " & tools.storedate_tohuman(storedate) & " (" & remark & ")"

            End If
            ' AndAlso means the cell text is converted to Integer only when trainingprogress is
            ' positive. A non-numeric cell at that point throws, and the error goes to status.
            If trainingprogress > 0 AndAlso CType(roster_tr.Rows(row).Cells(col).FormattedValue.ToString, Integer) + trainingprogress >= 100 Then
                roster_tr.Rows(row).Cells(col).Style.BackColor = lbl_bg_canpopup.BackColor
                roster_tr.Rows(row).Cells(col).Style.ForeColor = lbl_font_canpopup.BackColor
                ' If a change tooltip was already set just above, the two messages are joined with
                ' " / " instead of one replacing the other.
                If roster_tr.Rows(row).Cells(col).ToolTipText.Length > 0 Then
                    roster_tr.Rows(row).Cells(col).ToolTipText = roster_tr.Rows(row).Cells(col).ToolTipText & " / "
                End If

                roster_tr.Rows(row).Cells(col).ToolTipText = roster_tr.Rows(row).Cells(col).ToolTipText & "could increase his skill level on next training, expected progress is " & trainingprogress.ToString
            End If

        Catch ex As Exception
            status("checkcell_tr(" & row.ToString & "," & col.ToString & "," & value.ToString & ") failed with " & ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Reads TW as Double and Age as Integer from the training grid row, and branches on ages above
    ''' 27. A non-numeric TW or Age lands in the catch, which only posts a status message.
    ''' </summary>
    Private Sub calctrainingprogress(ByVal row As String, ByRef fitness As Integer, ByRef tactic As Integer, ByRef kicking As Integer, ByRef offense As Integer, ByRef defense As Integer)
        Try
            Dim twa As Double = CType(roster_tr.Rows(row).Cells("TW").FormattedValue.ToString, Double)
            Dim agea As Integer = CType(roster_tr.Rows(row).Cells("Age").FormattedValue.ToString, Integer)
            If agea > 27 Then
                Select Case agea
                    Case 28
                    Case 29
                    Case 30
                End Select
            End If

        Catch ex As Exception
            status("checktrainingprogress failed with " & ex.Message)
            Return
        End Try


    End Sub
    ''' <summary>
    ''' Refills both date combos of the roster view from rosterrefresh, newest store date first. It
    ''' then selects showdate and either the given comparedate or the first entry in the compare
    ''' list.
    ''' </summary>
    Public Sub refresh_storedatecombo(Optional ByVal showdate As String = "actual roster", Optional ByVal comparedate As String = "")

        ' Setting Items and Text below raises the combos' change events. refreshstop makes
        ' cmb_storedate_SelectedIndexChanged return immediately until the flag is cleared at the
        ' end.
        refreshstop = True

        Try
            Dim datereader As OleDb.OleDbDataReader
            Dim datecommand As OleDb.OleDbCommand
            datecommand = New OleDb.OleDbCommand("select store_date from rosterrefresh order by store_date desc", db.dbconnection)
            datecommand.CommandTimeout = 20
            datereader = datecommand.ExecuteReader(CommandBehavior.Default)
            cmb_storedate.Items.Clear()
            cmb_comparedate.Items.Clear()

            If datereader.HasRows Then
                Do While datereader.Read = True
                    cmb_storedate.Items.Add(tools.storedate_tohuman(datereader("store_date").ToString))
                    ' This is a string comparison of readable dates, so a date is offered for
                    ' comparison only if its text sorts below showdate. How that ordering works
                    ' depends on the format storedate_tohuman returns.
                    If showdate > tools.storedate_tohuman(datereader("store_date").ToString) Then
                        cmb_comparedate.Items.Add(tools.storedate_tohuman(datereader("store_date").ToString))
                    End If

                Loop
            End If
            datereader.Close()
            datereader = Nothing
            cmb_storedate.Text = showdate
            ' If no date qualified, Items(0) throws. The catch then only posts "no values for
            ' storedatecombo", and refreshstop is still reset because that line sits outside the
            ' Try.
            If comparedate.Length = 0 Then
                cmb_comparedate.Text = cmb_comparedate.Items(0).ToString
            Else
                cmb_comparedate.Text = tools.storedate_tohuman(comparedate)
            End If


        Catch ex As Exception
            status("no values for storedatecombo")
        End Try
        refreshstop = False
    End Sub
    ''' <summary>
    ''' Same refill as refresh_storedatecombo, applied to the training tab's date combos. The same
    ''' refreshstop flag suppresses cmb_storedate_tr_TextChanged while the refill runs.
    ''' </summary>
    Public Sub refresh_storedatecombo_tr(Optional ByVal showdate As String = "actual roster", Optional ByVal comparedate As String = "")

        refreshstop = True

        Try
            Dim datereader As OleDb.OleDbDataReader
            Dim datecommand As OleDb.OleDbCommand
            datecommand = New OleDb.OleDbCommand("select store_date from rosterrefresh order by store_date desc", db.dbconnection)
            datecommand.CommandTimeout = 20
            datereader = datecommand.ExecuteReader(CommandBehavior.Default)
            cmb_storedate_tr.Items.Clear()
            cmb_comparedate_tr.Items.Clear()

            If datereader.HasRows Then
                Do While datereader.Read = True
                    cmb_storedate_tr.Items.Add(tools.storedate_tohuman(datereader("store_date").ToString))
                    If showdate > tools.storedate_tohuman(datereader("store_date").ToString) Then
                        cmb_comparedate_tr.Items.Add(tools.storedate_tohuman(datereader("store_date").ToString))
                    End If
                Loop
            End If
            datereader.Close()
            datereader = Nothing
            cmb_storedate_tr.Text = showdate
            If comparedate.Length = 0 Then
                cmb_comparedate_tr.Text = cmb_comparedate_tr.Items(0).ToString
            Else
                cmb_comparedate_tr.Text = tools.storedate_tohuman(comparedate)

            End If
            cmb_storedate_tr.Text = showdate
        Catch ex As Exception
            status("no values for storedatecombo_tr")
        End Try
        refreshstop = False

    End Sub
    ''' <summary>
    ''' Switches to the first tab and redraws it. Index 0 in switchdisplay reloads the current
    ''' roster.
    ''' </summary>
    Private Sub RefreshRosterViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshRosterViewToolStripMenuItem.Click
        tab.SelectTab(0)
        switchdisplay()
    End Sub
    ''' <summary>
    ''' Reloads the roster when the user picks a store date. "actual roster" loads the live roster
    ''' with no comparison date. Any other entry converts both the chosen date and the compare
    ''' combo's date back to database form.
    ''' </summary>
    Private Sub cmb_storedate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_storedate.SelectedIndexChanged
        If refreshstop = True Then Return
        If cmb_storedate.Text = "actual roster" Then
            loadroster("", "")
        Else
            loadroster(tools.storedate_todb(cmb_storedate.Text), tools.storedate_todb(cmb_comparedate.Text))
        End If

    End Sub
    ''' <summary>
    ''' Reacts to TextChanged rather than SelectedIndexChanged, so typing in the combo also triggers
    ''' a reload once refreshstop is False.
    ''' </summary>
    Private Sub cmb_storedate_tr_TextChanged(sender As Object, e As EventArgs) Handles cmb_storedate_tr.TextChanged
        If refreshstop = True Then Return
        If cmb_storedate_tr.Text = "actual roster" Then
            loadroster_tr("", "")
        Else
            loadroster_tr(tools.storedate_todb(cmb_storedate_tr.Text), tools.storedate_todb(cmb_comparedate_tr.Text))

        End If

    End Sub
    ''' <summary>
    ''' Allows editing only in grid columns 10 and 11. Every other column has its edit cancelled
    ''' before it starts, whatever the column's ReadOnly setting.
    ''' </summary>
    Private Sub roster_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles roster.CellBeginEdit
        Dim col As Integer = e.ColumnIndex

        Select Case col
            Case 10, 11
            Case Else
                e.Cancel = True
        End Select
    End Sub
    ''' <summary>
    ''' Only columns 5 and 6 of the training grid may be edited. Editing in any other column is
    ''' cancelled.
    ''' </summary>
    Private Sub roster_tr_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles roster_tr.CellBeginEdit
        Dim col As Integer = e.ColumnIndex

        Select Case col
            Case 5, 6
            Case Else
                e.Cancel = True
        End Select
    End Sub
    ''' <summary>
    ''' Hides every panel, shrinks it to 1x1 and sends it to the back before showing the panel for
    ''' the current tab. Because of this reset, only one panel is ever visible and sized at a time.
    ''' Tab index 1, or any index above 7, matches no case, so all these panels stay hidden.
    ''' </summary>
    Private Sub switchdisplay()
        grp_log.Visible = False
        grp_roster.Visible = False
        grp_settings.Visible = False
        grp_weights.Visible = False
        grp_wpos.Visible = False
        grp_training.Visible = False
        grp_staff_stadium.Visible = False
        grp_averages.Visible = False



        grp_log.Size = New System.Drawing.Size(1, 1)
        grp_roster.Size = New System.Drawing.Size(1, 1)
        grp_settings.Size = New System.Drawing.Size(1, 1)
        grp_weights.Size = New System.Drawing.Size(1, 1)
        grp_wpos.Size = New System.Drawing.Size(1, 1)
        grp_training.Size = New System.Drawing.Size(1, 1)
        grp_staff_stadium.Size = New System.Drawing.Size(1, 1)
        grp_averages.Size = New System.Drawing.Size(1, 1)

        grp_log.SendToBack()
        grp_roster.SendToBack()
        grp_settings.SendToBack()
        grp_weights.SendToBack()
        grp_wpos.SendToBack()
        grp_training.SendToBack()
        grp_staff_stadium.SendToBack()
        grp_averages.SendToBack()
        ' grp_training is disabled here and no case below enables it again.
        grp_training.Enabled = False

        ' The chosen panel is sized to the form's width minus 26 and height minus 115, and placed
        ' at (4, 55).
        Dim wide As Integer = 26
        Dim high As Integer = 115

        Select Case tab.SelectedIndex
            Case 0
                grp_roster.Size = New System.Drawing.Size(Me.Width - wide, Me.Height - high)
                grp_roster.Location = New Point(4, 55)
                grp_roster.Visible = True
                grp_roster.BringToFront()
                ' Each visit to tab 0 reloads the current roster with no comparison date.
                loadroster("", "")
            Case 2 'wpos
                grp_wpos.Size = New System.Drawing.Size(Me.Width - wide, Me.Height - high)
                grp_wpos.Location = New Point(4, 55)
                grp_wpos.Visible = True
                grp_wpos.BringToFront()
                loadweightedpositions()
            Case 3 'weights
                grp_weights.Size = New System.Drawing.Size(Me.Width - wide, Me.Height - high)
                grp_weights.Location = New Point(4, 55)
                grp_weights.Visible = True
                weight.BringToFront()
                loadweights()
            Case 4 'info
                grp_settings.Size = New System.Drawing.Size(Me.Width - wide, Me.Height - high)
                grp_settings.Location = New Point(4, 55)
                grp_settings.Visible = True
                grp_settings.BringToFront()
            Case 5 ' log
                grp_log.Size = New System.Drawing.Size(Me.Width - wide, Me.Height - high)
                grp_log.Location = New Point(4, 55)
                grp_log.Visible = True
                grp_log.BringToFront()
            Case 6
                grp_staff_stadium.Size = New System.Drawing.Size(Me.Width - wide, Me.Height - high)
                grp_staff_stadium.Location = New Point(4, 55)
                grp_staff_stadium.Visible = True
                loadstadium()
                grp_staff_stadium.BringToFront()
            Case 7
                grp_averages.Size = New System.Drawing.Size(Me.Width - wide, Me.Height - high)
                grp_averages.Location = New Point(4, 55)
                grp_averages.Visible = True
                loadaverage()
                grp_averages.BringToFront()

        End Select
    End Sub

    ''' <summary>
    ''' Builds the stadium table in two queries. The s_order=5 row supplies the seat, exec and VIP
    ''' prices. The rows with s_order below 5, in s_order order, supply each stand's seat counts.
    ''' Income for each stand is the counts times those prices. For example, 1000 seats at 10, 100
    ''' exec at 50 and 10 VIP at 100 give 10000 + 5000 + 1000 = 16000.
    ''' </summary>
    Private Sub loadstadium()
        ' The reader is declared outside Try so the catch can close it if an error happens while
        ' it is open.
        Dim stadiumreader As OleDb.OleDbDataReader = Nothing
        Try
            bp("load stadium data")
            grp_stadium.Visible = True
            Dim oDataSet As New DataSet("newDataSet")
            Dim dtb As New DataTable("WEIGHTS")
            Dim col_stand As New DataColumn("Stand")
            Dim col_seat As New DataColumn("Seat", GetType(Integer))
            Dim col_exec As New DataColumn("Exec", GetType(Integer))
            Dim col_vip As New DataColumn("VIP", GetType(Integer))
            Dim col_income As New DataColumn("Income", GetType(Integer))
            Dim col_description As New DataColumn("Description")

            dtb.Columns.AddRange(New DataColumn() {col_stand, col_seat, col_exec, col_vip, col_income, col_description})
            oDataSet.Tables.Add(dtb)
            Dim adr As DataRow
            Dim stadiumCommand As OleDb.OleDbCommand
            Dim seatprice As Integer = 0
            Dim execprice As Integer = 0
            Dim vipprice As Integer = 0
            stadiumCommand = New OleDb.OleDbCommand("select * from stadium where s_order=5", db.dbconnection)
            stadiumCommand.CommandTimeout = 20
            stadiumreader = stadiumCommand.ExecuteReader(CommandBehavior.Default)
            ' If several s_order=5 rows exist, the last one read sets the prices. If there are
            ' none, all prices stay 0 and every Income is 0.
            If stadiumreader.HasRows Then
                Do While stadiumreader.Read = True
                    seatprice = Convert.ToInt32(stadiumreader("s_seat"))
                    execprice = Convert.ToInt32(stadiumreader("s_exec"))
                    vipprice = Convert.ToInt32(stadiumreader("s_vip"))
                    Application.DoEvents()
                Loop
            End If
            stadiumreader.Close()
            stadiumreader = Nothing
            stadiumCommand = New OleDb.OleDbCommand("select * from stadium where s_order < 5 order by s_order", db.dbconnection)
            stadiumCommand.CommandTimeout = 20
            stadiumreader = stadiumCommand.ExecuteReader(CommandBehavior.Default)
            If stadiumreader.HasRows Then
                Do While stadiumreader.Read = True
                    adr = dtb.NewRow
                    adr("Stand") = stadiumreader("s_side").ToString
                    ' The counts are assigned as text and converted by the Integer-typed
                    ' DataColumns. A value that cannot convert throws, which ends the whole load
                    ' in the catch.
                    adr("Seat") = stadiumreader("s_seat").ToString
                    adr("Exec") = stadiumreader("s_exec").ToString
                    adr("VIP") = stadiumreader("s_vip").ToString
                    adr("Income") = CInt(stadiumreader("s_seat").ToString) * seatprice + CInt(stadiumreader("s_exec").ToString) * execprice + CInt(stadiumreader("s_VIP").ToString) * vipprice

                    ' Sides other than these four get no Description, so that cell stays empty.
                    Select Case stadiumreader("s_side").ToString
                        Case "north"
                            adr("Description") = "main"
                        Case "west"
                            adr("Description") = "opposite the clock"
                        Case "south"
                            adr("Description") = "visitors"
                        Case "east"
                            adr("Description") = "clock"
                    End Select
                    Application.DoEvents()

                    dtb.Rows.Add(adr)

                Loop
            End If
            stadiumreader.Close()
            stadiumreader = Nothing
            ' Column widths are set after binding, because the grid creates its columns from the
            ' DataTable only once the DataSource is assigned.
            g_stadium.DataSource = dtb
            g_stadium.DataBindings.Clear()

            g_stadium.Columns("Stand").Width = 100
            g_stadium.Columns("Seat").Width = 50
            g_stadium.Columns("Exec").Width = 50
            g_stadium.Columns("VIP").Width = 50
            g_stadium.Columns("Income").Width = 100
            g_stadium.Columns("Description").Width = 150

            color_stadium()
            status("stadium data loaded")
        Catch ex As Exception
            If stadiumreader IsNot Nothing Then stadiumreader.Close()
            status("failed loading stadium data with " & ex.Message)
        End Try
        bp("")

    End Sub
    ''' <summary>
    ''' Marks stadium cells that have reached "maximum built". North and south stands are checked
    ''' against 40000 seats, 4000 exec and 400 VIP. Every other stand is checked against 25000, 2500
    ''' and 250. The match is on exact formatted text, so a value above the limit is not marked.
    ''' </summary>
    Private Sub color_stadium()
        Dim i = 0
        For i = 0 To g_stadium.RowCount - 1
            If g_stadium.Rows(i).Cells("Stand").FormattedValue.ToString = "north" Or g_stadium.Rows(i).Cells("Stand").FormattedValue.ToString = "south" Then
                If g_stadium.Rows(i).Cells("Seat").FormattedValue.ToString = "40000" Then
                    g_stadium.Rows(i).Cells("Seat").Style.BackColor = Color.LightGreen
                    g_stadium.Rows(i).Cells("Seat").ToolTipText = "maximum built"
                End If
                If g_stadium.Rows(i).Cells("Exec").FormattedValue.ToString = "4000" Then
                    g_stadium.Rows(i).Cells("Exec").Style.BackColor = Color.LightGreen
                    g_stadium.Rows(i).Cells("Exec").ToolTipText = "maximum built"
                End If
                If g_stadium.Rows(i).Cells("VIP").FormattedValue.ToString = "400" Then
                    g_stadium.Rows(i).Cells("VIP").Style.BackColor = Color.LightGreen
                    g_stadium.Rows(i).Cells("VIP").ToolTipText = "maximum built"
                End If
            Else
                If g_stadium.Rows(i).Cells("Seat").FormattedValue.ToString = "25000" Then
                    g_stadium.Rows(i).Cells("Seat").Style.BackColor = Color.LightGreen
                    g_stadium.Rows(i).Cells("Seat").ToolTipText = "maximum built"
                End If
                If g_stadium.Rows(i).Cells("Exec").FormattedValue.ToString = "2500" Then
                    g_stadium.Rows(i).Cells("Exec").Style.BackColor = Color.LightGreen
                    g_stadium.Rows(i).Cells("Exec").ToolTipText = "maximum built"
                End If
                If g_stadium.Rows(i).Cells("VIP").FormattedValue.ToString = "250" Then
                    g_stadium.Rows(i).Cells("VIP").Style.BackColor = Color.LightGreen
                    g_stadium.Rows(i).Cells("VIP").ToolTipText = "maximum built"
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' A click on the tab strip redraws the display for whichever tab is then selected.
    ''' </summary>
    Private Sub tab_Click(sender As Object, e As EventArgs) Handles tab.Click
        switchdisplay()
    End Sub
End Class
