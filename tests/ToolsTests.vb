Imports System.IO

Public Class ToolsTests
    ''' <summary>
    ''' Five players feed every test's download; Chris is flagged with retire:=1 and Emil with
    ''' academy:=1, which the averages test depends on.
    ''' </summary>
    Private ReadOnly roster As String = Player(1, "Anton", "QB", 30.5) & Player(2, "Bruno", "OL", 19.5) & Player(3, "Chris", "K", 10, retire:=1) & Player(4, "Dario", "LB", 40) & Player(5, "Emil", "RB", 12, academy:=1)

    Private Function Downloaded() As JalteNor.Form1
        ' Each served stadium line is a name and three counts. The main line's counts times the
        ' ticket line's prices give north's income in the stadium test.
        Serve(roster, "main:40000,400,50" & vbCrLf & "visitor:15000,0,0" & vbCrLf & "clock:25000,200,20" & vbCrLf & "oclock:8000,200,250" & vbCrLf & "ticket:25,120,400" & vbCrLf)
        ' The data is served first, then the form is started and the download is run, so callers
        ' receive a form that already holds one roster snapshot.
        Dim f As JalteNor.Form1 = Start(fresh:=True)
        Download()
        Return f
    End Function

    ''' <summary>Opens the export dialog from its menu item, picks the file and characters, and exports.</summary>
    Private Sub Export(item As ToolStripMenuItem, file As String, Optional split As String = ",", Optional decimalchar As String = ".")
        ' The handler is set before the menu click because that click opens the dialog and hands
        ' it to this handler.
        Dialog = Sub(d)
                     Dim x As JalteNor.export = CType(d, JalteNor.export)
                     x.filename.Text = file
                     x.cmb_split.Text = split
                     x.cmb_decimal.Text = decimalchar
                     ' The button is enabled explicitly because PerformClick does nothing on a
                     ' disabled button.
                     x.btn_export.Enabled = True
                     x.btn_export.PerformClick()
                     ' Closing the dialog lets the menu item's click return control to the test.
                     x.Close()
                 End Sub
        item.PerformClick()
    End Sub

    <Fact>
    Public Sub StadiumShowsStandsIncomeAndFullyBuiltOnes()
        Dim f As JalteNor.Form1 = Downloaded()
        ShowTab(6)
        Assert.Equal(4, f.g_stadium.RowCount)
        Dim north As DataGridViewRow = f.g_stadium.Rows(0)
        Assert.Equal("north", north.Cells("Stand").Value)
        ' This is 40000*25 + 400*120 + 50*400 = 1,000,000 + 48,000 + 20,000 = 1,068,000, with the
        ' ticket line as the prices.
        Assert.Equal(40000 * 25 + 400 * 120 + 50 * 400, north.Cells("Income").Value)
        ' A green back colour marks a fully built section, so north counts as fully built for
        ' seats but not for VIP.
        Assert.Equal(Color.LightGreen, north.Cells("Seat").Style.BackColor)
        Assert.NotEqual(Color.LightGreen, north.Cells("VIP").Style.BackColor)
        Assert.Equal(Color.LightGreen, f.g_stadium.Rows(1).Cells("Seat").Style.BackColor)
        Assert.Equal(Color.LightGreen, f.g_stadium.Rows(3).Cells("VIP").Style.BackColor)
    End Sub

    <Fact>
    Public Sub AveragesFollowTheTickedLines()
        Dim f As JalteNor.Form1 = Downloaded()
        ShowTab(7)
        Assert.Equal(30D, f.grid_average.Rows(0).Cells("POS").Value)
        Assert.Equal(12D, f.grid_average_ya.Rows(0).Cells("POS").Value)
        ' Unticking offense changes the average to 40, Dario's value.
        f.chk_avg_offense.Checked = False
        Assert.Equal(40D, f.grid_average.Rows(0).Cells("POS").Value)
        f.chk_avg_offense.Checked = True
        ' Including retiring players with offense ticked moves the average from 30 to 25.
        f.chk_average_includeretiring.Checked = True
        Assert.Equal(25D, f.grid_average.Rows(0).Cells("POS").Value)
    End Sub

    <Fact>
    Public Sub RosterExportsWithTheChosenCharactersAndRefusesEqualOnes()
        Dim f As JalteNor.Form1 = Downloaded()
        Dim file As String = Path.Combine(Folder, "roster.csv")
        Export(f.ExportActualRostercsvToolStripMenuItem, file)
        Dim lines As String() = IO.File.ReadAllLines(file)
        ' The header quotes the text columns and leaves id bare, and natPos is exported as its
        ' long name ("Offensive Lineman" for OL).
        Assert.StartsWith("id,""name"",""natPos"",", lines(0))
        Assert.StartsWith("2,""Bruno"",""Offensive Lineman"",", lines(3))
        Assert.Contains(",30.5,5000,5,2.5,", lines(4))
        Export(f.ExportActualRostercsvToolStripMenuItem, file, ";", ",")
        ' Anton's row is found by its "1;" prefix. With comma decimals, 2.5 becomes 2,5.
        Assert.Contains(";30.5;5000;5;2,5;30,5;", IO.File.ReadAllLines(file).First(Function(l) l.StartsWith("1;")))
        Assert.Equal("export to " & file & " was successful", Messages.Last)
        ' The split and decimal characters are identical here, so the export is refused and only a
        ' message is produced.
        Export(f.ExportActualRostercsvToolStripMenuItem, file, ",", ",")
        Assert.Equal("Please use different settings for decimal and split-character", Messages.Last)
    End Sub

    <Fact>
    Public Sub ExportedWeightsImportBackAndForeignFilesAreRefused()
        Dim f As JalteNor.Form1 = Downloaded()
        Dim file As String = Path.Combine(Folder, "weights.csv")
        Export(f.ExportWeightSettingsToolStripMenuItem, file)
        ' A weights export has 22 lines.
        Assert.Equal(22, IO.File.ReadAllLines(file).Length)
        ' Kicker's weight is changed directly in the database, so the KIC value of 100 checked
        ' below can only come from the import.
        f.db.sendsql("update weights set skic=1 where pos_desc_s='K'")
        Export(f.ImortWeightSettingsToolStripMenuItem, file)
        Assert.Equal("import from " & file & " was successful", Messages.Last)
        ShowTab(3)
        Assert.Equal(100, f.weight.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Position").Value) = "Kicker").Cells("KIC").Value)

        ' Dropping the first line leaves 21 lines, and the import rejects the file with the
        ' line-count message.
        IO.File.WriteAllLines(file, IO.File.ReadAllLines(file).Skip(1))
        Export(f.ImortWeightSettingsToolStripMenuItem, file)
        Assert.Equal("this is not a skill weights export file (too many lines)", Messages.Last)
        ' A foreign header brings the count back to 22, so the line-count check passes and the
        ' header check refuses the file.
        IO.File.WriteAllLines(file, {"id,name"}.Concat(IO.File.ReadAllLines(file)))
        Export(f.ImortWeightSettingsToolStripMenuItem, file)
        Assert.Equal("this is not a skill weights export file (head is not compatible)", Messages.Last)
    End Sub

    <Fact>
    Public Sub DeleteRosterRemovesTheChosenSnapshotOnly()
        Dim f As JalteNor.Form1 = Downloaded()
        ' This waits 1.2 seconds so the second download is stored as a separate snapshot, leaving
        ' two dates in cmb_storedate.
        Pump(Function() False, 1.2)
        Download()
        Dim older As String = f.cmb_storedate.Items(1).ToString
        ' This first attempt deletes without choosing a date, which only produces the prompt
        ' checked below.
        Dialog = Sub(d)
                     CType(d, JalteNor.Form3).btn_delete.PerformClick()
                     d.Close()
                 End Sub
        f.DeleteRosterToolStripMenuItem.PerformClick()
        Assert.Equal("you have to select a date first from the list", Messages.Last)
        Dialog = Sub(d)
                     Dim x As JalteNor.Form3 = CType(d, JalteNor.Form3)
                     x.cmb_storedate.SelectedItem = older
                     x.btn_delete.PerformClick()
                 End Sub
        f.DeleteRosterToolStripMenuItem.PerformClick()
        Assert.Equal(1, f.cmb_storedate.Items.Count)
        Assert.NotEqual(older, f.cmb_storedate.Items(0))
        ' Zero deleted rows shows that no roster rows remain under the removed date, once it is
        ' converted to its database form.
        Assert.Equal(0, f.db.sendsql("delete from roster where storedate='" & JalteNor.tools.storedate_todb(older) & "'"))
    End Sub

    <Fact>
    Public Sub TrainingMonitorBuildsTheChartAddressFromAPlayersHistory()
        Dim f As JalteNor.Form1 = Downloaded()
        Pump(Function() False, 1.2)
        ' A second snapshot is served in which only Anton changes, from 30.5 to 31.5.
        Serve(Player(1, "Anton", "QB", 31.5), Stadium)
        Download()
        Dim address As String = ""
        Dim players As Integer = 0
        Dialog = Sub(d)
                     Dim x As JalteNor.Chart = CType(d, JalteNor.Chart)
                     players = x.cmb_player.Items.Count
                     x.cmb_skill.SelectedItem = "Speed"
                     x.cmb_player.SelectedItem = "Anton (ID:1)"
                     address = x.pic.ImageLocation
                     x.Close()
                 End Sub
        f.TrainingMonitorToolStripMenuItem.PerformClick()
        Assert.Equal(5, players)
        ' The chart data holds one value per snapshot in date order (30.5, then 31.5), followed by
        ' a second series of zeros.
        Assert.Contains("&chd=t1:30.5,31.5|0,0", address)
        ' The title is URL-encoded: spaces become %20, the brackets %28 and %29, and the colon
        ' %3A.
        Assert.Contains("&chtt=Speed%20for%20Anton%20%28ID%3A1%29", address)
    End Sub

    <Fact>
    Public Sub AboutShowsItsMessage()
        Dim f As JalteNor.Form1 = Start()
        f.AboutToolStripMenuItem.PerformClick()
        Assert.Equal("nothing to tell here at the moment...", Messages.Last)
    End Sub
End Class
