Imports System.IO

Public Class DownloadTests
    Private ReadOnly roster As String = Player(1, "Anton", "QB", 30) & Player(2, "Bruno", "RB", 25, injured:=3) & Player(3, "Chris", "K", 20, retire:=1)

    <Fact>
    Public Sub DownloadStoresASnapshotAndShowsTheRoster()
        Serve(roster, Stadium)
        Dim f As JalteNor.Form1 = Start(fresh:=True)
        Download()
        Assert.Contains("parsing players completed", f.logbox.Text)
        Assert.Equal(3, f.roster.RowCount)
        Assert.Equal(1, f.cmb_storedate.Items.Count)
        ' Only Bruno's and Chris's Name and Age cells are checked, and each must end up with a
        ' back colour different from its fore colour, so any colouring leaves the text readable.
        For Each cell As DataGridViewCell In f.roster.Rows.Cast(Of DataGridViewRow).Where(Function(r) CStr(r.Cells("Name").Value) <> "Anton").SelectMany(Function(r) {r.Cells("Name"), r.Cells("Age")})
            Assert.NotEqual(cell.InheritedStyle.BackColor.ToArgb, cell.InheritedStyle.ForeColor.ToArgb)
        Next
        ' Pump's condition never holds, so this only waits 1.2 seconds while messages are pumped;
        ' the next download is then expected to add a second store date rather than reuse the
        ' first.
        Pump(Function() False, 1.2)
        Download()
        Assert.Equal(2, f.cmb_storedate.Items.Count)
    End Sub

    <Fact>
    Public Sub WrongPasswordStoresNothing()
        Serve(roster, Stadium)
        Dim f As JalteNor.Form1 = Start(fresh:=True)
        ' The site issues an empty session token for a wrong password, so it answers every later
        ' roster request with "ERR: not logged in".
        Download("wrong")
        Assert.StartsWith("login failed with", f.stat.Text)
        Assert.Equal(0, f.roster.RowCount)
        Assert.Equal(0, f.cmb_storedate.Items.Count)
    End Sub

    <Fact>
    Public Sub UpdateCheckKnowsItsOwnVersionAndDownloadsANewerOne()
        Serve(roster, Stadium)
        Dim f As JalteNor.Form1 = Start(fresh:=True)
        f.forceinsecure.Checked = True
        f.CheckForUpdatesToolStripMenuItem.PerformClick()
        Assert.Equal("no newer updates available", Messages.Last)

        ' The site maps any path after "/downloads/" onto Folder/downloads, so this file becomes
        ' the newer build it serves.
        Directory.CreateDirectory(Path.Combine(Folder, "downloads", "RZAMS", "0.0.2.0"))
        File.WriteAllText(Path.Combine(Folder, "downloads", "RZAMS", "0.0.2.0", "JalteNor.exe"), "new studio")
        ' With updater.exe gone the site answers 404 for it, which is why the last message is
        ' expected to be a downloadfile failure.
        File.Delete(Path.Combine(Folder, "downloads", "RZAMS", "updater.exe"))
        Serve(roster, Stadium, "0.0.2.0")
        f.CheckForUpdatesToolStripMenuItem.PerformClick()
        ' Messages(Count - 2) is the install question, and the last message is the updater failure
        ' that follows it.
        Assert.Equal("Would you like to install the updates?", Messages(Messages.Count - 2))
        Assert.Equal("new studio", File.ReadAllText(Path.Combine(Folder, "update.tmp")))
        Assert.StartsWith("downloadfile failed with", Messages.Last)

        ' A server that sends the file without a Content-Length.
        Dim server As New Net.HttpListener
        ' Port 17999 lies outside Serve's range of 18000 to 18999, so it cannot clash with the
        ' site.
        server.Prefixes.Add("http://*:17999/")
        server.Start()
        server.BeginGetContext(Sub(r)
                                   Dim c As Net.HttpListenerContext = server.EndGetContext(r)
                                   ' SendChunked leaves out Content-Length; 14 is the byte length
                                   ' of "chunked studio".
                                   c.Response.SendChunked = True
                                   c.Response.OutputStream.Write(Text.Encoding.UTF8.GetBytes("chunked studio"), 0, 14)
                                   c.Response.Close()
                               End Sub, Nothing)
        ' The static proxy now sends the webbase request to this one-shot server, whose
        ' BeginGetContext answers a single request; the next Serve points the proxy back at the
        ' site.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:17999")
        Assert.True(New JalteNor.update().downloadfile(f.webbase & "downloads/RZAMS/updater.exe", Path.Combine(Folder, "updater.exe")))
        server.Stop()
        Assert.Equal("chunked studio", File.ReadAllText(Path.Combine(Folder, "updater.exe")))
    End Sub
End Class
