''' <summary>
''' Shows a forced wait screen that cannot be closed for ten seconds. On load Button1 is disabled
''' and a one-second timer counts down in Label2. FormClosing cancels every close while Label2 is
''' visible. The tenth tick hides Label2 and enables Button1, which closes the form.
''' </summary>
Public Class dlg_bug
    Private Sub dlg_bug_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Label2.Visible Then
            e.Cancel = True
        End If
    End Sub

    Private Sub dlg_bug_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = "You can avoid this screen by tranfering your skill weights to the community database before trying to export your roster. Thank you for being part of it!"
        Button1.Enabled = False
        Timer1.Enabled = True
        Timer1.Interval = 1000
        Timer1.Start()
        Label2.Text = 10

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Dim countertick As Int32 = 0
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        countertick = countertick + 1
        ' Relies on VB converting the string to a number. After 3 ticks, 10 - "3" shows 7.
        Label2.Text = 10 - (countertick.ToString)
        ' Hiding Label2 is what lets FormClosing stop cancelling.
        If countertick > 9 Then
            Label2.Visible = False
            Button1.Enabled = True

            Timer1.Stop()
        End If
        Application.DoEvents()

    End Sub
End Class
