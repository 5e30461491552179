' Draws a line chart of one player's skill history. init fills a player list from the roster table
' and a fixed skill list. Changing either combo box calls createchart, which needs both boxes
' filled. It maps the skill name to a column with skillconvert and takes the ID from the player
' text with getplayerid. It then reads that column across the player's stored rows and builds a
' chart URL, which the picture box loads.
Imports System.Data.OleDb
Public Class Chart
    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Close()
    End Sub
    ''' <summary>
    ''' Must run before the combo boxes are used, since the handlers below rely on the exact "name
    ''' (ID:n)" text and the skill names listed here.
    ''' </summary>
    Public Sub init()
        'list all players
        Dim reader As OleDbDataReader = New OleDbCommand("select distinct giid,name from roster order by name", Form1.db.dbconnection) With {.CommandTimeout = 20}.ExecuteReader(CommandBehavior.Default)
        ' The player list is only cleared when the query returns rows, so an empty roster leaves
        ' the previous entries in place.
        If reader.HasRows Then
            cmb_player.Items.Clear()
            While reader.Read
                cmb_player.Items.Add(reader.Item("name").ToString & " (ID:" & reader.Item("giid").ToString & ")")
            End While
        End If
        reader.Close()
        reader = Nothing

        'list all skills
        cmb_skill.Items.Clear()
        ' These names must match the Case labels in skillconvert one for one, or createchart finds
        ' no column and reports failure.
        cmb_skill.Items.Add("Positioning")
        cmb_skill.Items.Add("Vision")
        cmb_skill.Items.Add("Footwork")
        cmb_skill.Items.Add("Carrying")
        cmb_skill.Items.Add("Tackling")
        cmb_skill.Items.Add("Blocking")
        cmb_skill.Items.Add("Passing")
        cmb_skill.Items.Add("Catching")
        cmb_skill.Items.Add("Kicking")
        cmb_skill.Items.Add("Punting")
        cmb_skill.Items.Add("Speed")
        cmb_skill.Items.Add("Strength")
        cmb_skill.Items.Add("Agility")
        cmb_skill.Items.Add("Physical Condition")
        cmb_skill.Items.Add("Rating")
        cmb_skill.Items.Add("Experience")
        cmb_skill.Items.Add("Team Chemistry")
    End Sub

    Private Sub cmb_player_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmb_player.KeyPress
        ' Swallowing every keystroke means the text can only come from choosing a list item, which
        ' keeps it in the format the parsers expect.
        e.KeyChar = Chr(0)
    End Sub

    Private Sub cmb_skill_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmb_skill.KeyPress
        e.KeyChar = Chr(0)
    End Sub

    Private Sub createchart()
        ' Either box changing triggers this, so it returns silently until both have a selection.
        If cmb_player.Text.Length > 0 And cmb_skill.Text.Length > 0 Then
            Dim reader As OleDbDataReader = Nothing
            Try
                Dim skill As String = skillconvert(cmb_skill.Text)
                Dim id As String = getplayerid()
                If skill.Length > 0 And id.Length > 0 Then
                    ' The column name comes only from skillconvert's fixed set, and the ID is
                    ' passed as a parameter. Rows are sorted by storedate so the x values grow
                    ' from left to right.
                    Dim cmd As New OleDbCommand("select " & skill & " as mval,storedate from roster where giid=? order by storedate", Form1.db.dbconnection) With {.CommandTimeout = 20}
                    cmd.Parameters.AddWithValue("?", CLng(id))
                    reader = cmd.ExecuteReader(CommandBehavior.Default)
                    Dim values As String = ""
                    Dim label As String = ""
                    Dim minx As Integer = 0
                    Dim maxy As Integer = 0
                    Dim maxx As Integer = 0
                    Dim defaultdate As Integer = Integer.MinValue
                    Dim totalvalues As Integer = 0
                    If reader.HasRows Then
                        While reader.Read
                            If values.Length > 0 Then values &= ","
                            ' A missing value is plotted as zero, so the series keeps one point
                            ' per row.
                            If reader.Item("mval").ToString = "" Then
                                values &= "0"
                                If 0 > maxy Then maxy = 0
                            Else
                                ' A decimal comma is turned into a point so it is not read as a
                                ' separator between chart values.
                                values &= reader.Item("mval").ToString.Replace(",", ".")
                                If CInt(reader.Item("mval")) > maxy Then maxy = CInt(reader.Item("mval"))
                            End If
                            ' storedate is read as yyyyMMdd digits: characters 0-3, 4-5 and 6-7
                            ' are joined with dashes and converted to a Date.
                            Dim formdate As Date = reader.Item("storedate").ToString.Substring(0, 4) & "-" & reader.Item("storedate").ToString.Substring(4, 2) & "-" & reader.Item("storedate").ToString.Substring(6, 2)
                            Dim dval As Integer = DateDiff(DateInterval.Day, Now, formdate)
                            ' The first row's day offset becomes the baseline. With a second row
                            ' 10 days later, the labels become 0 and 10.
                            If defaultdate = Integer.MinValue Then defaultdate = dval
                            dval = dval - defaultdate
                            If label.Length > 0 Then label &= ","
                            label &= dval.ToString
                            If dval > maxx Then maxx = dval
                            totalvalues = totalvalues + 1
                        End While
                    End If
                    reader.Close()
                    reader = Nothing

                    ' Adds about 20% headroom plus one: a top value of 12 gives 12 + 2 + 1 = 15,
                    ' and a top value of 20 gives 25.
                    maxy = maxy + Math.Round(maxy / 5) + 1

                    Dim requiredscale As Integer = 0
                    ' A padded top value of 15 keeps steps of 1 on the y axis, while 25 switches
                    ' to steps of 10.
                    If maxy < 21 Then
                        requiredscale = 1
                    Else
                        requiredscale = 10
                    End If

                    ' Aims at about ten x-axis ticks: a span of 40 days gives a step of 4, while a
                    ' span under 5 rounds down to 0.
                    Dim requiredscalex As Integer = Math.Round(maxx / 10)

                    Dim address As String = "https://chart.apis.google.com/chart?chs=500x300&cht=lc"
                    ' Joins the values and the day labels with "|" into the chart data parameter.
                    Dim chartdata As String = "&chd=t1:" & values & "|" & label
                    ' chds scales the data from minx (0) to the padded maxy, so the data and the y
                    ' axis range agree.
                    Dim titles As String = "&chxt=x,y&chdlp=b&chds=" & minx.ToString & "," & maxy.ToString & "&chtt=" & Uri.EscapeDataString(cmb_skill.Text & " for " & cmb_player.Text) & "&chts=000000,10"
                    Dim colours As String = "&chco=0000ff&chf=c,ls,90,FFFFFF,0.1,CCCCCC,0.1&chxr=0,0," & maxx.ToString & "," & requiredscalex.ToString & "|1,0," & maxy.ToString & "," & requiredscale.ToString
                    address = address & chartdata & titles & colours
                    pic.ImageLocation = address
                Else
                    Form1.status("createchart:" & cmb_player.Text & "/" & cmb_skill.Text & " did not work")
                End If
            Catch ex As Exception
                If reader IsNot Nothing Then reader.Close()
                MsgBox("an error occured: pls report this: createchart:" & ex.Message)
            End Try
        End If
    End Sub
    Private Sub cmb_player_TextChanged(sender As Object, e As EventArgs) Handles cmb_player.TextChanged
        createchart()
    End Sub

    Private Sub cmb_skill_TextChanged(sender As Object, e As EventArgs) Handles cmb_skill.TextChanged
        createchart()
    End Sub

    Private Function getplayerid() As String
        getplayerid = ""
        ' For "Smith (ID:123)", InStr gives the 1-based position 7 of "(". Substring from 0-based
        ' index 7 yields "ID:123)", the split drops ")", and the replace leaves "123".
        Dim idpos As Integer = InStr(1, cmb_player.Text, "(ID:")
        If idpos > 0 Then
            getplayerid = cmb_player.Text.Substring(idpos, cmb_player.Text.Length - idpos)
            getplayerid = getplayerid.Split(")")(0)
            getplayerid = getplayerid.Replace("ID:", "")
        End If
    End Function

    Private Function skillconvert(ByVal skill As String) As String
        ' An unknown name returns an empty string, which createchart treats as failure.
        skillconvert = ""
        Select Case skill
            Case "Positioning"
                skillconvert = "sk_pos"
            Case "Vision"
                skillconvert = "sk_vis"
            Case "Footwork"
                skillconvert = "sk_foo"
            Case "Carrying"
                skillconvert = "sk_car"
            Case "Tackling"
                skillconvert = "sk_tac"
            Case "Blocking"
                skillconvert = "sk_blo"
            Case "Passing"
                skillconvert = "sk_pas"
            Case "Catching"
                skillconvert = "sk_cat"
            Case "Kicking"
                skillconvert = "sk_kic"
            Case "Punting"
                skillconvert = "sk_pun"
            Case "Speed"
                skillconvert = "sk_spe"
            Case "Strength"
                skillconvert = "sk_str"
            Case "Agility"
                skillconvert = "sk_agi"
            Case "Physical Condition"
                skillconvert = "sk_sta"
            Case "Rating"
                skillconvert = "sk_rat"
            Case "Experience"
                skillconvert = "sk_exp"
            Case "Team Chemistry"
                skillconvert = "sk_tc"
            Case Else
                skillconvert = ""
        End Select
    End Function

End Class
