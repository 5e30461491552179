' Handles planning edits for two roster grids and highlights top values in the wpos grid. An edit
' in either grid goes through its CellValueChanged handler to storeplanning or storeplanning_tr.
' These copy the plan cells into the planPosh/planModeh columns, replace the plannedPos row for
' that ID, and recolor the grid. The shared refreshstop flag makes the handlers ignore changes
' while code is writing to the grids. makecolor_wpos restores plan cells from the "h" columns and
' marks each column's maximum.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds refreshstop and hides wpos for the whole run; the End Try path makes the grid visible
    ''' and clears the flag even after a failure.
    ''' </summary>
    Private Sub makecolor_wpos()
        refreshstop = True
        wpos.Visible = False
        Try
            Dim r As Integer = 0
            Dim rnorm, rhigh As Color

            'correct pos
            For r = 0 To wpos.RowCount - 1
                wpos.Rows(r).Cells("planPos").Value = wpos.Rows(r).Cells("planPosh").Value
                ' An empty formatted value becomes "---", so plan cells never show blank.
                If wpos.Rows(r).Cells("planPos").FormattedValue.ToString = "" Then wpos.Rows(r).Cells("planPos").Value = "---"
                wpos.Rows(r).Cells("planMode").Value = wpos.Rows(r).Cells("planModeh").Value
                If wpos.Rows(r).Cells("planMode").FormattedValue.ToString = "" Then wpos.Rows(r).Cells("planMode").Value = "---"
                ' Pumps the message queue on each row so the UI stays responsive; other handlers
                ' may run here, which is why refreshstop is held.
                Application.DoEvents()
            Next

            ' The colours are swapped on purpose: rhigh becomes the cell background and rnorm the
            ' text colour.
            rnorm = lbl_fonttopvalue.BackColor
            rhigh = lbl_topvalue.BackColor
            wpos.Visible = False
            ' Walks every column whose index lies between QB and KR inclusive, so the result
            ' depends on the grid's column order.
            For c As Integer = wpos.Columns("QB").Index To wpos.Columns("KR").Index

                ' Because maxval starts at 0, a column of all zeros highlights every row, and
                ' negative values are never highlighted. For values 3, 5, 5, maxval is 5 and both
                ' 5s are marked.
                Dim maxval As Double = 0
                'find the highest pos in column c
                For r = 0 To wpos.RowCount - 1
                    ' A DBNull cell makes CDbl throw, which ends all remaining coloring through
                    ' the Catch.
                    If CDbl(wpos.Rows(r).Cells(c).Value) > maxval Then
                        maxval = wpos.Rows(r).Cells(c).Value
                    End If
                    Application.DoEvents()
                Next
                'make it special color
                For r = 0 To wpos.RowCount - 1
                    ' Ties are all highlighted, since each row equal to the maximum is marked.
                    If CDbl(wpos.Rows(r).Cells(c).Value) = maxval Then
                        wpos.Rows(r).Cells(c).Style.BackColor = rhigh
                        wpos.Rows(r).Cells(c).Style.ForeColor = rnorm
                        wpos.Rows(r).Cells(c).ToolTipText = "highest value for this position"
                    End If
                    Application.DoEvents()
                Next
                Application.DoEvents()
            Next


        Catch ex As Exception
            status("makecolor_wpos failed with " & ex.Message)
        End Try
        wpos.Visible = True
        refreshstop = False
        bp("")
    End Sub
    ''' <summary>
    ''' Ignores any disconnect error, then End stops the process at once, without the normal form
    ''' closing events.
    ''' </summary>
    Private Sub CloseStudioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseStudioToolStripMenuItem.Click
        Try
            db.disconnect_from_db()
            db = Nothing
            parser = Nothing
        Catch ex As Exception

        End Try
        End
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("nothing to tell here at the moment...")
    End Sub

    Private Sub ExportActualRostercsvToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportActualRostercsvToolStripMenuItem.Click
        ' The mode must be set before the modal dialog opens.
        export.modus = export.exportmode.roster
        export.ShowDialog()
    End Sub
    Private Sub VisitHttpgimanagerorigoethzchToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            System.Diagnostics.Process.Start("http://projecthome.example")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub roster_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles roster.CellValueChanged
        ' Skips changes caused by code that sets the grid's values while refreshstop is held.
        If refreshstop = True Then Exit Sub
        Try
            Dim row As Integer = e.RowIndex
            Dim col As Integer = e.ColumnIndex
            ' Only edits in column indexes 10 or 11 are stored.
            Select Case col
                Case 10, 11

                    ' Stops storeplanning's own writes and recoloring from re-entering this
                    ' handler; storeplanning catches its own errors, so the flag is reset.
                    refreshstop = True

                    storeplanning(row)

                    refreshstop = False
            End Select
        Catch ex As Exception
            status("end roster edit: " & ex.ToString)
        End Try

    End Sub

    Private Sub roster_tr_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles roster_tr.CellValueChanged
        If refreshstop = True Then Exit Sub
        Try
            Dim row As Integer = e.RowIndex
            Dim col As Integer = e.ColumnIndex
            Select Case col
                ' Column indexes 5 and 6 are the stored columns in roster_tr.
                Case 5, 6

                    refreshstop = True

                    storeplanning_tr(row)

                    refreshstop = False
            End Select
        Catch ex As Exception
            status("end training edit: " & ex.ToString)
        End Try

    End Sub
    Private Sub storeplanning(storerow As Integer)
        Try
            ' Keeps planPosh/planModeh equal to what is being saved.
            roster.Rows(storerow).Cells("planPosh").Value = roster.Rows(storerow).Cells("planPos").Value
            roster.Rows(storerow).Cells("planModeh").Value = roster.Rows(storerow).Cells("planMode").Value
            ' Parsing as Long with the invariant culture means only a plain integer reaches the
            ' SQL. For example, " 42" becomes "42", while a non-numeric ID throws before anything
            ' is deleted.
            Dim id As String = Long.Parse(roster.Rows(storerow).Cells("ID").FormattedValue.ToString, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
            ' Removes existing plannedPos rows for this ID so the insert that follows replaces
            ' them.
            db.sendsql("delete from plannedPos where pp_giid=" & id)
            Dim s As String = ""
            s = s & "insert into plannedPos (pp_giid,planPos,planMode) values("
            s = s & id & ","
            ' Doubling single quotes keeps the text inside the SQL string literal.
            s = s & "'" & roster.Rows(storerow).Cells("planPos").FormattedValue.ToString.Replace("'", "''") & "',"
            s = s & "'" & roster.Rows(storerow).Cells("planMode").FormattedValue.ToString.Replace("'", "''") & "'"
            s = s & ")"
            ' Only a return of 1 counts as stored; any other value reports db.clear_error.
            If db.sendsql(s) = 1 Then
                status("stored mode for " & roster.Rows(storerow).Cells("Name").FormattedValue.ToString)
                roster.Visible = False
                ' Recolors against the date in cmb_comparedate, converted by tools.storedate_todb,
                ' and the remark text, with the grid hidden meanwhile.
                Me.roster_makecolor_presentroster()
                Me.roster_makecolor(tools.storedate_todb(cmb_comparedate.Text), txt_storedateremark.Text)
                roster.Visible = True
            Else
                status("failed storing mode for " & roster.Rows(storerow).Cells("Name").FormattedValue.ToString & " with " & db.clear_error)

            End If
        Catch ex As Exception
            status("failed storing mode for " & roster.Rows(storerow).Cells("Name").FormattedValue.ToString & " with " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Does the same steps as storeplanning, but for roster_tr, using its own compare date and
    ''' remark controls.
    ''' </summary>
    Private Sub storeplanning_tr(storerow As Integer)
        Try
            roster_tr.Rows(storerow).Cells("planPosh").Value = roster_tr.Rows(storerow).Cells("planPos").Value
            roster_tr.Rows(storerow).Cells("planModeh").Value = roster_tr.Rows(storerow).Cells("planMode").Value
            Dim id As String = Long.Parse(roster_tr.Rows(storerow).Cells("ID").FormattedValue.ToString, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
            db.sendsql("delete from plannedPos where pp_giid=" & id)
            Dim s As String = ""
            s = s & "insert into plannedPos (pp_giid,planPos,planMode) values("
            s = s & id & ","
            s = s & "'" & roster_tr.Rows(storerow).Cells("planPos").FormattedValue.ToString.Replace("'", "''") & "',"
            s = s & "'" & roster_tr.Rows(storerow).Cells("planMode").FormattedValue.ToString.Replace("'", "''") & "'"
            s = s & ")"
            If db.sendsql(s) = 1 Then
                status("stored mode for " & roster_tr.Rows(storerow).Cells("Name").FormattedValue.ToString)
                roster_tr.Visible = False
                Me.roster_makecolor_presentroster_tr()
                Me.roster_makecolor_tr(tools.storedate_todb(cmb_comparedate_tr.Text), txt_storedateremark_tr.Text)
                roster_tr.Visible = True
            Else
                status("failed storing mode for " & roster_tr.Rows(storerow).Cells("Name").FormattedValue.ToString & " with " & db.clear_error)

            End If
        Catch ex As Exception
            status("failed storing mode for " & roster_tr.Rows(storerow).Cells("Name").FormattedValue.ToString & " with " & ex.Message)
        End Try

    End Sub

End Class
