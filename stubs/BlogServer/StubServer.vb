' Stand-in for the QQ-space blog server, which can't be reached here.
' It listens on 127.0.0.1 only and builds every answer from a data folder
' (see stubs/SampleSpace): one folder per QQ number with list.txt, <blogId>.htm,
' <blogId>.replies.txt and picture files.
Namespace BlogServer

    Public Class StubServer
        Private ReadOnly dataDir As String
        Private ReadOnly port As Integer
        Private listener As TcpListener
        Private Shared ReadOnly Gb As Encoding = Encoding.GetEncoding("GB2312")

        Public Sub New(dataDir As String, port As Integer)
            Me.dataDir = dataDir
            Me.port = port
        End Sub

        Public Sub Start()
            listener = New TcpListener(IPAddress.Loopback, port)
            listener.Start()
            Dim t As New Thread(AddressOf AcceptLoop)
            t.IsBackground = True
            t.Start()
        End Sub

        Public Sub [Stop]()
            listener.Stop()
        End Sub

        Private Sub AcceptLoop()
            Try
                Do
                    Dim c = listener.AcceptTcpClient()
                    ThreadPool.QueueUserWorkItem(Sub(o)
                                                     Try
                                                         Handle(c)
                                                     Catch ex As Exception
                                                         ' a broken request or a closed connection: drop it
                                                     End Try
                                                 End Sub)
                Loop
            Catch ex As Exception
                ' listener stopped
            End Try
        End Sub

        Private Sub Handle(c As TcpClient)
            Using c
                Dim s = c.GetStream()
                Dim reader As New StreamReader(s, Encoding.ASCII)
                Dim parts = (If(reader.ReadLine(), "")).Split(" "c)
                Do
                    Dim h = reader.ReadLine()
                    ' The request's headers, cookies included, are read only to be skipped, so
                    ' every answer is the same whoever asks and needs no login.
                    If String.IsNullOrEmpty(h) Then Exit Do
                Loop
                Dim code = 404, type = "text/html; charset=gb2312"
                Dim body = Gb.GetBytes("Not Found")
                If parts.Length >= 2 AndAlso parts(0) = "GET" Then
                    ' the target is a plain path or, through a proxy, a whole address
                    Dim target = parts(1)
                    If Not target.StartsWith("/") AndAlso target.Contains("://") Then
                        Dim i = target.IndexOf("/"c, target.IndexOf("://") + 3)
                        target = If(i < 0, "/", target.Substring(i))
                    End If
                    Dim qi = target.IndexOf("?"c)
                    Dim path = Uri.UnescapeDataString(If(qi < 0, target, target.Substring(0, qi)))
                    Dim q = ParseQuery(If(qi < 0, "", target.Substring(qi + 1)))
                    Dim text As String = Nothing
                    If path = "/cgi-bin/blognew/get_abs" Then
                        text = BlogList(q)
                    ElseIf path = "/cgi-bin/blognew/blog_output_data" Then
                        text = BlogPage(q)
                    Else
                        Dim segs = path.Split("/"c).Where(Function(x) x <> "").ToArray()
                        Dim file = IO.Path.Combine({dataDir}.Concat(segs).ToArray())
                        If segs.Length > 0 AndAlso Not segs.Contains("..") AndAlso IO.File.Exists(file) Then
                            code = 200 : body = IO.File.ReadAllBytes(file) : type = FileType(file)
                        End If
                    End If
                    If text IsNot Nothing Then code = 200 : body = Gb.GetBytes(text)
                End If
                ' Each answer carries only a status of 200 or 404, the content type, the length
                ' and Connection: close. It sends no Date or cookie headers, though an HTTP/1.1
                ' server normally sends a Date header, so every request needs a new connection.
                Dim head = String.Format("HTTP/1.1 {0} {1}" & vbCrLf & "Content-Type: {2}" & vbCrLf & "Content-Length: {3}" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf,
                                         code, If(code = 200, "OK", "Not Found"), type, body.Length)
                Dim hb = Encoding.ASCII.GetBytes(head)
                s.Write(hb, 0, hb.Length)
                s.Write(body, 0, body.Length)
                s.Flush()
            End Using
        End Sub

        Private Shared Function ParseQuery(query As String) As Dictionary(Of String, String)
            Dim d As New Dictionary(Of String, String)
            For Each pair In query.Split("&"c)
                Dim kv = pair.Split({"="c}, 2)
                If kv(0) <> "" Then d(WebUtility.UrlDecode(kv(0))) = WebUtility.UrlDecode(If(kv.Length > 1, kv(1), ""))
            Next
            Return d
        End Function

        Private Shared Function FileType(file As String) As String
            Select Case IO.Path.GetExtension(file).ToLowerInvariant()
                Case ".png" : Return "image/png"
                Case ".jpg", ".jpeg" : Return "image/jpeg"
                Case ".gif" : Return "image/gif"
                Case Else : Return "application/octet-stream"
            End Select
        End Function

        Private Shared Function Esc(s As String) As String
            Return s.Replace("&", "&amp;").Replace("""", "&quot;").Replace("<", "&lt;").Replace(">", "&gt;")
        End Function

        ' The folder of a QQ number, or Nothing when there is none.
        Private Function Folder(uin As String) As String
            If uin Is Nothing OrElse uin = "" OrElse uin Like "*[!0-9]*" Then Return Nothing
            Dim d = IO.Path.Combine(dataDir, uin)
            Return If(Directory.Exists(d), d, Nothing)
        End Function

        Private Shared Function ReadLines(file As String) As String()
            If Not IO.File.Exists(file) Then Return {}
            Return IO.File.ReadAllLines(file, Encoding.UTF8).Where(Function(l) l.Trim() <> "").ToArray()
        End Function

        Private Function Arg(q As Dictionary(Of String, String), key As String) As String
            Return If(q.ContainsKey(key), q(key), Nothing)
        End Function

        Private Function BlogList(q As Dictionary(Of String, String)) As String
            Dim dir = Folder(Arg(q, "hostUin"))
            If dir Is Nothing Then Return "{""code"":-4009,""message"":""no such space"",""subcode"":-4009}"
            Dim posts = ReadLines(IO.Path.Combine(dir, "list.txt"))
            Dim pos = CInt(Val(Arg(q, "pos"))), num = CInt(Val(Arg(q, "num")))
            Dim items As New List(Of String)
            For i = Math.Max(pos, 0) To Math.Min(pos + num, posts.Length) - 1
                Dim f = posts(i).Split(ControlChars.Tab)
                Dim k = ReadLines(IO.Path.Combine(dir, f(0) & ".replies.txt")).Length
                items.Add(String.Format("{{""blogId"":{0},""cate"":""{1}"",""title"":""{2}"",""pubTime"":""{3}"",""commentNum"":{4},""effect1"":{5},""effect2"":{6}}}",
                                        f(0), Esc(f(1)), Esc(f(2)), Esc(f(3)), k, f(4), f(5)))
            Next
            Return "{""code"":0,""data"":{""list"":[" & String.Join(",", items) & "],""totalNum"":" & posts.Length & "},""subcode"":0}"
        End Function

        Private Function BlogPage(q As Dictionary(Of String, String)) As String
            Dim dir = Folder(Arg(q, "uin"))
            If dir Is Nothing Then Return Nothing
            Dim id = Arg(q, "blogid")
            Dim post = ReadLines(IO.Path.Combine(dir, "list.txt")).Select(Function(l) l.Split(ControlChars.Tab)).FirstOrDefault(Function(f) f(0) = id)
            If post Is Nothing Then Return Nothing
            Dim bodyFile = IO.Path.Combine(dir, id & ".htm")
            Dim body = If(IO.File.Exists(bodyFile), IO.File.ReadAllText(bodyFile, Encoding.UTF8), "")
            Dim replies = ReadLines(IO.Path.Combine(dir, id & ".replies.txt")).Select(
                Function(l)
                    Dim r = l.Split(ControlChars.Tab)
                    Return String.Format("{{""replyname"":""{0}"",""replytime"":""{1}"",""replycontent"":""{2}""}}", Esc(r(0)), Esc(r(1)), Esc(r(2)))
                End Function)
            Return "<html><head><title>" & post(2) & "</title></head><body><div id=""blogDetailDiv"">" & body &
                "</div><div id=""paperPicArea1""></div><script>var g_oBlogData = {""data"":{""blogid"":" & id &
                ",""replylist"":[" & String.Join(",", replies) & "]}};</script><div id=""blog_cont_details""></div></body></html>"
        End Function
    End Class

End Namespace
