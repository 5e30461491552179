Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub FirstStartCreatesTheDatabaseWithTwentyWeights()
        Serve(Player(1, "Anton", "QB", 30), Stadium)
        Dim f As JalteNor.Form1 = Start(fresh:=True)
        Assert.Equal("started successfully", f.stat.Text)
        ' The first start creates datarza.mdb in the test folder and is expected to enable the
        ' tabs.
        Assert.True(File.Exists(Path.Combine(Folder, "datarza.mdb")))
        Assert.True(f.tab.Enabled)
        Assert.EndsWith(" - started successfully", f.logbox.Lines(0))
        Assert.Contains("Please provide username and password first!", Messages)
        ShowTab(3)
        ' A fresh database is expected to hold 20 position weights in a fixed order, with Fullback
        ' first, Cornerback ninth and Gunner seventeenth.
        Assert.Equal(20, f.weight.RowCount)
        Assert.Equal("Fullback", f.weight.Rows(0).Cells("Position").Value)
        Assert.Equal("Cornerback", f.weight.Rows(8).Cells("Position").Value)
        Assert.Equal("Gunner", f.weight.Rows(16).Cells("Position").Value)
    End Sub

    <Fact>
    Public Sub SecondStartReusesTheDatabase()
        Serve(Player(1, "Anton", "QB", 30), Stadium)
        Start(fresh:=True)
        Dim f As JalteNor.Form1 = Start()
        Assert.Equal("started successfully", f.stat.Text)
        ' On a second start the weights already exist, so the log must not show them being added
        ' again.
        Assert.DoesNotContain("added weights for Quarterback", f.logbox.Text)
    End Sub
End Class
