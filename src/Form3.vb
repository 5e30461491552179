''' <summary>
''' Lets the user pick a stored roster date and delete that roster. On load, store dates are read
''' from rosterrefresh newest first, turned into display text by storedate_tohuman and listed in the
''' drop-down. Delete turns the chosen text back with storedate_todb, removes the matching rows from
''' rosterrefresh and roster, then has Form1 refresh its own date combos. Errors are reported
''' through Form1.status instead of being raised.
''' </summary>
Public Class Form3
    Private Sub btn_abort_Click(sender As Object, e As EventArgs) Handles btn_abort.Click
        Me.Close()
    End Sub

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles Me.Load
        'populating and refresh the date drop down
        Try
            ' Uses Form1's shared database connection; the query is given 20 seconds.
            Dim sqlcmd As New OleDb.OleDbCommand("select store_date from rosterrefresh order by store_date desc", Form1.db.dbconnection) With {.CommandTimeout = 20}
            Dim r As OleDb.OleDbDataReader
            r = sqlcmd.ExecuteReader(CommandBehavior.Default)
            cmb_storedate.Items.Clear()
            If r.HasRows Then
                While r.Read()
                    ' Items hold the display form, so the delete handler depends on storedate_todb
                    ' reversing storedate_tohuman.
                    cmb_storedate.Items.Add(storedate_tohuman(r("store_date").ToString))
                End While
            End If
            r.Close()
            r = Nothing
        Catch ex As Exception
            ' On failure the form stays open, with whatever items were added before the error.
            Form1.status("form3.load failed with " & ex.Message)
        End Try
    End Sub

    Private Sub btn_delete_Click(sender As Object, e As EventArgs) Handles btn_delete.Click
        Try
            ' Only text of exactly 19 characters counts as a selection; empty text shows the
            ' message below.
            If cmb_storedate.Text.Length = 19 Then
                If MsgBox("delete roster " & cmb_storedate.Text, MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Do you really want to delete this roster? This can't be undone.") = MsgBoxResult.Ok Then
                    'delete it
                    Dim ds As String = storedate_todb(cmb_storedate.Text).Replace("'", "''")
                    ' The same converted date is used for both tables, whose date columns are
                    ' named differently (store_date and storedate).
                    Dim retval As Integer = Form1.db.sendsql("delete from rosterrefresh where store_date='" & ds & "'")
                    Dim retval2 As Integer = Form1.db.sendsql("delete from roster where storedate='" & ds & "'")
                    ' The two sendsql return values are shown as rosterrefresh/roster.
                    Form1.status("roster " & cmb_storedate.Text & " removed, (" & retval.ToString & "/" & retval2.ToString & ")")
                    Form1.refresh_storedatecombo("actual roster", "")
                    Form1.refresh_storedatecombo_tr("actual roster", "")
                    Me.Close()
                End If
            Else
                MsgBox("you have to select a date first from the list")
            End If
        Catch ex As Exception
            Form1.status("form3.btn_delete_Click failed with " & ex.Message)
        End Try
    End Sub
    Private Sub cmb_storedate_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmb_storedate.KeyPress
        'disable input of any chars at all (no autocomplete) as the combobox would choose the first entry with the same first letter
        e.KeyChar = ""
    End Sub
End Class
