' A stand-in for Twitch.tv, for running and testing TwitchOrganizer on a machine that can't reach
' the real site. It answers HTTPS on 127.0.0.1:443 (www.twitch.tv is mapped there by start.sh)
' for the channels listed in a plain file, one line a channel: its name, then "live" or "offline".
'   GET /NAME                           the channel's page, naming its picture in og:image and,
'                                       when it is live, a preview whose address holds previews-ttv
'   GET /logos/NAME.jpg                 the channel's picture, drawn with its name
'   GET /previews-ttv/live_NAME.jpg     the live preview of a live channel
' A query part is left out, as a web server does. Anything else is answered 404. The list is read
' again for each request.
' Arguments: the channels file and the server certificate (a PFX with no password).
Module TwitchStandIn
    Private channelsFile As String
    Private certificate As X509Certificate2

    Sub Main(ByVal args As String())
        channelsFile = args(0)
        certificate = New X509Certificate2(args(1), "")
        Dim listener As New TcpListener(IPAddress.Loopback, 443)
        listener.Start()
        Console.WriteLine("Twitch.tv stand-in listening on 127.0.0.1:443")
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(client))
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using ssl As New SslStream(client.GetStream())
                ssl.AuthenticateAsServer(certificate, False, Security.Authentication.SslProtocols.Tls12, False)
                Dim reader As New StreamReader(ssl, Encoding.ASCII)
                Dim request As String = reader.ReadLine()
                Do While Not String.IsNullOrEmpty(reader.ReadLine())
                Loop
                Dim status As String = "200 OK"
                Dim contentType As String = Nothing
                Dim body As Byte() = Answer(request.Split(" "c)(1).Split("?"c)(0), contentType)
                If body Is Nothing Then
                    status = "404 Not Found"
                    contentType = "text/plain"
                    body = Encoding.ASCII.GetBytes("Not found")
                End If
                Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: " & contentType & vbCrLf &
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                ssl.Write(head)
                ssl.Write(body)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        Finally
            client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Gives the body for a path and sets its content type, or gives Nothing for a 404.
    ''' </summary>
    Private Function Answer(ByVal path As String, ByRef contentType As String) As Byte()
        Dim parts As String() = path.Trim("/"c).Split("/"c)
        Dim name As String = IO.Path.GetFileNameWithoutExtension(parts(parts.Length - 1))
        If name.StartsWith("live_") AndAlso parts(0) = "previews-ttv" Then name = name.Substring(5)
        Dim live As Boolean
        If Not FindChannel(name, live) Then Return Nothing
        If parts.Length = 1 Then
            contentType = "text/html; charset=utf-8"
            Dim page As String = "<!DOCTYPE html><html><head><meta charset=""utf-8"">" &
                "<meta property=""og:image"" content=""https://www.twitch.tv/logos/" & name & ".jpg"">" &
                "<title>" & name & " - Twitch</title></head><body><h1>" & name & "</h1>"
            If live Then page &= "<img src=""https://www.twitch.tv/previews-ttv/live_" & name & ".jpg"">"
            Return Encoding.UTF8.GetBytes(page & "</body></html>")
        End If
        contentType = "image/jpeg"
        If path = "/logos/" & name & ".jpg" Then Return Picture(name, 150, 150)
        If live AndAlso path = "/previews-ttv/live_" & name & ".jpg" Then Return Picture(name & " LIVE", 320, 180)
        Return Nothing
    End Function

    Private Function FindChannel(ByVal name As String, ByRef live As Boolean) As Boolean
        For Each line As String In File.ReadAllLines(channelsFile)
            Dim fields As String() = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If fields.Length = 2 AndAlso fields(0) = name Then
                live = (fields(1) = "live")
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Draws a JPEG with the text on a colour that the text chooses, so that each channel's
    ''' pictures can be told apart.
    ''' </summary>
    Private Function Picture(ByVal text As String, ByVal width As Integer, ByVal height As Integer) As Byte()
        Dim hash As Integer = 0
        For Each c As Char In text
            hash = (hash * 31 + AscW(c)) And &HFFFFFF
        Next
        Using bitmap As New Bitmap(width, height), graphics As Graphics = Graphics.FromImage(bitmap),
              font As New Font(FontFamily.GenericSansSerif, 14), stream As New MemoryStream()
            graphics.Clear(Color.FromArgb(255, (hash >> 16) And &H7F, (hash >> 8) And &H7F, hash And &H7F))
            graphics.DrawString(text, font, Brushes.White, 8, 8)
            bitmap.Save(stream, Imaging.ImageFormat.Jpeg)
            Return stream.ToArray()
        End Using
    End Function
End Module
