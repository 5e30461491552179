Imports System.Reflection

Public Class RosterTests
    ''' <summary>Two snapshots: Bruno injured at 25 in the first, healthy at 27 in the second.</summary>
    Private Function Snapshots(Optional second As Boolean = True) As JalteNor.Form1
        ' cap "!" goes into Anton's twelfth field, and the tests expect his SPE cell to take the
        ' skill-cap colour; Chris's retire flag is expected to colour his Age cell.
        Serve(Player(1, "Anton", "QB", 30, cap:="!") & Player(2, "Bruno", "RB", 25, injured:=3) & Player(3, "Chris", "K", 20, retire:=1), Stadium)
        Dim f As JalteNor.Form1 = Start(fresh:=True)
        Download()
        If second Then
            ' The wait gives the second download its own store date, and in that snapshot Bruno is
            ' healthy at 27.
            Pump(Function() False, 1.2)
            Serve(Player(1, "Anton", "QB", 30, cap:="!") & Player(2, "Bruno", "RB", 27) & Player(3, "Chris", "K", 20, retire:=1), Stadium)
            Download()
        End If
        Return f
    End Function

    ''' <summary>
    ''' First throws InvalidOperationException if no row carries that name, which fails the test at
    ''' once.
    ''' </summary>
    Private Function Row(grid As DataGridView, name As String) As DataGridViewRow
        Return grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Name").Value) = name)
    End Function

    Private Sub HeaderClick(grid As DataGridView, column As String)
        ' Row index -1 marks the header; OnColumnHeaderMouseClick is protected, so it is reached
        ' through reflection to sort as a real header click would.
        Dim e As New DataGridViewCellMouseEventArgs(grid.Columns(column).Index, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {e})
    End Sub

    <Fact>
    Public Sub RosterShowsTheNewestSnapshotComparedAndColoured()
        Dim f As JalteNor.Form1 = Snapshots()
        ' Each colour is set on its legend label before the refresh, and the tests expect the grid
        ' cells to take these labels' back colours.
        f.lbl_changedskill.BackColor = Color.Yellow
        f.lbl_injury.BackColor = Color.Red
        f.lbl_bgskillcap.BackColor = Color.Blue
        f.lbl_bgretire.BackColor = Color.Gray
        f.RefreshRosterViewToolStripMenuItem.PerformClick()
        Assert.Equal(3, f.roster.RowCount)
        ' Bruno's INT went from 25 to 27, so his cell is expected in the changed-skill colour,
        ' with a tooltip naming the old value and the compare date.
        Assert.Equal(Color.Yellow.ToArgb, Row(f.roster, "Bruno").Cells("INT").Style.BackColor.ToArgb)
        Assert.StartsWith("changed from 25 compared with " & f.cmb_comparedate.Text, Row(f.roster, "Bruno").Cells("INT").ToolTipText)
        Assert.NotEqual(Color.Yellow.ToArgb, Row(f.roster, "Anton").Cells("INT").Style.BackColor.ToArgb)
        Assert.Equal(Color.Blue.ToArgb, Row(f.roster, "Anton").Cells("SPE").Style.BackColor.ToArgb)
        Assert.Equal(Color.Gray.ToArgb, Row(f.roster, "Chris").Cells("Age").Style.BackColor.ToArgb)

        ' Index 1 is the older snapshot, since index 0 holds the newest; choosing it is expected
        ' to reload the grid with Bruno at 25 and injured.
        f.cmb_storedate.SelectedIndex = 1
        Assert.Equal("25", Row(f.roster, "Bruno").Cells("INT").FormattedValue.ToString)
        Assert.Equal(Color.Red.ToArgb, Row(f.roster, "Bruno").Cells("INJ").Style.BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub RemarkIsShownAgainWithItsSnapshot()
        Dim f As JalteNor.Form1 = Snapshots()
        Dim newest As String = f.cmb_storedate.Text
        f.cmb_storedate.SelectedIndex = 1
        f.txt_storedateremark.Text = "before the cup"
        f.btn_storedateremark.PerformClick()
        f.cmb_storedate.SelectedIndex = 0
        ' Each snapshot keeps its own remark: the newest one has none, yet Bruno's tooltip there
        ' is expected to end with the compared snapshot's remark.
        Assert.Equal("", f.txt_storedateremark.Text)
        Assert.EndsWith("(before the cup)", Row(f.roster, "Bruno").Cells("INT").ToolTipText)
        f.cmb_storedate.SelectedIndex = 1
        Assert.Equal("before the cup", f.txt_storedateremark.Text)
    End Sub

    <Fact>
    Public Sub PlansAreStoredOncePerPlayerAndShownInBothGrids()
        Dim f As JalteNor.Form1 = Snapshots(second:=False)
        Row(f.roster, "Anton").Cells("planPos").Value = "Kicker"
        Row(f.roster, "Anton").Cells("planMode").Value = "Backup"
        ShowTab(2)
        Assert.Equal("Kicker", Row(f.wpos, "Anton").Cells("planPos").FormattedValue)
        Row(f.wpos, "Anton").Cells("planMode").Value = "Starter"
        f.RefreshRosterViewToolStripMenuItem.PerformClick()
        Assert.Equal("Kicker", Row(f.roster, "Anton").Cells("planPos").FormattedValue)
        Assert.Equal("Starter", Row(f.roster, "Anton").Cells("planMode").FormattedValue)
        Assert.Equal("---", Row(f.roster, "Bruno").Cells("planPos").FormattedValue)
        ' The second delete affecting 0 rows shows that the first delete left no row with
        ' pp_giid=1, so both the Kicker position and the Starter mode sat in a single row.
        f.db.sendsql("delete from plannedPos where planPos='Kicker'")
        Assert.Equal(0, f.db.sendsql("delete from plannedPos where pp_giid=1"))
    End Sub

    <Fact>
    Public Sub HeaderClickSortsAndDraggedWidthsComeBack()
        Dim f As JalteNor.Form1 = Snapshots(second:=False)
        f.lbl_injury.BackColor = Color.Red
        ' SPE holds each player's skill (30, 25, 20): the first click is expected to order them
        ' descending and the second ascending.
        HeaderClick(f.roster, "SPE")
        Assert.Equal({"Anton", "Bruno", "Chris"}, f.roster.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Name").Value)))
        HeaderClick(f.roster, "SPE")
        Assert.Equal("Chris", f.roster.Rows(0).Cells("Name").Value)
        ' Sorting must keep the injury colour on Bruno's INJ cell.
        Assert.Equal(Color.Red.ToArgb, Row(f.roster, "Bruno").Cells("INJ").Style.BackColor.ToArgb)
        Row(f.roster, "Bruno").Cells("planPos").Value = "Kicker"
        ' Bruno is the only player with a plan, and two clicks are expected to bring him to the
        ' top.
        HeaderClick(f.roster, "planPos")
        HeaderClick(f.roster, "planPos")
        Assert.Equal("Bruno", f.roster.Rows(0).Cells("Name").Value)

        ' The width is set and the studio restarted on the same database, so 177 only survives if
        ' it was stored.
        f.roster.Columns("Name").Width = 177
        f = Start()
        Assert.Equal(177, f.roster.Columns("Name").Width)
    End Sub

    <Fact>
    Public Sub WeightedPositionsRateEveryPlayerInEachMode()
        Dim f As JalteNor.Form1 = Snapshots(second:=False)
        f.lbl_topvalue.BackColor = Color.Green
        ShowTab(2)
        Assert.Equal(3, f.wpos.RowCount)
        Dim values As New List(Of String)
        ' The four modes must each format Anton's QB value differently, giving 4 distinct strings,
        ' while only Anton, the highest QB rating, keeps the top-value colour.
        For Each mode As RadioButton In {f.radio_absolute, f.radio_percentage_roster, f.radio_percentage_absolute, f.radio_asstars}
            mode.PerformClick()
            Assert.True(mode.Checked)
            values.Add(Row(f.wpos, "Anton").Cells("QB").FormattedValue.ToString)
            Assert.Equal(Color.Green.ToArgb, Row(f.wpos, "Anton").Cells("QB").Style.BackColor.ToArgb)
            Assert.NotEqual(Color.Green.ToArgb, Row(f.wpos, "Chris").Cells("QB").Style.BackColor.ToArgb)
        Next
        Assert.Equal(4, values.Distinct.Count)

        ' The roster shows an older snapshot with more players than the newest one in wpos.
        Pump(Function() False, 1.2)
        ' A third roster holding only Anton is downloaded, so the snapshot at index 1 still has
        ' three players.
        Serve(Player(1, "Anton", "QB", 30), Stadium)
        Download()
        f.cmb_storedate.SelectedIndex = 1
        ShowTab(2)
        Assert.Equal(3, f.roster.RowCount)
        ' wpos is expected to keep rating the newest snapshot, whatever store date the roster
        ' shows.
        Assert.Equal(1, f.wpos.RowCount)
        Assert.Equal(Color.Green.ToArgb, Row(f.wpos, "Anton").Cells("QB").Style.BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub SkillWeightsAreStoredWithinZeroToHundred()
        Dim f As JalteNor.Form1 = Snapshots(second:=False)
        ShowTab(2)
        Dim before As String = Row(f.wpos, "Chris").Cells("K").FormattedValue.ToString
        ShowTab(3)
        Assert.Equal(True, f.weight.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Position").Value) = "Quarterback").Cells("TC").FormattedValue)
        Dim kicker As DataGridViewRow = f.weight.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Position").Value) = "Kicker")
        kicker.Cells("POS").Value = 100
        kicker.Cells("TC").Value = True
        kicker.Cells("KIC").Value = 150
        ' 150 is over the limit, so a message is expected and the cell falls back to 0, while POS
        ' 100 and TC true are kept.
        Assert.Equal("please use values from 0 up to 100", Messages.Last)
        Assert.Equal(0, kicker.Cells("KIC").Value)
        ShowTab(3)
        ' The row is looked up again after the tab is shown anew, so the checks read the grid as
        ' it now stands.
        kicker = f.weight.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Position").Value) = "Kicker")
        Assert.Equal(100, kicker.Cells("POS").Value)
        Assert.Equal(True, kicker.Cells("TC").Value)
        ShowTab(2)
        Assert.NotEqual(before, Row(f.wpos, "Chris").Cells("K").FormattedValue.ToString)
    End Sub
End Class
