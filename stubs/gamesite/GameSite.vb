' Stand-in for the game's web site (redzoneaction.org/football/), which can't be had here.
' JalteNor reaches it as an HTTP proxy: http_proxy=http://127.0.0.1:PORT with "Force insecure
' connections" ticked. Everything it serves comes from the files and values given at its start:
'   GameSite.exe PORT USERNAME PASSWORD PLAYERFILE STADIUMFILE VERSION DOWNLOADSFOLDER
' The player and stadium files are read again for every request, so they can change between downloads.
Module GameSite
    Private sessions As New Collections.Generic.HashSet(Of String)

    Sub Main(args As String())
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("game site stand-in listening on port " & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                answer(context, args)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Sub answer(context As HttpListenerContext, args As String())
        Dim request As HttpListenerRequest = context.Request
        Dim session As Cookie = request.Cookies("session")
        Dim loggedin As Boolean = session IsNot Nothing AndAlso sessions.Contains(session.Value)
        Dim path As String = request.Url.AbsolutePath
        Dim body As String = ""
        Console.WriteLine(request.HttpMethod & " " & request.Url.ToString)

        If path.Contains("/downloads/") Then
            Dim file As String = IO.Path.Combine(args(6), path.Substring(path.IndexOf("/downloads/") + 11))
            If Not IO.File.Exists(file) Then
                context.Response.StatusCode = 404
                Return
            End If
            Dim data As Byte() = IO.File.ReadAllBytes(file)
            context.Response.ContentLength64 = data.Length
            context.Response.OutputStream.Write(data, 0, data.Length)
            Return
        End If

        Select Case request.QueryString("action")
            Case "login"
                Dim form As Specialized.NameValueCollection = Web.HttpUtility.ParseQueryString(New StreamReader(request.InputStream).ReadToEnd())
                Dim token As String = ""
                If form("username") = args(1) And form("password") = args(2) Then
                    token = Guid.NewGuid().ToString("N")
                    sessions.Add(token)
                End If
                context.Response.Headers.Add("Set-Cookie", "session=" & token & "; path=/")
                body = "<html><body>login</body></html>"
            Case "RZAMSloggedin"
                body = "<html><body>loggedin=" & loggedin.ToString.ToLower & "</body></html>"
            Case "RZAMSgetplayercsv"
                body = If(loggedin, File.ReadAllText(args(3)), "ERR: not logged in")
            Case "RZAMSgetstadium"
                body = If(loggedin, File.ReadAllText(args(4)), "ERR: not logged in")
            Case "RZAMSversion"
                body = "version=" & args(5)
            Case Else
                context.Response.StatusCode = 404
        End Select
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub
End Module
