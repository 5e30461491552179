Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports JalteNor

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the studio as the program does (Form1, its splash and its timer) on the game-site
''' stand-in, pumps its messages and answers its message boxes.
''' </summary>
Public Module Studio
    ''' <summary>
    ''' GameSite.exe, players.txt, stadium.txt, the downloads folder and datarza.mdb all live in
    ''' this folder.
    ''' </summary>
    Public ReadOnly Folder As String = Application.StartupPath
    ''' <summary>
    ''' boxes_Tick fills this list with each message box's text, and Start clears it.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Answers the next other modal dialog the studio opens, once.</summary>
    Public Dialog As Action(Of Form)
    ''' <summary>
    ''' A Forms timer only ticks while messages are pumped, either by Pump or by a modal box's own
    ''' loop, so boxes can be answered while a click is still blocked inside ShowDialog.
    ''' </summary>
    Private WithEvents boxes As New Windows.Forms.Timer With {.Interval = 100}
    Private site As Process

    Public Function Form1() As Form1
        Return JalteNor.My.MyProject.Forms.Form1
    End Function

    ''' <summary>A stand-in serving the players and stadium files of this folder.</summary>
    Public Sub Serve(players As String, stadium As String, Optional version As String = "0.0.1.9")
        ' The old site is killed and awaited before a new one starts; the exit handler is added
        ' only on the first call, and it kills whichever site is current at process exit.
        If site IsNot Nothing Then site.Kill() : site.WaitForExit()
        If site Is Nothing Then AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() site.Kill()
        File.WriteAllText(Path.Combine(Folder, "players.txt"), players)
        File.WriteAllText(Path.Combine(Folder, "stadium.txt"), stadium)
        ' A random port from 18000 to 18999, which lowers the odds of meeting one a killed site
        ' still holds.
        Dim port As Integer = 18000 + New Random().Next(1000)
        site = Process.Start(New ProcessStartInfo("mono", String.Join(" ", {Path.Combine(Folder, "GameSite.exe"), port, "demo", "secret",
            Path.Combine(Folder, "players.txt"), Path.Combine(Folder, "stadium.txt"), version, Path.Combine(Folder, "downloads")})) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        ' The site prints one line once its listener has started, so reading it waits until
        ' requests can be served.
        site.StandardOutput.ReadLine()
        ' Every WebRequest now goes through the site; it answers by path and query alone, so the
        ' host in webbase does not matter.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & port)
    End Sub

    ''' <summary>Starts the studio; fresh deletes datarza.mdb first.</summary>
    Public Function Start(Optional fresh As Boolean = False) As Form1
        ' Once closed, the default instance is disposed, and the next access to My.Forms.Form1
        ' gives a new window.
        If Form1.Visible Then Form1.Close()
        If fresh Then File.Delete(Path.Combine(Folder, "datarza.mdb"))
        Messages.Clear()
        boxes.Start()
        Form1.Show()
        ' Pump gives up after 30 seconds without failing, so a start that never succeeds shows up
        ' in the test's own asserts; the extra second lets start-up messages arrive.
        Pump(Function() Form1.stat.Text = "started successfully")
        Pump(Function() False, 1)
        Return Form1()
    End Function

    ''' <summary>Clicks a tab of the main window.</summary>
    Public Sub ShowTab(index As Integer)
        Form1.tab.SelectTab(index)
        Click(Form1.tab)
    End Sub

    ''' <summary>A mouse click on a control that has no PerformClick.</summary>
    Public Sub Click(target As Control)
        ' OnClick is protected, so it is called through reflection.
        target.GetType().GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
    End Sub

    ''' <summary>Saves the login on the settings tab, ticks "Force insecure connections" and downloads.</summary>
    Public Sub Download(Optional password As String = "secret")
        Form1.txt_username.Text = "demo"
        Form1.txt_password.Text = password
        Form1.btn_savelogin.PerformClick()
        Form1.forceinsecure.Checked = True
        Form1.DownloadRosterToolStripMenuItem.PerformClick()
    End Sub

    Public Sub Pump(done As Func(Of Boolean), Optional seconds As Double = 30)
        Dim until As Date = Now.AddSeconds(seconds)
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Private Sub boxes_Tick(sender As Object, e As EventArgs) Handles boxes.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' A message box is found by its form type name, and its text is read from the private
            ' msgbox_text field; if that field is missing, the field names are recorded instead,
            ' so a failing assert shows them.
            If box.GetType().Name = "MessageBoxForm" Then
                Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                Messages.Add(If(text Is Nothing, String.Join(",", box.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Select(Function(f) f.Name)), CStr(text.GetValue(box))))
                box.DialogResult = DialogResult.OK
            ElseIf box.Modal AndAlso Dialog IsNot Nothing Then
                ' Dialog is cleared before the handler runs, so it answers only one dialog, and
                ' BeginInvoke runs it on the dialog's own message loop after this tick.
                Dim answer As Action(Of Form) = Dialog
                Dialog = Nothing
                box.BeginInvoke(Sub() answer(box))
            End If
        Next
    End Sub

    ''' <summary>One line of the 55 fields the site's player list has.</summary>
    Public Function Player(id As Integer, name As String, pos As String, skill As Double, Optional injured As Integer = 0, Optional retire As Integer = 0, Optional cap As String = "", Optional academy As Integer = 0) As String
        ' The invariant culture always writes a decimal point, whatever the machine's culture.
        Dim s As String = skill.ToString(Globalization.CultureInfo.InvariantCulture)
        ' Skill goes into field 11 and cap into field 12, and the counts add up to 55 fields: 16
        ' here, then 7+1+1+7, then 5, then 14, then 4.
        Dim f As New List(Of String) From {id, name, academy, pos, "25", "5000", "2", "0", "5200", "2.5", s, cap, s, "", s, "80"}
        f.AddRange(Enumerable.Repeat(s, 7)) : f.Add(s) : f.Add("") : f.AddRange(Enumerable.Repeat(s, 7))
        f.AddRange(Enumerable.Repeat("", 5)) : f.AddRange(Enumerable.Repeat(s, 14))
        f.AddRange({"", injured, retire, ""})
        Return String.Join("|", f) & vbCrLf
    End Function

    ''' <summary>
    ''' Five lines give the stadium data the site serves: main, visitor, clock, oclock and ticket,
    ''' each with three numbers.
    ''' </summary>
    Public Const Stadium As String = "main:20000,400,50" & vbCrLf & "visitor:15000,0,0" & vbCrLf & "clock:8000,200,20" & vbCrLf & "oclock:8000,200,20" & vbCrLf & "ticket:25,120,400" & vbCrLf
End Module
