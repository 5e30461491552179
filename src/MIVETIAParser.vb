' Logs in to a web server over HTTP, keeps the session cookies, and turns the returned player,
' stadium, staff and facility data into objects. A single CookieContainer carries the session from
' the login POST in req_login to every later request, so make_login has to run before the req_
' functions can return real data. Each req_ function downloads its page, calls checklogin to
' confirm the session and update loginstate, and only then parses. Most methods catch their own
' exceptions and append a message to a shared log, which readerrors exposes and clear_errorstate
' returns and empties; req_playerslist is the exception and lets network failures reach the
' caller. When parsing fails, callers get empty or partly filled objects instead.
Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions

Public Class MIVETIAParser
    ''' <summary>
    ''' Text handed out by the version property.
    ''' </summary>
    Private str_version As String = "0.0.1.7"
    Private str_loginname As String = ""
    Private str_password As String = ""
    ''' <summary>
    ''' Holds the outcome of the most recent checklogin or request, not a live state. checklogin,
    ''' req_login and the req_ functions overwrite it.
    ''' </summary>
    Private bool_loginstate As Boolean = False
    Private str_lasthtml As String = ""
    ''' <summary>
    ''' Every request attaches this same container, so the cookie set by the login POST is sent
    ''' again on each later request. Replacing it would drop the session.
    ''' </summary>
    Private Cookies As New CookieContainer
    ''' <summary>
    ''' Error log built by adderror, one "+++"-prefixed entry per failure. After two failures it
    ''' reads, for example, "+++checklogin:...+++req_staff:...". req_playerslist and req_stadium
    ''' overwrite it with the server's "ERR:" text.
    ''' </summary>
    Private err_description As String = ""

    ReadOnly Property description As String
        Get
            Return "this class can be used to parse all needed information from grid-iron.org"
        End Get
    End Property

    ReadOnly Property version As String
        Get
            Return str_version
        End Get
    End Property

    ReadOnly Property lasthtml As String
        Get
            Return str_lasthtml
        End Get
    End Property

    ReadOnly Property loginstate As Boolean
        Get
            Return bool_loginstate
        End Get
    End Property

    Property loginname As String
        Get
            Return str_loginname
        End Get
        Set(value As String)
            str_loginname = value
        End Set
    End Property

    Property password As String
        Get
            Return str_password
        End Get
        Set(value As String)
            str_password = value
        End Set
    End Property

    ReadOnly Property readerrors As String
        Get
            Return err_description
        End Get
    End Property

    ''' <summary>
    ''' Returns True unless req_login throws. req_login catches its own exceptions and its Boolean
    ''' result is ignored here, so a caller should read loginstate to learn whether the session is
    ''' valid.
    ''' </summary>
    Public Function make_login() As Boolean
        Dim localreturn As Boolean
        Try
            req_login()
            localreturn = True
        Catch ex As Exception
            adderror("make_login:" & ex.Message)
            localreturn = False
        End Try


        Return localreturn
    End Function

    ''' <summary>
    ''' Asks the server's status action whether the cookie session is valid. The answer counts as
    ''' logged in when the text after the first "body" contains "loggedin=true". On an exception it
    ''' returns False and leaves bool_loginstate as it was.
    ''' </summary>
    Public Function checklogin() As Boolean
        Dim localreturn As Boolean
        Try
            Dim r As HttpWebRequest = WebRequest.Create(Form1.webbase & "index.php?action=RZAMSloggedin")
            r.CookieContainer = Cookies
            Dim response As HttpWebResponse = r.GetResponse
            Dim tmp_stream As Stream = response.GetResponseStream()
            Dim tmp_responseR As StreamReader = New StreamReader(tmp_stream, System.Text.Encoding.UTF8)
            Dim thehtml As String = tmp_responseR.ReadToEnd
            ' InStr is 1-based and gives the position of the "b", while Substring is 0-based, so
            ' the cut starts one character after the "b". For "<html><body>", InStr gives 7 and
            ' Substring(7) gives "ody>". When "body" is absent, InStr gives 0 and the whole text
            ' is kept.
            Dim tmp_bodyst As Integer = InStr(1, thehtml, "body")
            Dim body As String

            'reducing thehtml to body section only
            body = thehtml.Substring(tmp_bodyst, thehtml.Length - tmp_bodyst)
            ' Environment.NewLine is CRLF on Windows, so lone LF characters survive the
            ' flattening.
            body = body.Replace(Environment.NewLine, "")
            body = body.Replace(vbTab, "")
            ' InStr returns the match position, and any nonzero position converts to True.
            If InStr(1, body, "loggedin=true") Then
                localreturn = True
                bool_loginstate = True
            Else
                localreturn = False
                bool_loginstate = False
            End If
            response.Close()

        Catch ex As Exception
            adderror("checklogin:" & ex.Message)
            localreturn = False
        End Try
        Return localreturn
    End Function
    ''' <summary>
    ''' Converts both "." and "," to the configured decimal separator, then calls CDbl, which parses
    ''' with the current culture. With separator ",", "3.5" becomes "3,5"; with ".", "3,5" becomes
    ''' "3.5". The input must therefore contain no grouping separators. Empty or non-numeric text
    ''' makes CDbl throw.
    ''' </summary>
    Public Function string2double(ByVal instring As String) As Double
        If Form1.global_decimalseparator.Equals(",") Then
            instring = instring.Replace(".", Form1.global_decimalseparator)
        Else
            instring = instring.Replace(",", Form1.global_decimalseparator)
        End If


        Return CDbl(instring)
    End Function
    ''' <summary>
    ''' Expects CRLF-separated records, each with at least 55 "|"-separated fields in a fixed order.
    ''' The array gets one slot fewer than the number of split parts because the text is expected to
    ''' end in CRLF. For example, "a" CRLF "b" CRLF splits into three parts, the last one empty,
    ''' giving two slots. The empty part then stops the loop before the index passes the array.
    ''' </summary>
    Public Function parseplayers(ByVal html As String) As RZAplayer()
        Dim lines() As String = html.Split({vbCrLf}, StringSplitOptions.None)
        Dim players(lines.Length - 2) As RZAplayer

        ' Any exception ends parsing, records the error and returns the players read so far.
        ' Later slots stay Nothing.
        Try
            For i As Integer = 0 To lines.Length - 1
                ' The first empty line ends parsing, and every later slot stays Nothing.
                If lines(i) = "" Then
                    Exit For
                End If
                players(i) = New RZAplayer
                Dim partlist() As String = lines(i).Split("|")
                ' Numeric fields are filled by implicit conversion from text. Text that does not
                ' convert throws here and ends parsing at this record.
                players(i).id = partlist(0)
                players(i).name = partlist(1)
                players(i).academy = partlist(2)
                ' Field 3 holds the position codes, and gather_positional_rating turns them into
                ' flags.
                players(i).pos_natural = gather_positional_rating(partlist(3))
                players(i).age = partlist(4)
                players(i).sk_weekly_wage = partlist(5)
                ' An empty contract field becomes 0 instead of failing the conversion.
                If partlist(6) = "" Then
                    players(i).contractends = 0
                Else
                    players(i).contractends = partlist(6)
                End If
                ' Comparing the text with 1 converts it to a number: "1" gives True, "0" gives
                ' False, and non-numeric text throws.
                If partlist(7) = 1 Then
                    players(i).franchise = True
                Else
                    players(i).franchise = False
                End If
                players(i).sk_weekly_wage_estimated = partlist(8)
                ' Skill and rating values go through string2double, so either "." or "," is
                ' accepted as the decimal mark.
                players(i).sk_talent = string2double(partlist(9))
                players(i).sk_speed = string2double(partlist(10))
                players(i).cap_speed = partlist(11)
                players(i).sk_strength = string2double(partlist(12))
                players(i).cap_strength = partlist(13)
                players(i).sk_stamina = string2double(partlist(14))
                players(i).sk_morale = string2double(partlist(15))
                players(i).sk_tackling = string2double(partlist(16))
                players(i).sk_carrying = string2double(partlist(17))
                players(i).sk_blocking = string2double(partlist(18))
                players(i).sk_passing = string2double(partlist(19))
                players(i).sk_catching = string2double(partlist(20))
                players(i).sk_punting = string2double(partlist(21))
                players(i).sk_kicking = string2double(partlist(22))
                players(i).sk_agility = string2double(partlist(23))
                players(i).cap_agility = partlist(24)
                players(i).sk_vision = string2double(partlist(25))
                players(i).sk_positioning = string2double(partlist(26))
                players(i).sk_footwork = string2double(partlist(27))
                players(i).sk_intelligence = string2double(partlist(28))
                players(i).sk_teamwork = string2double(partlist(29))
                players(i).sk_teamchemistry = string2double(partlist(30))
                players(i).sk_experience = string2double(partlist(31))
                players(i).sk_trait1 = partlist(32)
                players(i).sk_trait2 = partlist(33)
                players(i).sk_trait3 = partlist(34)
                players(i).sk_trait4 = partlist(35)
                players(i).sk_trait5 = partlist(36)
                players(i).rat_qb = string2double(partlist(37))
                players(i).rat_wr = string2double(partlist(38))
                players(i).rat_rb = string2double(partlist(39))
                players(i).rat_fb = string2double(partlist(40))
                players(i).rat_te = string2double(partlist(41))
                players(i).rat_ol = string2double(partlist(42))
                players(i).rat_dl = string2double(partlist(43))
                players(i).rat_lb = string2double(partlist(44))
                players(i).rat_cb = string2double(partlist(45))
                players(i).rat_sf = string2double(partlist(46))
                players(i).rat_k = string2double(partlist(47))
                players(i).rat_p = string2double(partlist(48))
                players(i).rat_g = string2double(partlist(49))
                players(i).rat_kr = string2double(partlist(50))
                players(i).notice = partlist(51)
                players(i).injured_days_left = partlist(52)
                If partlist(53) = 1 Then
                    players(i).will_retire = True
                Else
                    players(i).will_retire = False
                End If
                players(i).poschange_til = partlist(54)

                ' Copies into sk_rating the rating for an exact single position code. A field that
                ' matches none of these cases leaves sk_rating at whatever value it already held.
                Select Case partlist(3)
                    Case "QB"
                        players(i).sk_rating = players(i).rat_qb
                    Case "WR"
                        players(i).sk_rating = players(i).rat_wr
                    Case "TE"
                        players(i).sk_rating = players(i).rat_te
                    Case "RB"
                        players(i).sk_rating = players(i).rat_rb
                    Case "FB"
                        players(i).sk_rating = players(i).rat_fb
                    Case "OL"
                        players(i).sk_rating = players(i).rat_ol
                    Case "DL"
                        players(i).sk_rating = players(i).rat_dl
                    Case "LB"
                        players(i).sk_rating = players(i).rat_lb
                    Case "CB"
                        players(i).sk_rating = players(i).rat_cb
                    Case "SF"
                        players(i).sk_rating = players(i).rat_sf
                    Case "K"
                        players(i).sk_rating = players(i).rat_k
                    Case "P"
                        players(i).sk_rating = players(i).rat_p
                    Case "KR"
                        players(i).sk_rating = players(i).rat_kr
                    Case "G"
                        players(i).sk_rating = players(i).rat_g
                End Select

            Next
        Catch ex As Exception
            adderror("parseplayers:" & ex.Message)
        End Try

        Return players
    End Function

    ''' <summary>
    ''' Downloads the player list and checks the session afterward with a second request,
    ''' checklogin, once the text has already been read. It has no Try, so network exceptions reach
    ''' the caller. When not logged in, or when the server answers "ERR:", it returns a two-slot
    ''' array with both entries Nothing, so callers must skip Nothing entries.
    ''' </summary>
    Public Function req_playerslist() As RZAplayer()
        Dim r As HttpWebRequest = WebRequest.Create(Form1.webbase & "index.php?action=RZAMSgetplayercsv")
        r.CookieContainer = Cookies
        Dim players() As RZAplayer
        Dim response As HttpWebResponse = r.GetResponse
        Dim tmp_stream As Stream = response.GetResponseStream()
        Dim tmp_responseR As StreamReader = New StreamReader(tmp_stream, System.Text.Encoding.UTF8)
        Dim thehtml As String = tmp_responseR.ReadToEnd
        If checklogin() Then
            bool_loginstate = True
            ' The length guard keeps Substring(0, 4) from throwing on answers shorter than four
            ' characters.
            If thehtml.Length > 3 Then
                If thehtml.Substring(0, 4) = "ERR:" Then
                    MsgBox(thehtml)
                    ' Replaces the error log with the server's message, discarding earlier
                    ' entries.
                    err_description = thehtml
                    bool_loginstate = False
                    response.Close()
                    Return New RZAplayer(1) {}
                End If
            End If

            players = parseplayers(thehtml)
        Else
            bool_loginstate = False
            players = New RZAplayer(1) {}
        End If

        response.Close()
        response = Nothing

        Return players
    End Function

    ''' <summary>
    ''' Fetches the staff page from a fixed address, flattens it to the body text, and hands it to
    ''' get_staff_from_html when the session checks out. Any failure yields an empty GI_staff.
    ''' </summary>
    Public Function req_staff() As GI_staff
        Dim localreturn As GI_staff
        Try
            Dim r As HttpWebRequest = WebRequest.Create("https://xxxx/index.php?page=club&subpage=staff")
            r.CookieContainer = Cookies
            Dim response As HttpWebResponse = r.GetResponse
            Dim tmp_stream As Stream = response.GetResponseStream()
            Dim tmp_responseR As StreamReader = New StreamReader(tmp_stream, System.Text.Encoding.UTF8)
            Dim thehtml As String = tmp_responseR.ReadToEnd
            Dim tmp_bodyst As Integer = InStr(1, thehtml, "body")
            Dim body As String

            'reducing thehtml to body section only
            body = thehtml.Substring(tmp_bodyst, thehtml.Length - tmp_bodyst)
            body = body.Replace(Environment.NewLine, "")
            body = body.Replace(vbTab, "")

            ' The session is checked only after the page has been read, so the data is parsed only
            ' when checklogin confirms the cookie is still valid.
            If checklogin() Then
                bool_loginstate = True
                localreturn = get_staff_from_html(body)
            Else
                bool_loginstate = False
                localreturn = New GI_staff
            End If
            response.Close()
        Catch ex As Exception
            adderror("req_staff:" & ex.Message)
            localreturn = New GI_staff
        End Try
        Return localreturn
    End Function
    ''' <summary>
    ''' Returns a stadium whose downloadsuccess is set True only after get_stadium has run. On an
    ''' "ERR:" answer it is set False, and when not logged in or on an exception it keeps its
    ''' default.
    ''' </summary>
    Public Function req_stadium() As MIVETIA_stadium
        Dim thestadium As New MIVETIA_stadium
        Try

            Dim r As HttpWebRequest = WebRequest.Create(Form1.webbase & "index.php?action=RZAMSgetstadium")
            r.CookieContainer = Cookies
            Dim response As HttpWebResponse = r.GetResponse
            Dim tmp_stream As Stream = response.GetResponseStream()
            Dim tmp_responseR As StreamReader = New StreamReader(tmp_stream, System.Text.Encoding.UTF8)
            Dim thehtml As String = tmp_responseR.ReadToEnd
            Dim tmp_bodyst As Integer = InStr(1, thehtml, "body")
            Dim body As String

            'reducing thehtml to body section only
            body = thehtml.Substring(tmp_bodyst, thehtml.Length - tmp_bodyst)
            body = body.Replace(Environment.NewLine, "")
            body = body.Replace(vbTab, "")
            If checklogin() Then
                bool_loginstate = True
                ' When the answer contains no "body", InStr gives 0 and body is the whole
                ' flattened text, so an "ERR:" prefix is found at index 0. Bodies shorter than
                ' four characters throw here and land in the Catch.
                If body.Substring(0, 4) = "ERR:" Then
                    MsgBox(body)
                    err_description = body
                    bool_loginstate = False
                    thestadium.downloadsuccess = False
                    response.Close()
                    Return thestadium
                End If
                ' The unflattened answer keeps its line breaks for the per-line parse.
                get_stadium(thehtml, thestadium)
                thestadium.downloadsuccess = True
            Else
                bool_loginstate = False
            End If
            response.Close()
            response = Nothing
        Catch ex As Exception
            adderror("req_stadium:" & ex.Message)
        End Try
        Return thestadium
    End Function
    ''' <summary>
    ''' Fetches the construction page from a fixed address and lets get_facilities read the building
    ''' levels out of the flattened body. Failures leave the new GI_facilities as constructed.
    ''' </summary>
    Public Function req_facilities() As GI_facilities
        Dim thestadium As GI_facilities = New GI_facilities
        Try
            Dim r As HttpWebRequest = WebRequest.Create("https://xxxx/index.php?page=club&subpage=construction")
            r.CookieContainer = Cookies
            Dim response As HttpWebResponse = r.GetResponse
            Dim tmp_stream As Stream = response.GetResponseStream()
            Dim tmp_responseR As StreamReader = New StreamReader(tmp_stream, System.Text.Encoding.UTF8)
            Dim thehtml As String = tmp_responseR.ReadToEnd
            Dim tmp_bodyst As Integer = InStr(1, thehtml, "body")
            Dim body As String

            'reducing thehtml to body section only
            body = thehtml.Substring(tmp_bodyst, thehtml.Length - tmp_bodyst)
            body = body.Replace(Environment.NewLine, "")
            body = body.Replace(vbTab, "")

            If checklogin() Then
                bool_loginstate = True
                get_facilities(body, thestadium)
            Else
                bool_loginstate = False
            End If
            response.Close()
        Catch ex As Exception
            adderror("req_facilities:" & ex.Message)
        End Try


        Return thestadium
    End Function
    ''' <summary>
    ''' Returns the accumulated log and then empties it. Assigning to the function name sets the
    ''' return value, and the reset after the Try runs in both paths.
    ''' </summary>
    Public Function clear_errorstate() As String
        Try
            clear_errorstate = err_description


        Catch ex As Exception
            clear_errorstate = "error on clear_errorstate"
        End Try
        err_description = ""


    End Function

    ''' <summary>
    ''' Reads building levels from which image names appear in the page. The checks run from low to
    ''' high levels, so the highest level found wins. For example, a page showing both shop.gif and
    ''' up_shop2.gif gives clubshop 3. The fitness center goes only up to 3, and the others up to 5.
    ''' Fields with no matching image keep their prior values. ByRef lets the changes reach the
    ''' caller's variable whether GI_facilities is a class or a structure.
    ''' </summary>
    Private Sub get_facilities(ByVal body As String, ByRef thefacilities As GI_facilities)
        Try

            If body.Contains("images/construction/shop.gif") Then
                thefacilities.clubshop = 1
            End If
            If body.Contains("images/construction/fitness.gif") Then
                thefacilities.fitnesscenter = 1
            End If
            If body.Contains("images/construction/training.gif") Then
                thefacilities.traininghall = 1
            End If
            If body.Contains("images/construction/yth.gif") Then
                thefacilities.youthacadamy = 1
            End If
            If body.Contains("images/construction/up_shop1.gif") Then
                thefacilities.clubshop = 2
            End If
            If body.Contains("images/construction/up_shop2.gif") Then
                thefacilities.clubshop = 3
            End If
            If body.Contains("images/construction/up_shop3.gif") Then
                thefacilities.clubshop = 4
            End If
            If body.Contains("images/construction/up_shop4.gif") Then
                thefacilities.clubshop = 5
            End If
            If body.Contains("images/construction/up_fitness1.gif") Then
                thefacilities.fitnesscenter = 2
            End If
            If body.Contains("images/construction/up_fitness2.gif") Then
                thefacilities.fitnesscenter = 3
            End If
            If body.Contains("images/construction/up_training1.gif") Then
                thefacilities.traininghall = 2
            End If
            If body.Contains("images/construction/up_training2.gif") Then
                thefacilities.traininghall = 3
            End If
            If body.Contains("images/construction/up_training3.gif") Then
                thefacilities.traininghall = 4
            End If
            If body.Contains("images/construction/up_training4.gif") Then
                thefacilities.traininghall = 5
            End If

            If body.Contains("images/construction/up_yth1.gif") Then
                thefacilities.youthacadamy = 2
            End If
            If body.Contains("images/construction/up_yth2.gif") Then
                thefacilities.youthacadamy = 3
            End If
            If body.Contains("images/construction/up_yth3.gif") Then
                thefacilities.youthacadamy = 4
            End If
            If body.Contains("images/construction/up_yth4.gif") Then
                thefacilities.youthacadamy = 5
            End If


        Catch ex As Exception
            adderror("get_facilities:" & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Posts the URL-escaped name and password as a form, then lets checklogin decide
    ''' bool_loginstate, because the POST response itself is not examined. It returns True once the
    ''' POST completes, whatever checklogin finds, and False only on an exception.
    ''' </summary>
    Private Function req_login() As Boolean
        Try
            Dim r As HttpWebRequest = WebRequest.Create(Form1.webbase & "index.php?action=login")
            r.Method = "post"
            r.ContentType = "application/x-www-form-urlencoded"
            r.CookieContainer = Cookies
            ' ASCII is sufficient because EscapeDataString output contains only ASCII characters.
            Dim encoding As New ASCIIEncoding()
            Dim postData As String = "username=" & Uri.EscapeDataString(str_loginname)
            postData += ("&password=" & Uri.EscapeDataString(str_password))
            Dim data() As Byte = encoding.GetBytes(postData)
            ' ContentLength has to match the number of bytes written to the request stream below.
            r.ContentLength = data.Length
            Dim newStream As Stream = r.GetRequestStream()
            newStream.Write(data, 0, data.Length)
            newStream.Close()
            Dim response As HttpWebResponse = r.GetResponse
            response.Close()
            bool_loginstate = True

            If checklogin() Then
                bool_loginstate = True
            Else
                bool_loginstate = False
            End If
            Return True

        Catch ex As Exception
            adderror("req_login:" & ex.Message)
            bool_loginstate = False
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Locates the staff block by the text after the first fitness image, then splits on the inline
    ''' style fragment. Each piece from index 1 onward begins with a value, and the value ends at
    ''' the next "&lt;". Pieces 1 to 5 give attacking, defending, kicking, tactical and fitness, and
    ''' piece 6 gives doctors. Regex.Split treats the marker as a pattern, so its dots match any
    ''' character. A missing piece throws and returns an empty GI_staff, discarding values read so
    ''' far.
    ''' </summary>
    Private Function get_staff_from_html(ByVal inhtml As String) As GI_staff
        Try
            Dim mysplit() As String
            mysplit = Regex.Split(inhtml, "images/staff/fitness.gif")
            Dim thecoach As GI_staff
            thecoach = New GI_staff
            inhtml = mysplit(1)
            mysplit = Regex.Split(inhtml, "#000000;"">")


            Dim temp1() As String = mysplit(1).Split("<")
            thecoach.coach_attacking = temp1(0)

            Dim temp2() As String = mysplit(2).Split("<")
            thecoach.coach_defending = temp2(0)

            Dim temp3() As String = mysplit(3).Split("<")
            thecoach.coach_kicking = temp3(0)

            Dim temp4() As String = mysplit(4).Split("<")
            thecoach.coach_tactical = temp4(0)

            Dim temp5() As String = mysplit(5).Split("<")
            thecoach.coach_fitness = temp5(0)


            inhtml = Regex.Split(inhtml, "images/staff/physioq.gif")(1)
            Regex.Split(inhtml, "#000000;"">")


            Dim temp8() As String = mysplit(6).Split("<")
            thecoach.doctors = temp8(0)

            Return thecoach

        Catch ex As Exception
            adderror("get_staff_from_html:" & ex.Message)
            Return New GI_staff
        End Try
    End Function
    ''' <summary>
    ''' Expects lines of the form "key:seat,exec,vip". Lines containing "main", "visitor", "clock",
    ''' "oclock" or "ticket" fill the north, south, east, west and ticket-price values respectively.
    ''' A keyword anywhere in the line triggers the match. A line with fewer than three values or
    ''' with non-numeric text throws, ending the loop and keeping whatever was filled before.
    ''' </summary>
    Private Sub get_stadium(ByVal body As String, ByRef thestadium As MIVETIA_stadium)
        Dim linesinbody() As String
        Try
            linesinbody = body.Split(vbCrLf)
            For i As Integer = 0 To linesinbody.Length - 1
                If linesinbody(i).Contains("main") Then
                    Dim tmps() As String = linesinbody(i).Replace("main:", "").Split(",")
                    thestadium.north_seat = tmps(0)
                    thestadium.north_exec = tmps(1)
                    thestadium.north_vip = tmps(2)
                End If
                If linesinbody(i).Contains("visitor") Then
                    Dim tmps() As String = linesinbody(i).Replace("visitor:", "").Split(",")
                    thestadium.south_seat = tmps(0)
                    thestadium.south_exec = tmps(1)
                    thestadium.south_vip = tmps(2)
                End If
                ' "oclock" contains "clock", so this test excludes it: "oclock:1,2,3" fills only
                ' the west values.
                If linesinbody(i).Contains("clock") And Not linesinbody(i).Contains("oclock") Then
                    Dim tmps() As String = linesinbody(i).Replace("clock:", "").Split(",")
                    thestadium.east_seat = tmps(0)
                    thestadium.east_exec = tmps(1)
                    thestadium.east_vip = tmps(2)
                End If
                If linesinbody(i).Contains("oclock") Then
                    Dim tmps() As String = linesinbody(i).Replace("oclock:", "").Split(",")
                    thestadium.west_seat = tmps(0)
                    thestadium.west_exec = tmps(1)
                    thestadium.west_vip = tmps(2)
                End If
                If linesinbody(i).Contains("ticket") Then
                    Dim tmps() As String = linesinbody(i).Replace("ticket:", "").Split(",")
                    thestadium.ticket_seat = tmps(0)
                    thestadium.ticket_exec = tmps(1)
                    thestadium.ticket_vip = tmps(2)
                End If
            Next
        Catch ex As Exception
            adderror("get_stadium failed with " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Finds a name by cutting past "Profile", then past the flag image path, then taking the
    ''' fourth "&gt;"-separated piece up to its "&lt;". Right(s, s.Length - idx) drops the first idx
    ''' characters, so "xxProfile" (idx 3) becomes "rofile". When a marker is absent, InStr gives 0
    ''' and nothing is cut. Any failure returns an empty string.
    ''' </summary>
    Private Function gather_name(ByVal thehtml As String) As String
        Try


            Dim myintindex As Integer = 0
            'first we cut the page data before we find Profile
            myintindex = InStr(1, thehtml, "Profile")
            thehtml = Microsoft.VisualBasic.Right(thehtml, thehtml.Length - myintindex)
            myintindex = InStr(1, thehtml, "images/flags/byid/")
            thehtml = Microsoft.VisualBasic.Right(thehtml, thehtml.Length - myintindex)
            Dim nameandteam() As String = thehtml.Split(">")(3).Split("<")
            gather_name = nameandteam(0)


        Catch ex As Exception
            adderror("gather_name:" & ex.Message)
            gather_name = ""
        End Try
    End Function

    ''' <summary>
    ''' Receives one position field, not a page, and sets a flag for each code found as a substring,
    ''' so one field can set several flags. "QB" sets only as_QB. "K" counts only when no "KR" is
    ''' present, so "KR" sets as_KR and not as_K. A failure returns a new, unset
    ''' MIVETIA_given_position.
    ''' </summary>
    Private Function gather_positional_rating(ByVal thehtml As String) As MIVETIA_given_position
        Try

            Dim temp_list As New MIVETIA_given_position


            If InStr(1, thehtml, "QB") > 0 Then
                temp_list.as_QB = True
            End If
            If InStr(1, thehtml, "WR") > 0 Then
                temp_list.as_WR = True
            End If
            If InStr(1, thehtml, "RB") > 0 Then
                temp_list.as_RB = True
            End If
            If InStr(1, thehtml, "FB") > 0 Then
                temp_list.as_FB = True
            End If
            If InStr(1, thehtml, "TE") > 0 Then
                temp_list.as_TE = True
            End If
            If InStr(1, thehtml, "OL") > 0 Then
                temp_list.as_OL = True
            End If
            If InStr(1, thehtml, "DL") > 0 Then
                temp_list.as_DL = True
            End If
            If InStr(1, thehtml, "LB") > 0 Then
                temp_list.as_LB = True
            End If
            If InStr(1, thehtml, "CB") > 0 Then
                temp_list.as_CB = True
            End If
            If InStr(1, thehtml, "SF") > 0 Then
                temp_list.as_SF = True
            End If
            If InStr(1, thehtml, "K") > 0 And InStr(1, thehtml, "KR") = 0 Then
                temp_list.as_K = True
            End If
            If InStr(1, thehtml, "G") > 0 Then
                temp_list.as_G = True
            End If
            If InStr(1, thehtml, "KR") > 0 Then
                temp_list.as_KR = True
            End If
            If InStr(1, thehtml, "P") > 0 Then
                temp_list.as_P = True
            End If


            gather_positional_rating = temp_list
        Catch ex As Exception
            adderror("gather_positional_rating:" & ex.Message)
            gather_positional_rating = New MIVETIA_given_position
        End Try
    End Function

    ''' <summary>
    ''' Appends each message behind "+++", so a non-empty log always begins with that prefix. Any
    ''' failure while appending is swallowed, so recording an error never throws into the caller's
    ''' Catch.
    ''' </summary>
    Private Sub adderror(ByVal desc As String)
        Try

            err_description = err_description & "+++" & desc
        Catch ex As Exception

        End Try


    End Sub
End Class
