Imports System.IO
Imports System.Net
Public Class update
    ''' <summary>
    ''' Holds the version text from the server. It stays "0" until update_available sees a version
    ''' that differs from the one passed in, and afterwards keeps the last such value.
    ''' </summary>
    Private versionavailable As String = "0"
    Private err As String = ""
    ''' <summary>
    ''' Returns the latest error message and clears it, so each message is reported once. A
    ''' successful check in update_available also blanks it.
    ''' </summary>
    Public Function checkerror() As String
        checkerror = err
        err = ""
    End Function
    Public ReadOnly Property versiononline As String
        Get
            versiononline = versionavailable
        End Get
    End Property
    ''' <summary>
    ''' Returns True only when the server reply holds "version=" not directly followed by
    ''' checkversion. Otherwise it returns False, including on any network or read failure, after
    ''' which checkerror gives the reason.
    ''' </summary>
    Public Function update_available(ByVal checkversion As String) As Boolean
        Dim myhttp As HttpWebResponse = Nothing
        Try
            myhttp = System.Net.WebRequest.Create(Form1.webbase & "index.php?action=RZAMSversion").GetResponse
            Dim rStream As IO.Stream = myhttp.GetResponseStream()
            Dim sr As StreamReader = New StreamReader(rStream, System.Text.Encoding.UTF8)
            Dim sHTML As String = sr.ReadToEnd
            Dim pos As Integer = InStr(1, sHTML, "version=")
            Dim result As Boolean = True
            If pos > 0 Then  'string found
                If (InStr(1, sHTML, "version=")) > 0 Then
                    ' InStr is 1-based and returns 0 when the text is absent, so this branch runs
                    ' when the reply lacks "version=" immediately followed by the given version
                    ' text.
                    If InStr(1, sHTML, "version=" & checkversion) = 0 Then
                        ' Example: the reply "version=2.1" CR LF becomes "2.1" CR LF here; the LF
                        ' cut then keeps "2.1" CR, and the CR cut leaves "2.1".
                        versionavailable = sHTML.Replace("version=", "")
                        ' Substring takes a 0-based length, so InStr's 1-based position minus one
                        ' keeps just the characters before the line break.
                        If InStr(1, versionavailable, vbLf) > 0 Then versionavailable = versionavailable.Substring(0, InStr(1, versionavailable, vbLf) - 1)
                        If InStr(1, versionavailable, vbCr) > 0 Then versionavailable = versionavailable.Substring(0, InStr(1, versionavailable, vbCr) - 1)
                        result = True
                        err = ""
                    Else
                        result = False
                    End If
                Else
                    err = "no update information found"
                    result = False
                End If
            Else
                err = "no update information found"
                result = False
            End If
            myhttp.Close()
            Return result
        Catch ex As Exception
            If myhttp IsNot Nothing Then myhttp.Close()
            Call adderror("update_available failed with " & ex.Message)
            Return False
        End Try
    End Function
    Private Sub adderror(ByVal errordescription As String)
        err = errordescription
    End Sub
    ''' <summary>
    ''' Streams the response at myLink into myFile, overwriting any existing file, and returns True
    ''' on success. On failure it closes whatever was opened, records the message for checkerror and
    ''' returns False.
    ''' </summary>
    Public Function downloadfile(ByVal myLink As String, ByVal myFile As String) As Boolean
        'myLink for example "http://website.com/file.txt"
        'myFile for example "C:\My Folder\test.txt"
        Dim oWebResponse As WebResponse = Nothing
        Dim oFileStream As FileStream = Nothing
        Try
            Dim wRemote As WebRequest
            Dim lBytesSize As Long

            Dim oWebStream As Stream
            Dim oBinaryReader As BinaryReader
            wRemote = WebRequest.Create(myLink)
            oWebResponse = wRemote.GetResponse()
            oWebStream = oWebResponse.GetResponseStream
            oBinaryReader = New BinaryReader(oWebStream)
            oFileStream = New FileStream(myFile, FileMode.Create)
            lBytesSize = oWebResponse.ContentLength
            ' Without a Content-Length (-1) the body is read to its end.
            If lBytesSize < 0 Then oWebStream.CopyTo(oFileStream)

            ' Copies exactly ContentLength bytes, one at a time. When the length was unknown the
            ' body was already copied above, and this loop runs zero times because its bound is
            ' negative.
            For i As Long = 1 To lBytesSize
                oFileStream.WriteByte(oBinaryReader.ReadByte)
            Next
            oFileStream.Flush()
            oFileStream.Close()
            oWebResponse.Close()
            Return True
        Catch ex As Exception
            If oFileStream IsNot Nothing Then oFileStream.Close()
            If oWebResponse IsNot Nothing Then oWebResponse.Close()
            Call adderror("downloadfile failed with " & ex.Message)
            Return False
        End Try
    End Function

End Class
