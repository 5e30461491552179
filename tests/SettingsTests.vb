''' <summary>
''' These tests check that settings outlive a restart: each one starts fresh, changes settings
''' through the window, then calls Start again without fresh, which closes Form1 and opens a new one
''' on the same datarza.mdb. Only what the studio stored in that database or its settings can
''' therefore show up in the second window. Colour buttons open a modal dialog, which Studio's
''' Dialog answers once by setting colordlg's colour and closing it. The last test then downloads a
''' roster, to check that the restored injury colour reaches the grid cells.
''' </summary>
Public Class SettingsTests
    <Fact>
    Public Sub LoginDataSurvivesARestartAndAnEmptyFieldIsRefused()
        Serve(Player(1, "Anton", "QB", 30), Stadium)
        Dim f As JalteNor.Form1 = Start(fresh:=True)
        f.txt_username.Text = "demo"
        f.txt_password.Text = ""
        f.btn_savelogin.PerformClick()
        ' An empty password is refused with a message, and the saved login is expected to come
        ' back only after the second, complete save.
        Assert.Equal("no username and/or password given", Messages.Last)
        f.txt_password.Text = "it's"
        f.btn_savelogin.PerformClick()
        f = Start()
        Assert.Contains("User: demo", f.Text)
        Assert.Equal("it's", f.txt_password.Text)
    End Sub

    <Fact>
    Public Sub ForceInsecureSurvivesARestart()
        Serve(Player(1, "Anton", "QB", 30), Stadium)
        Dim f As JalteNor.Form1 = Start(fresh:=True)
        Assert.Equal("https://redzoneaction.org/football/", f.LabelInterfaceaddress.Text)
        Click(f.forceinsecure)
        ' Ticking forceinsecure only swaps https for http in the shown interface address.
        Assert.Equal("http://redzoneaction.org/football/", f.LabelInterfaceaddress.Text)
        f = Start()
        Assert.True(f.forceinsecure.Checked)
        Assert.Equal("http://redzoneaction.org/football/", f.webbase)
        ' With http kept after the restart, the start-up update check is expected to reach the
        ' site without failing.
        Assert.DoesNotContain(Messages, Function(m) m.StartsWith("update check failed"))
    End Sub

    <Fact>
    Public Sub ColoursAndDisplaySettingsSurviveARestart()
        Serve(Player(1, "Anton", "QB", 30) & Player(2, "Bruno", "RB", 25, injured:=3) & Player(3, "Chris", "K", 20), Stadium)
        Dim f As JalteNor.Form1 = Start(fresh:=True)
        Dialog = Sub(d)
                     f.colordlg.Color = Color.Orange
                     d.DialogResult = DialogResult.Cancel
                 End Sub
        f.btn_injured.PerformClick()
        Dialog = Sub(d)
                     f.colordlg.Color = Color.LightGreen
                     d.DialogResult = DialogResult.Cancel
                 End Sub
        f.btn_tableroster.PerformClick()
        Dialog = Nothing
        Click(f.chk_nodecimals)
        Assert.Equal(Color.Orange.ToArgb, f.lbl_injury.BackColor.ToArgb)

        f = Start()
        Assert.Equal(Color.Orange.ToArgb, f.lbl_injury.BackColor.ToArgb)
        Assert.Equal(Color.LightGreen.ToArgb, f.roster.AlternatingRowsDefaultCellStyle.BackColor.ToArgb)
        Assert.True(f.chk_nodecimals.Checked)
        Assert.False(f.chk_intelligentdisplay.Checked)
        Download()
        Dim bruno As DataGridViewRow = f.roster.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Name").Value) = "Bruno")
        Assert.Equal(Color.Orange.ToArgb, bruno.Cells("INJ").Style.BackColor.ToArgb)
    End Sub
End Class
