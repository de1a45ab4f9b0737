Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Namespace QQBackup
Module PubFunc
    ''' <summary>
    ''' The QQ number that the forms work on.
    ''' </summary>
    Public QQ As String

    ''' <summary>
    ''' The value of strCol in strTable's row for the current QQ, as text; "" without such a row.
    ''' </summary>
    Public Function GetColValue(ByVal strTable As String, ByVal strCol As String) As String
        Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data source=" & System.Windows.Forms.Application.StartupPath & "\" & "QQBak.mdb"
        Dim connect As OleDbConnection = New OleDbConnection(strConn)
        connect.Open()
        Dim command As New OleDbCommand("SELECT " & strCol & " FROM " & strTable & " WHERE QQ=?", connect)
        command.Parameters.AddWithValue("?", QQ)
        Dim objValue As Object = command.ExecuteScalar
        connect.Close()
        If objValue Is Nothing OrElse IsDBNull(objValue) Then
            Return ""
        End If
        Return objValue.ToString
    End Function

    '只包含数字
    Public Function IsNumber(ByVal s As String) As Boolean
        Return Regex.IsMatch(s, "\A[0-9]+\z")
    End Function

    '把标题、分类中的HTML字符引用还原成字符
    Public Function FormatString(ByVal s As String) As String
        Return WebUtility.HtmlDecode(s)
    End Function

    ''' <summary>
    ''' This computer's machine code: a hash of its name and network addresses.
    ''' </summary>
    Public Function GetJiqima() As String
        Dim strMachine As String = Environment.MachineName
        For Each nic As NetworkInformation.NetworkInterface In NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            strMachine &= nic.GetPhysicalAddress().ToString
        Next
        Dim bytHash As Byte() = System.Security.Cryptography.MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(strMachine))
        Return BitConverter.ToString(bytHash, 0, 8)
    End Function

    ''' <summary>
    ''' GETs strUrl with strCookies and decodes it with the charset the answer names (GB2312 where
    ''' it names none). A failed request gives "ERRCode04:" and the error's message.
    ''' </summary>
    Public Function GetHtml(ByVal strUrl As String, ByVal strCookies As String) As String
        Try
            Dim request As HttpWebRequest = WebRequest.Create(strUrl)
            If strCookies <> "" Then
                request.Headers.Add(HttpRequestHeader.Cookie, strCookies)
            End If
            Using response As WebResponse = request.GetResponse()
                Dim strCharset As String = Regex.Match(response.ContentType & "", "charset=([\w-]+)", RegexOptions.IgnoreCase).Groups(1).Value
                If strCharset = "" Then
                    strCharset = "GB2312"
                End If
                Using sr As New StreamReader(response.GetResponseStream(), Encoding.GetEncoding(strCharset))
                    Return sr.ReadToEnd()
                End Using
            End Using
        Catch ex As Exception
            Return ErrCode04(ex)
        End Try
    End Function

    ' A failed request as the callers expect it. An error answer holds its connection until it is
    ' closed.
    Private Function ErrCode04(ByVal ex As Exception) As String
        Dim webEx As WebException = TryCast(ex, WebException)
        If webEx IsNot Nothing AndAlso webEx.Response IsNot Nothing Then
            webEx.Response.Close()
        End If
        Return "ERRCode04:" & ex.Message
    End Function

    '空间日志总数，没有时为0
    Public Function GetArtCount(ByVal strHtml As String) As Integer
        Dim m As Match = Regex.Match(strHtml, """totalNum"":(\d+)")
        If m.Success Then
            Return Int(m.Groups(1).Value)
        End If
        Return 0
    End Function

    '下载文件到strFile
    Public Function ReqDownFile(ByVal strUrl As String, ByVal strFile As String) As String
        Try
            Using client As New WebClient
                client.DownloadFile(strUrl, strFile)
            End Using
            Return strFile
        Catch ex As Exception
            Return ErrCode04(ex)
        End Try
    End Function

    ''' <summary>
    ''' The text after the first strStart up to the next strEnd; "" where either is missing.
    ''' </summary>
    Public Function GetContent(ByVal strHtml As String, ByVal strStart As String, ByVal strEnd As String) As String
        Dim intStart As Integer = InStr(strHtml, strStart)
        If intStart = 0 Then
            Return ""
        End If
        intStart += Len(strStart)
        Dim intEnd As Integer = InStr(intStart, strHtml, strEnd)
        If intEnd = 0 Then
            Return ""
        End If
        Return Mid(strHtml, intStart, intEnd - intStart)
    End Function

    ''' <summary>
    ''' The post's body from the text cut between blogDetailDiv and paperPicArea1: what is left of
    ''' the two tags is dropped and the UBB codes become HTML.
    ''' </summary>
    Public Function RepZwUBB(ByVal strBody As String) As String
        strBody = Mid(strBody, InStr(strBody, ">") + 1)
        Dim intEnd As Integer = InStrRev(strBody, "</div>")
        If intEnd > 0 Then
            strBody = Left(strBody, intEnd - 1)
        End If
        Return ReplaceUBB(strBody)
    End Function

    '评论：名字、时间和内容
    Public Function ReturnReplycontent(ByVal strContent As String) As String
        Dim strReplies As String = ""
        For Each m As Match In Regex.Matches(strContent, """replyname"":""(.*?)"",""replytime"":""(.*?)"",""replycontent"":""(.*?)""}")
            strReplies &= "<p><b>" & m.Groups(1).Value & "</b> " & m.Groups(2).Value & "<br />" & m.Groups(3).Value & "</p>" & vbCrLf
        Next
        Return strReplies
    End Function

    'UBB代码转换成HTML
    Public Function ReplaceUBB(ByVal strText As String) As String
        For Each strTag As String In {"b", "i", "u"}
            strText = Regex.Replace(strText, "\[" & strTag & "\]([\s\S]*?)\[/" & strTag & "\]", "<" & strTag & ">$1</" & strTag & ">", RegexOptions.IgnoreCase)
        Next
        strText = Regex.Replace(strText, "\[img\]([\s\S]*?)\[/img\]", "<img src=""$1"">", RegexOptions.IgnoreCase)
        strText = Regex.Replace(strText, "\[url=([^\]]*)\]([\s\S]*?)\[/url\]", "<a href=""$1"">$2</a>", RegexOptions.IgnoreCase)
        Return strText
    End Function

    '生成一篇日志的完整网页
    Public Function CreatPage(ByVal strTitle As String, ByVal strClass As String, ByVal strPubTime As String, ByVal strBody As String, ByVal strContent As String) As String
        Return "<html><head><title>" & strTitle & "</title></head><body>" & vbCrLf & _
               "<h2>" & strTitle & "</h2>" & vbCrLf & _
               "<p>分类:" & strClass & "　发布时间:" & strPubTime & "</p>" & vbCrLf & _
               "<div>" & strBody & "</div>" & vbCrLf & _
               "<hr /><div>" & strContent & "</div>" & vbCrLf & _
               "</body></html>"
    End Function

    '去掉HTML标签，只留文字
    Public Function DelHtml(ByVal strHtml As String) As String
        strHtml = Regex.Replace(strHtml, "<br\s*/?>|</p>|</div>", vbCrLf, RegexOptions.IgnoreCase)
        strHtml = Regex.Replace(strHtml, "<[^>]*>", "")
        Return WebUtility.HtmlDecode(strHtml)
    End Function

    ''' <summary>
    ''' Writes index.htm in the number's folder: the class links, then the class anchors and the
    ''' post links, and the time it was made.
    ''' </summary>
    Public Sub CreatWebIndex(ByVal strQQ As String, ByVal strTitle As String, ByVal strAbs As String, ByVal strCtn As String, ByVal dtTime As DateTime)
        Using sw = New StreamWriter(Path.Combine(strQQ, "index.htm"), False, Encoding.Unicode)
            sw.WriteLine("<html><head><title>" & strTitle & "</title></head><body>")
            sw.WriteLine("<h2>" & strTitle & "</h2>" & strAbs & "<hr />" & strCtn)
            sw.WriteLine("<hr />生成时间:" & dtTime & "</body></html>")
        End Using
    End Sub
End Module
End Namespace
