' Stand-in for the video site (www.youtube.com: watch pages and get_video downloads) and for the
' SemperVideo article pages (www.sempervideo.de), which cannot be had here. The program reaches it
' through http_proxy=http://127.0.0.1:PORT, so every request arrives with its full address; PORT is
' the only argument. Its videos and pages come from videos.txt beside it.
Imports System.Net
Imports System.Text

Module Ersatzserver
    Private ReadOnly Videos As New Dictionary(Of String, String())
    Private ReadOnly Seiten As New Dictionary(Of String, String())
    ' The fmt values of the four quality buttons; low quality sends none.
    Private ReadOnly Formate As String() = {"", "18", "22", "35"}
    Private ReadOnly Geheimnis As String = Guid.NewGuid().ToString()

    Sub Main(ByVal args As String())
        For Each zeile In IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "videos.txt"))
            Dim teile = zeile.Split(ControlChars.Tab)
            If teile(0) = "video" Then Videos(teile(1)) = teile
            If teile(0) = "seite" Then Seiten(teile(1)) = teile(2).Split(","c)
        Next
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Ersatzserver hört auf Port " & args(0))
        Do
            Threading.ThreadPool.QueueUserWorkItem(AddressOf Beantworten, listener.GetContext())
        Loop
    End Sub

    ' The token of a video's get_video address; it ends in "=", which the watch page sends as %3D.
    Private Function Token(ByVal id As String) As String
        Dim hash = System.Security.Cryptography.SHA1.Create().ComputeHash(Encoding.UTF8.GetBytes(Geheimnis & id))
        Return Convert.ToBase64String(hash).Replace("+", "-").Replace("/", "_")
    End Function

    Private Sub Beantworten(ByVal zustand As Object)
        Dim kontext = DirectCast(zustand, HttpListenerContext)
        Dim url = kontext.Request.Url
        Dim abfrage = kontext.Request.QueryString
        Dim antwort = kontext.Response
        Try
            Dim id = If(If(abfrage("v"), abfrage("video_id")), "")
            Dim format = Array.IndexOf(Formate, If(abfrage("fmt"), ""))
            If url.Host = "www.youtube.com" AndAlso url.AbsolutePath = "/watch" AndAlso Videos.ContainsKey(id) Then
                Senden(antwort, Encoding.UTF8.GetBytes(Watchseite(Videos(id))), False)
            ElseIf url.Host = "www.youtube.com" AndAlso url.AbsolutePath = "/get_video" AndAlso Videos.ContainsKey(id) AndAlso format >= 0 _
                    AndAlso If(abfrage("t"), "").TrimEnd("="c) = Token(id).TrimEnd("="c) Then
                ' The file's bytes are made from its size and format.
                Dim daten(CInt(Videos(id)(4 + format)) - 1) As Byte
                For i = 0 To daten.Length - 1
                    daten(i) = CByte((i * 7 + format) Mod 256)
                Next
                antwort.ContentType = "video/x-flv"
                Senden(antwort, daten, True)
            ElseIf url.Host = "www.sempervideo.de" AndAlso Seiten.ContainsKey(url.AbsolutePath.Trim("/"c)) Then
                Senden(antwort, Encoding.UTF8.GetBytes(Artikelseite(url.AbsolutePath.Trim("/"c))), False)
            ElseIf url.Host = "www.youtube.com" AndAlso url.AbsolutePath = "/get_video" Then
                antwort.StatusCode = 403
            Else
                antwort.StatusCode = 404
            End If
            antwort.Close()
        Catch ex As Exception
            ' The program closed the connection early, as it does after reading a file's size.
            antwort.Abort()
        End Try
    End Sub

    ' Sends the body with its Content-Length. A file goes in pieces with short pauses, so that a few
    ' MB take a few seconds and the progress and the Stop button can be seen.
    Private Sub Senden(ByVal antwort As HttpListenerResponse, ByVal daten As Byte(), ByVal langsam As Boolean)
        antwort.ContentLength64 = daten.Length
        If antwort.ContentType Is Nothing Then antwort.ContentType = "text/html; charset=utf-8"
        For pos = 0 To daten.Length - 1 Step 32768
            antwort.OutputStream.Write(daten, pos, Math.Min(32768, daten.Length - pos))
            If langsam Then Threading.Thread.Sleep(20)
        Next
    End Sub

    Private Function Html(ByVal text As String) As String
        Return text.Replace("&", "&amp;").Replace("""", "&amp;quot;")
    End Function

    Private Function Watchseite(ByVal video As String()) As String
        Dim id = video(1), titel = Html(video(2)), autor = video(3)
        Return "<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf & "<head>" & vbCrLf &
            "<title>YouTube - " & titel & "</title>" & vbCrLf &
            "<meta name=""title"" content=""" & titel & """>" & vbCrLf &
            "  <meta name=""description"" content=""" & titel & " - hochgeladen von " & autor & """>" & vbCrLf &
            "</head>" & vbCrLf & "<body>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf &
            "var watchUsername = '" & autor & "';" & vbCrLf &
            "var embedUrl = 'http://www.youtube.com/v/" & id & "&hl=de&fs=1';" & vbCrLf &
            "var fullscreenUrl = '/watch_fullscreen?video_id=" & id & "&t=" & Uri.EscapeDataString(Token(id)) & "';" & vbCrLf &
            "</script>" & vbCrLf & "<h1>" & titel & "</h1>" & vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf
    End Function

    Private Function Artikelseite(ByVal pfad As String) As String
        Dim seite As New StringBuilder("<html>" & vbLf & "<head><title>SemperVideo - " & pfad & "</title></head>" & vbLf & "<body>" & vbLf)
        For Each id In Seiten(pfad)
            Dim film = "http://www.youtube.com/v/" & id & "&amp;hl=de&amp;fs=1"
            seite.Append("<h2>" & Html(Videos(id)(2)) & "</h2>" & vbLf & "<!-- Smart Youtube -->" & vbLf &
                "<object width=""425"" height=""344""><param name=""movie"" value=""" & film & """></param>" &
                "<embed src=""" & film & """ type=""application/x-shockwave-flash"" width=""425"" height=""344""></embed></object>" & vbLf)
        Next
        Return seite.Append("</body>" & vbLf & "</html>" & vbLf).ToString()
    End Function
End Module
