' Exports the newest roster snapshot or the skill-weights table to a CSV file, or imports skill
' weights from such a file back into the database, depending on modus. The caller must set modus
' before the form loads, because export_Load uses it to pick the caption, the button text and
' which separator controls are shown. btn_select fills filename through a save or open dialog and
' enables btn_export. btn_export_Click then either builds the CSV in memory from OleDb readers on
' Form1.db.dbconnection and writes it, or validates the file and sends one update per data line.
' sp formats decimals for export and sqlnum normalises numbers for import.
Imports System.Text

Public Class export
    Public Enum exportmode
        roster = 1
        weights = 2
        weights_import = 3
    End Enum
    ''' <summary>
    ''' Read by every handler. At its default of 0 no mode branch matches, so Load leaves the
    ''' captions unset and an export click writes a file holding only a line break.
    ''' </summary>
    Public modus As exportmode
    Private Sub btn_select_Click(sender As Object, e As EventArgs) Handles btn_select.Click
        Try
            If modus = exportmode.roster Or modus = exportmode.weights Then
                filedialog.InitialDirectory = System.Windows.Forms.Application.StartupPath
                filedialog.Filter = "csv files (*.csv)|*.csv"
                filedialog.FilterIndex = 1
                ' The dialog result is not checked; whatever FileName holds after the dialog
                ' closes is copied into filename.
                filedialog.ShowDialog()
                filename.Text = filedialog.FileName
            ElseIf modus = exportmode.weights_import Then
                OpenFileDialog.InitialDirectory = System.Windows.Forms.Application.StartupPath
                OpenFileDialog.Filter = "csv files (*.csv)|*.csv"
                OpenFileDialog.FilterIndex = 1
                OpenFileDialog.ShowDialog()
                filename.Text = OpenFileDialog.FileName
            End If

            ' This only ever enables the button. Once enabled, it stays enabled until an exception
            ' below or the next Load.
            If filename.Text.Length > 0 Then
                btn_export.Enabled = True
            End If
        Catch ex As Exception
            ' If the dialog throws, export is blocked until a file is chosen successfully.
            btn_export.Enabled = False
        End Try
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        If modus = exportmode.weights_import Then
            ' Import returns to the tab at index 4, and both export modes return to the tab at
            ' index 0.
            Form1.tab.SelectTab(4)
        Else
            Form1.tab.SelectTab(0)
        End If
        Me.Close()
    End Sub

    Private Sub export_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Because And does not short-circuit, need_to_send_weights() runs on every load. dlg_bug
        ' appears only for a roster export without a full license, and it is modal, so the setup
        ' below waits for it.
        If need_to_send_weights() = True And
            modus = exportmode.roster And
            Not Form1.license = Form1.enum_license.full Then
            dlg_bug.ShowDialog()
        End If

        ' Reset on each load so a reused form does not keep the last path, and Export stays
        ' disabled until btn_select supplies a file.
        filename.Text=""
        cmb_decimal.Items.Clear()
        cmb_decimal.Items.Add(".")
        cmb_decimal.Items.Add(",")
        cmb_decimal.Text="."
        cmb_split.Items.Clear()
        cmb_split.Items.Add(",")
        cmb_split.Items.Add(";")
        cmb_split.Text=","
        btn_export.Enabled = False
        If modus = exportmode.roster Then
            Me.Text = "export actual roster"
            Label2.Visible = True
            Label3.Visible = True
            cmb_decimal.Visible = True
            cmb_split.Visible = True
            btn_export.Text = "start export"
        ElseIf modus = exportmode.weights Then
            Me.Text = "export skill weights"
            Label2.Visible = True
            Label3.Visible = True
            cmb_decimal.Visible = True
            cmb_split.Visible = True
            btn_export.Text = "start export"
        ElseIf modus = exportmode.weights_import Then
            Me.Text = "import skill weights"
            Label2.Visible = False
            Label3.Visible = False
            cmb_decimal.Visible = False
            cmb_split.Visible = False
            btn_export.Text = "start import"
        End If

    End Sub
    ''' <summary>
    ''' Parses with the invariant culture and Float style (sign, decimal point, exponent, no
    ''' thousands separator), rejects NaN and Infinity, and returns the round-trip "R" text so the
    ''' value can be spliced into SQL. For example, " 1.50 " gives "1.5", and "1,5" fails. outtext
    ''' is left unchanged on failure.
    ''' </summary>
    Private Function sqlnum(ByVal intext As String, ByRef outtext As String) As Boolean
        Dim v As Double
        If Double.TryParse(intext.Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) AndAlso
            Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v) Then
            outtext = v.ToString("R", Globalization.CultureInfo.InvariantCulture)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Turns every comma and every period into the chosen decimal character, so a number formatted
    ''' under either convention ends up in the user's format; "12.5" with "," selected becomes
    ''' "12,5".
    ''' </summary>
    Private Function sp(ByVal intext As String) As String
        intext = intext.Replace(",", cmb_decimal.Text)
        Return intext.Replace(".", cmb_decimal.Text)
    End Function
    Private Sub btn_export_Click(sender As Object, e As EventArgs) Handles btn_export.Click
        Dim rsqldsuc As OleDb.OleDbDataReader = Nothing
        Try
            ' If both characters were the same, decimal marks could not be told apart from field
            ' boundaries.
            If cmb_decimal.Text = cmb_split.Text Then
                MsgBox("Please use different settings for decimal and split-character")
                Exit Sub
            End If

            ' The whole file is built here before anything is opened for writing, so a failure
            ' while reading leaves the target file untouched.
            Dim o As New System.Text.StringBuilder
            If modus = exportmode.roster Then
                'find newest refresh timestamp
                Dim neweststoredate As String = ""
                ' Only the newest snapshot is exported. An empty result leaves neweststoredate empty and
                ' aborts below.
                Dim rsql As OleDb.OleDbCommand = New OleDb.OleDbCommand("select top 1 store_date from rosterrefresh order by store_date desc", Form1.db.dbconnection)
                rsql.CommandTimeout = 20
                ' This reader is closed before the next command runs on the same connection.
                Dim rsqlds As OleDb.OleDbDataReader = rsql.ExecuteReader(CommandBehavior.Default)
                If rsqlds.HasRows Then
                    Do While (rsqlds.Read())
                        neweststoredate = rsqlds.Item("store_date").ToString()
                    Loop
                End If
                rsqlds.Close()
                rsqlds = Nothing
                If neweststoredate.Length = 0 Then
                    MsgBox("no roster to export, download first")
                    Exit Sub
                End If

                Dim ts As String = cmb_split.Text
                Dim td As String = cmb_decimal.Text

                Dim tline As String = ""
                ' Text columns have quoted names and numeric ones do not. The 28 names must stay
                ' in the same order as the values appended per row below, where "pc" lines up with
                ' sk_STA.
                tline += "id" + ts +
                    """name""" + ts +
                    """natPos""" + ts +
                    """planPos""" + ts +
                    """planMode""" + ts +
                    "rating" + ts
                tline += "pos" + ts + "vis" + ts + "int" + ts
                tline += "foo" + ts + "car" + ts + "tac" + ts + "blo" + ts
                tline += "pas" + ts + "cat" + ts + "kic" + ts + "pun" + ts
                tline += "spe" + ts + "str" + ts + "agi" + ts + "pc" + ts
                tline += "wage" + ts + "exp" + ts + "talent" + ts
                tline += "tc" + ts + "tw" + ts
                tline += "age" + ts + "estimated wage"
                o.AppendLine(tline)
                tline = ""

                ' The left join keeps players with no planned position. Their planPosb is null and
                ' exports as an empty quoted field. The date is inserted with its apostrophes
                ' doubled so it stays inside the SQL literal.
                Dim rsqluc As OleDb.OleDbCommand = New OleDb.OleDbCommand("select *,b.planPos as planPosb from roster as a left join plannedPos as b on a.giid=b.pp_giid where storedate='" + neweststoredate.Replace("'", "''") + "' order by natPos, name", Form1.db.dbconnection)
                rsqluc.CommandTimeout = 20
                rsqldsuc = rsqluc.ExecuteReader(CommandBehavior.Default)
                If rsqldsuc.HasRows Then
                    Do While (rsqldsuc.Read())
                        ' Converted to Integer through the implicit string conversion, so a
                        ' fractional estimated wage is rounded to a whole number.
                        Dim tpw As Integer = rsqldsuc.Item("estwage").ToString()
                        ' Only rating, experience, talent and tc go through CDbl and sp to get the
                        ' chosen decimal character. The other skills are written exactly as the
                        ' reader formats them.
                        tline += rsqldsuc.Item("giid").ToString + ts +
                            """" + rsqldsuc.Item("name").ToString() + """" + ts +
                            """" + rsqldsuc.Item("natPos").ToString() + """" + ts +
                            """" + rsqldsuc.Item("planPosb").ToString() + """" + ts +
                            """" + rsqldsuc.Item("planMode").ToString() + """" + ts +
                            sp(CDbl(rsqldsuc.Item("sk_RAT").ToString()).ToString) + ts
                        tline += rsqldsuc.Item("sk_POS").ToString() + ts
                        tline += rsqldsuc.Item("sk_VIS").ToString() + ts
                        tline += rsqldsuc.Item("sk_INT").ToString() + ts
                        tline += rsqldsuc.Item("sk_FOO").ToString() + ts
                        tline += rsqldsuc.Item("sk_CAR").ToString() + ts
                        tline += rsqldsuc.Item("sk_TAC").ToString() + ts
                        tline += rsqldsuc.Item("sk_BLO").ToString() + ts
                        tline += rsqldsuc.Item("sk_PAS").ToString() + ts
                        tline += rsqldsuc.Item("sk_CAT").ToString() + ts
                        tline += rsqldsuc.Item("sk_KIC").ToString() + ts
                        tline += rsqldsuc.Item("sk_PUN").ToString() + ts
                        tline += rsqldsuc.Item("sk_SPE").ToString() + ts
                        tline += rsqldsuc.Item("sk_STR").ToString() + ts
                        tline += rsqldsuc.Item("sk_AGI").ToString() + ts
                        tline += rsqldsuc.Item("sk_STA").ToString() + ts
                        tline += rsqldsuc.Item("wwage").ToString() + ts +
                            sp(CDbl(rsqldsuc.Item("sk_EXP").ToString()).ToString) + ts +
                            sp(CDbl(rsqldsuc.Item("sk_TAL").ToString()).ToString) + ts
                        tline += sp(CDbl(rsqldsuc.Item("sk_TC").ToString()).ToString) + ts
                        tline += rsqldsuc.Item("sk_TW").ToString() + ts
                        tline += rsqldsuc.Item("age").ToString() + ts +
                            tpw.ToString
                        o.AppendLine(tline)
                        tline = ""
                        ' Lets the form process messages and repaint during long loops, which also
                        ' means other UI events can run mid-export.
                        Application.DoEvents()
                    Loop
                End If
                rsqldsuc.Close()
                rsqldsuc = Nothing
            ElseIf modus = exportmode.weights Then
                Dim ts As String = cmb_split.Text
                Dim td As String = cmb_decimal.Text

                Dim tline As String = ""
                tline += """pos_desc""" + ts + """pos_desc_s""" + ts
                tline += "pos" + ts + "vis" + ts + "int" + ts
                tline += "foo" + ts + "car" + ts + "tac" + ts + "blo" + ts
                tline += "pas" + ts + "cat" + ts + "kic" + ts + "pun" + ts
                tline += "spe" + ts + "str" + ts + "agi" + ts + "pc" + ts
                tline += "linetype" + ts
                tline += "tc"
                o.AppendLine(tline)
                tline = ""

                ' Rows are ordered by linetype and then by short description. The import matches
                ' rows by pos_desc_s, so the order is only cosmetic.
                Dim rsqluc As OleDb.OleDbCommand = New OleDb.OleDbCommand("select * from weights order by linetype, pos_desc_s", Form1.db.dbconnection)
                rsqluc.CommandTimeout = 20
                rsqldsuc = rsqluc.ExecuteReader(CommandBehavior.Default)
                If rsqldsuc.HasRows Then
                    Do While (rsqldsuc.Read())
                        ' Weight values are written with the current culture's ToString and are
                        ' not passed through sp, unlike the roster decimals.
                        tline += """" + rsqldsuc.Item("pos_desc").ToString() + """" + ts + """" + rsqldsuc.Item("pos_desc_s").ToString() + """" + ts
                        tline += rsqldsuc.Item("sPOS").ToString() + ts
                        tline += rsqldsuc.Item("sVIS").ToString() + ts
                        tline += rsqldsuc.Item("sINT").ToString() + ts
                        tline += rsqldsuc.Item("sFOO").ToString() + ts
                        tline += rsqldsuc.Item("sCAR").ToString() + ts
                        tline += rsqldsuc.Item("sTAC").ToString() + ts
                        tline += rsqldsuc.Item("sBLO").ToString() + ts
                        tline += rsqldsuc.Item("sPAS").ToString() + ts
                        tline += rsqldsuc.Item("sCAT").ToString() + ts
                        tline += rsqldsuc.Item("sKIC").ToString() + ts
                        tline += rsqldsuc.Item("sPUN").ToString() + ts
                        tline += rsqldsuc.Item("sSPE").ToString() + ts
                        tline += rsqldsuc.Item("sSTR").ToString() + ts
                        tline += rsqldsuc.Item("sAGI").ToString() + ts
                        tline += rsqldsuc.Item("sSTA").ToString() + ts
                        tline += rsqldsuc.Item("linetype").ToString() + ts
                        tline += rsqldsuc.Item("sTC").ToString()
                        o.AppendLine(tline)
                        tline = ""
                        Application.DoEvents()
                    Loop
                End If
                rsqldsuc.Close()
                rsqldsuc = Nothing
            End If
            If Not modus = exportmode.weights_import Then
                Dim sw As System.IO.StreamWriter
                ' Encoding.UTF8 writes a byte-order mark for the roster file, while the weights
                ' file uses StreamWriter's default UTF-8 without one. WriteLine after the final
                ' AppendLine leaves a trailing empty line, which the import skips.
                If modus = exportmode.roster Then
                    sw = New System.IO.StreamWriter(filename.Text, False, System.Text.Encoding.UTF8)
                Else
                    sw = New System.IO.StreamWriter(filename.Text)
                End If
                sw.WriteLine(o.ToString())
                sw.Close()

                MsgBox("export to " + filename.Text + " was successful")
                Form1.status("export to " + filename.Text + " was successful")
            Else
                Dim sr As System.IO.StreamReader
                sr = New System.IO.StreamReader(filename.Text)
                Dim li As String

                ' Indices 0 to 21 give 22 slots. A 23rd content line raises an index error, which
                ' is reported to the status bar and stops reading with maxline at 22, so the count
                ' check below rejects the file.
                Dim weightlines(21) As String
                Dim maxline As Integer = 0
                Do
                    li = sr.ReadLine()
                    If IsNothing(li) Then Exit Do
                    If Len(li) > 0 Then
                        ' Lines beginning with "#" are treated as comments and skipped, like empty
                        ' lines, so neither counts toward maxline.
                        If li.Substring(0, 1) = "#" Then
                        Else
                            Try
                                weightlines(maxline) = li
                                maxline += 1
                            Catch ex As Exception
                                Form1.status(ex.Message)
                                Exit Do
                            End Try
                        End If
                    End If
                Loop
                sr.Close()

                ' Exactly 21 content lines are required: one header plus 20 data lines. Any other
                ' count, higher or lower, is rejected here.
                If Not maxline = 21 Then
                    MsgBox("this is not a skill weights export file (too many lines)")
                    Exit Sub
                End If
                Dim ts As Char = Nothing
                ' The header must match exactly, with either ";" or "," between names. This is
                ' also the only place the separator for the data lines is decided.
                If weightlines(0) = """pos_desc"";""pos_desc_s"";pos;vis;int;foo;car;tac;blo;pas;cat;kic;pun;spe;str;agi;pc;linetype;tc" Then
                    ts = ";"
                ElseIf weightlines(0) = """pos_desc"",""pos_desc_s"",pos,vis,int,foo,car,tac,blo,pas,cat,kic,pun,spe,str,agi,pc,linetype,tc" Then
                    ts = ","
                Else
                    MsgBox("this is not a skill weights export file (head is not compatible)")
                    Exit Sub
                End If

                'data stream
                Dim di As Integer = 1
                ' weightlines.Length is 22, so di runs from 1 to 20 and covers the data lines
                ' after the header. Slot 21 stays empty when maxline is 21.
                For di = 1 To weightlines.Length - 2
                    ' This is a plain split with no quote handling, so a separator inside a quoted
                    ' description changes the field count and the line is rejected.
                    Dim temparray As String() = weightlines(di).Split(ts)
                    ' 19 fields match the header: pos_desc, pos_desc_s, 15 skill weights, linetype
                    ' and tc.
                    If Not temparray.Length = 19 Then
                        MsgBox("this is not a skill weights export file (data line " + di.ToString + " is not compatible (" + temparray.Length.ToString + "))")
                        Exit Sub
                    End If
                    ' Fields 2 to 18 must be numbers. sqlnum rewrites each one in place in
                    ' invariant form, so the SQL always uses "." decimals. On failure the original
                    ' text remains and is shown in the message.
                    For fi As Integer = 2 To 18
                        If Not sqlnum(temparray(fi), temparray(fi)) Then
                            MsgBox("this is not a skill weights export file (data line " + di.ToString + " is not compatible (" + temparray(fi) + "))")
                            Exit Sub
                        End If
                    Next
                    ' The numbers are already normalised, so only the key needs quoting: its
                    ' double quotes are stripped and apostrophes doubled. pos_desc (field 0) is
                    ' not written back.
                    Dim temps As String = ""
                    temps = temps + "update weights set "
                    temps = temps + "spos=" + temparray(2) + ","
                    temps = temps + "svis=" + temparray(3) + ","
                    temps = temps + "sint=" + temparray(4) + ","
                    temps = temps + "sfoo=" + temparray(5) + ","
                    temps = temps + "scar=" + temparray(6) + ","
                    temps = temps + "stac=" + temparray(7) + ","
                    temps = temps + "sblo=" + temparray(8) + ","
                    temps = temps + "spas=" + temparray(9) + ","
                    temps = temps + "scat=" + temparray(10) + ","
                    temps = temps + "skic=" + temparray(11) + ","
                    temps = temps + "spun=" + temparray(12) + ","
                    temps = temps + "sspe=" + temparray(13) + ","
                    temps = temps + "sstr=" + temparray(14) + ","
                    temps = temps + "sagi=" + temparray(15) + ","
                    temps = temps + "ssta=" + temparray(16) + ","
                    temps = temps + "linetype=" + temparray(17) + ","
                    temps = temps + "stc=" + temparray(18) + " "
                    temps = temps + " where pos_desc_s='" + temparray(1).Replace("""", "").Replace("'", "''") + "'"
                    ' A return of 1 counts as success; anything else logs clear_error. Either way
                    ' the loop continues, and the final success message appears regardless of
                    ' failed updates.
                    If Form1.db.sendsql(temps) = 1 Then
                        Form1.status("import weights for " + temparray(1) + " successful")
                    Else
                        Form1.status("import weights for " + temparray(1) + " failed with " + Form1.db.clear_error)
                    End If
                Next

                MsgBox("import from " + filename.Text + " was successful")
                Form1.status("import from " + filename.Text + " was successful")
            End If
        Catch ex As Exception
            ' Closes the reader if an exception interrupted one of the read loops, so the shared
            ' connection is not left with an open reader.
            If rsqldsuc IsNot Nothing Then rsqldsuc.Close()
            MsgBox("export to " + filename.Text + " failed with message " + ex.Message)
        End Try

    End Sub

End Class
