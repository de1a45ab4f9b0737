' Implements the main window of a tool that lists, reads, backs up and exports a user's blog
' posts, keyed by a number entered in CmbQQNum and kept in the shared QQ value. Listing asks the
' blog-list service for the post count, then downloads the list in pages of 100 and parses each
' entry into a LstViewList row. Backup downloads each checked post's page into the Art table of
' QQBak.mdb beside the executable, and export turns stored rows into files under a folder named by
' the number, plus an index page. Page and picture downloads run as bgWorker jobs while the UI
' thread pumps messages until the job ends, then reads strHtmlCode, where a leading "ERRCode"
' marks a failure. An offline mode fills the list from the database instead.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text

Namespace QQBackup
''' <summary>
''' The handlers share the QQ number, the read mode and strHtmlCode, and bgWorker carries one job at
''' a time, so each download must finish before the next starts.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Set once the first completed document has led to the single start-up navigation, so later
    ''' DocumentCompleted events don't navigate again.
    ''' </summary>
    Dim bolLoad As Boolean = False
    ''' <summary>
    ''' Header that currently carries the two-character arrow prefix; ColumnClick strips the prefix
    ''' from it before marking another column, so at most one header shows an arrow.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader
    ''' <summary>
    ''' Either "online" or "offline"; ButBrow_Click switches it, and LstViewList_DoubleClick uses it
    ''' to choose between opening the post's web page and showing the content stored in the
    ''' database.
    ''' </summary>
    Private flgReadMode As String = "online"
    ''' <summary>
    ''' Result of the latest bgWorker job, written by bgWorker_RunWorkerCompleted: the downloaded
    ''' text, or a string starting with "ERRCode" and two digits. Callers read it right after their
    ''' wait loop ends, because the next job overwrites it.
    ''' </summary>
    Public strHtmlCode As String
    ''' <summary>
    ''' Cookie string read from the browser after sign-in. bgWorker_DoWork sends it with each page
    ''' download, and the double-click handler gives it back to the browser before opening a post.
    ''' </summary>
    Private strLoginCookies As String = ""
    ''' <summary>
    ''' Despite the name, after a signed-in fetch it holds the token g_tk.get_gtk derives from the
    ''' cookie's key, appended to each list request as g_tk; it stays empty until a signed-in fetch
    ''' runs and keeps its value afterwards.
    ''' </summary>
    Private strSkey As String = ""

    ''' <summary>
    ''' Turns a post's two flag words into eight "1"/"0" strings, one per row of enumEffect and in
    ''' that row order. A row's bit number below 32 is tested in intBlogEffect1, otherwise in
    ''' intBlogEffect2. For example, intBlogEffect1 = 24 (binary 11000) gives "1" for row 2 (bit 4)
    ''' and row 4 (bit 3), and "0" for row 0 (bit 8). Callers read entries 4 to 7 as the repost
    ''' marks.
    ''' </summary>
    Private Function getBlogEffect(ByVal intBlogEffect1 As Integer, ByVal intBlogEffect2 As Integer) As String()
        Dim intBit As Integer
        Dim intEffect As Integer
        ' Each row pairs a bit number with a label; only the bit numbers are read, and the row
        ' order fixes the indexes of the result.
        Dim enumEffect(,) As String = {{"8", "审核不通过"}, {"22", "审核中"}, {"4", "顶"}, {"21", "荐"}, {"3", "转"}, {"28", "转"}, {"35", "转"}, {"36", "转"}}
        ' Length counts all 16 cells of the 8-by-2 table, so half of it is the 8 rows, and the
        ' array runs from 0 to 7.
        Dim retBlogEffect(enumEffect.Length / 2 - 1) As String
        For i As Integer = 0 To enumEffect.Length / 2 - 1
            ' The bit number is stored as text and converted to Integer on assignment.
            intBit = enumEffect(i, 0)
            If intBit < 32 Then
                intEffect = intBlogEffect1
            Else
                intEffect = intBlogEffect2
            End If

            ' A nonzero And result counts as True, so the entry is "1" exactly when the tested bit
            ' is set.
            If (intEffect And (1 << intBit)) Then
                retBlogEffect(i) = "1"
            Else
                retBlogEffect(i) = "0"
            End If

        Next
        Return retBlogEffect
    End Function
    ''' <summary>
    ''' Makes a title or class usable as one file or folder name by turning each character the file
    ''' system rejects, path separators included, into "_". A name made only of spaces and dots also
    ''' has its dots replaced, so ".." becomes "__" rather than naming the parent folder; an empty
    ''' name stays empty.
    ''' </summary>
    Private Function ToFileName(ByVal strName As String) As String
        For Each c As Char In Path.GetInvalidFileNameChars()
            strName = strName.Replace(c, "_"c)
        Next
        If strName.Trim(" "c, "."c) = "" Then
            strName = strName.Replace("."c, "_"c)
        End If
        Return strName
    End Function

    ''' <summary>
    ''' Appends one LstViewList row per post entry found in one page of the list response, with
    ''' fields pulled out of each entry by separate patterns. Rows get ten columns in the header's
    ''' order: index 5 is the blog id, 6 the number, 7 and 8 the raw flag words, and 9 the repost
    ''' mark ZzFlag that backup and export test. Row numbers continue from the current item count,
    ''' so pages parsed in turn number their rows 1, 2, 3… across pages.
    ''' </summary>
    Private Sub GetArtList(ByVal strHtml As String, i As Integer)
        i = i * 100
        Dim activeRow As Integer
        ' [\w\W]+? matches any character, line breaks included, lazily, so each capture runs from
        ' {"blogId": to the first "}," after it.
        Dim matches As MatchCollection = Regex.Matches(strHtml, "({""blogId"":\d+,[\w\W]+?)},")
        If matches.Count > 0 Then
            For Each theMatch As Match In matches
                ' Read before the add, so it is the index the new row receives; this holds only
                ' while no sorter reorders added items.
                activeRow = LstViewList.Items.Count
                ' Both flag words are captured as digit strings; Int converts them for
                ' getBlogEffect, and the strings themselves go into the hidden columns.
                Dim effect1 As String = Regex.Match(theMatch.Result("$1"), """effect1"":(\d+)").Result("$1")
                Dim effect2 As String = Regex.Match(theMatch.Result("$1"), """effect2"":(\d+)").Result("$1")
                ' With the BlogEffect setting "0", posts carrying any repost mark are left out of
                ' the list entirely; with any other value every post is listed and its mark goes
                ' into ZzFlag.
                If GetColValue("Config", "BlogEffect") = "0" Then
                    Dim BlogEffect() As String = getBlogEffect(Int(effect1), Int(effect2))

                    ' Entries 4 to 7 of getBlogEffect are the repost marks; each "0" string is
                    ' compared numerically with 0.
                    If BlogEffect(4) = 0 AndAlso BlogEffect(5) = 0 AndAlso BlogEffect(6) = 0 AndAlso BlogEffect(7) = 0 Then
                        ' The first column shows the 1-based row number; Add with an Integer
                        ' creates a text item from it.
                        LstViewList.Items.Add(activeRow + 1)
                        ' New rows start checked, so a backup right after listing takes every
                        ' listed post.
                        LstViewList.Items(activeRow).Checked = True

                        Dim ArticleType As String '日志分类
                        ' FormatString is applied to class and title, but not to the numeric
                        ' fields.
                        ArticleType = Regex.Match(theMatch.Result("$1"), """cate"":""([\w\W]+?)""").Result("$1")
                        ArticleType = FormatString(ArticleType)
                        LstViewList.Items(activeRow).SubItems.Add(ArticleType)

                        Dim ArticleTitle As String '日志标题
                        ArticleTitle = Regex.Match(theMatch.Result("$1"), """title"":""([\w\W]+?)""").Result("$1")
                        ArticleTitle = FormatString(ArticleTitle)
                        LstViewList.Items(activeRow).SubItems.Add(ArticleTitle)

                        Dim ArticlePubTime As DateTime '发布时间
                        ' Assigning the captured text to a DateTime parses it with the current
                        ' culture, and Add turns it back into text in that culture's format; text
                        ' that is not a date raises an error, which the Catch in ButGetList_Click
                        ' reports.
                        ArticlePubTime = Regex.Match(theMatch.Result("$1"), """pubTime"":""([\w\W]+?)""").Result("$1")
                        LstViewList.Items(activeRow).SubItems.Add(ArticlePubTime)

                        Dim ArticleCmtNum As String '回复数
                        ArticleCmtNum = Regex.Match(theMatch.Result("$1"), """commentNum"":(\d+)").Result("$1")
                        LstViewList.Items(activeRow).SubItems.Add(ArticleCmtNum)

                        Dim ArticleBlogId As String  '编号
                        ArticleBlogId = Regex.Match(theMatch.Result("$1"), """blogId"":(\d+)").Result("$1")
                        LstViewList.Items(activeRow).SubItems.Add(ArticleBlogId)

                        LstViewList.Items(activeRow).SubItems.Add(QQ) '所属QQ
                        LstViewList.Items(activeRow).SubItems.Add(effect1) 'Effect1
                        LstViewList.Items(activeRow).SubItems.Add(effect2) 'Effect2
                        ' Fixed at "0" because posts carrying a mark never reach this branch.
                        LstViewList.Items(activeRow).SubItems.Add("0")  ' ZzFlag
                    End If
                Else
                    ' This branch fills the same columns as above, but computes ZzFlag from the
                    ' marks instead of fixing it.
                    LstViewList.Items.Add(activeRow + 1)
                    LstViewList.Items(activeRow).Checked = True

                    Dim ArticleType As String '日志分类
                    ArticleType = Regex.Match(theMatch.Result("$1"), """cate"":""([\w\W]+?)""").Result("$1")
                    ArticleType = FormatString(ArticleType)
                    LstViewList.Items(activeRow).SubItems.Add(ArticleType)

                    Dim ArticleTitle As String '日志标题
                    ArticleTitle = Regex.Match(theMatch.Result("$1"), """title"":""([\w\W]+?)""").Result("$1")
                    ArticleTitle = FormatString(ArticleTitle)
                    LstViewList.Items(activeRow).SubItems.Add(ArticleTitle)

                    Dim ArticlePubTime As DateTime '发布时间
                    ArticlePubTime = Regex.Match(theMatch.Result("$1"), """pubTime"":""([\w\W]+?)""").Result("$1")
                    LstViewList.Items(activeRow).SubItems.Add(ArticlePubTime)

                    Dim ArticleCmtNum As String '回复数
                    ArticleCmtNum = Regex.Match(theMatch.Result("$1"), """commentNum"":(\d+)").Result("$1")
                    LstViewList.Items(activeRow).SubItems.Add(ArticleCmtNum)

                    Dim ArticleBlogId As String  '编号
                    ArticleBlogId = Regex.Match(theMatch.Result("$1"), """blogId"":(\d+)").Result("$1")
                    LstViewList.Items(activeRow).SubItems.Add(ArticleBlogId)

                    LstViewList.Items(activeRow).SubItems.Add(QQ) '所属QQ
                    LstViewList.Items(activeRow).SubItems.Add(effect1) 'Effect1
                    LstViewList.Items(activeRow).SubItems.Add(effect2) 'Effect2

                    ' The marks are computed after the other columns, so ZzFlag lands at index 9.
                    Dim BlogEffect() As String = getBlogEffect(Int(effect1), Int(effect2))
                    If BlogEffect(4) = 0 AndAlso BlogEffect(5) = 0 AndAlso BlogEffect(6) = 0 AndAlso BlogEffect(7) = 0 Then
                        LstViewList.Items(activeRow).SubItems.Add("0")  ' ZzFlag
                    Else
                        LstViewList.Items(activeRow).SubItems.Add("1")  ' ZzFlag
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Refills LstViewList with the current number's posts stored in the Art table, ordered by
    ''' class. A DataAdapter fill counts the rows first, and a second reader over the same query
    ''' supplies them, so an empty result only shows a message and leaves the list as it was. Rows
    ''' get seven columns, without the flag words or ZzFlag, which is why backup and export check
    ''' the column count before reading ZzFlag.
    ''' </summary>
    Private Sub OffRead()
        Dim activeRow As Integer

        ' The database is opened from the program folder, not the current directory, through the
        ' Jet OLE DB provider.
        Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data source=" & System.Windows.Forms.Application.StartupPath & "\" & "QQBak.mdb"
        Dim connect As OleDbConnection = New OleDbConnection(strConn)
        ' ORDER BY ArtClass groups the rows by class; the restored sorter may reorder them
        ' afterwards.
        Dim sql As String = "SELECT ArtBlogId,ArtTitle,ArtClass,ArtPubTime,ArtReNum  FROM Art WHERE QQ=? ORDER BY ArtClass"

        connect.Open()

        '创建一个空的DataTable用来装填数据
        Dim dt As New DataTable
        ' 创建一个 DataAdapter 来装填要在 DataTable 中显示的数据
        Dim da As New OleDbDataAdapter(New OleDbCommand(sql, connect))
        ' OLE DB binds "?" placeholders by position, so parameters must be added in the order they
        ' appear in the SQL.
        da.SelectCommand.Parameters.AddWithValue("?", QQ)

        '用 DataAdapter 填充 DataTable
        da.Fill(dt)

        '第二种方法先读取再绑定2
        '读数据同样先建立一个OleDbCommand对象
        Dim iCount As Integer = dt.Rows.Count
        ' The reader runs the same query as the count above, on the same open connection.
        Dim commandread As New OleDbCommand(sql, connect)
        commandread.Parameters.AddWithValue("?", QQ)
        Dim reader As OleDbDataReader = commandread.ExecuteReader

        Dim intArtId As Integer '编号
        Dim strArtClass As String '分类
        Dim strArtTitle As String '标题
        Dim strArtPubTime As String '发布时间
        Dim intArtReNum As Integer '回复数

        If iCount > 0 Then
            ' The list is filled unsorted and sorted once, as the header shows, when the fill ends.
            Dim sorter As IComparer = LstViewList.ListViewItemSorter
            LstViewList.ListViewItemSorter = Nothing
            LstViewList.Items.Clear()
            While reader.Read
                ' activeRow starts at the Integer default 0 and counts rows in the order the
                ' reader returns them.
                intArtId = reader(0)

                strArtTitle = reader(1)
                strArtTitle = FormatString(strArtTitle)

                ' ToString turns a null class into an empty string before FormatString sees it.
                strArtClass = reader(2).ToString
                strArtClass = FormatString(strArtClass)

                strArtPubTime = reader(3)
                intArtReNum = reader(4)

                LstViewList.Items.Add(activeRow + 1)
                LstViewList.Items(activeRow).Checked = True
                LstViewList.Items(activeRow).SubItems.Add(strArtClass)
                LstViewList.Items(activeRow).SubItems.Add(strArtTitle)
                LstViewList.Items(activeRow).SubItems.Add(strArtPubTime)
                LstViewList.Items(activeRow).SubItems.Add(intArtReNum)
                LstViewList.Items(activeRow).SubItems.Add(intArtId)
                LstViewList.Items(activeRow).SubItems.Add(QQ) '所属QQ

                activeRow += 1
            End While
            LstViewList.ListViewItemSorter = sorter
        Else
            ' The list is left untouched when the number has no stored posts.
            MsgBox("般若QQ日志备份工具提醒您，没有查询到当前QQ的离线日志，请切换到在线模式下载后再使用离线阅读！", MsgBoxStyle.Information, "提示信息")
        End If
        connect.Close()
    End Sub
    ''' <summary>
    ''' Returns "1" when the stored registration data matches, otherwise "0". First, each Config row
    ''' with Ver '2' has its SN compared with sysIsRegBusi of the machine code from GetJiqima, and
    ''' any match returns "1". Failing that, the Config row for strQQ is read and only its first SN
    ''' is compared with sysIsRegPer(strQQ). On Error Resume Next makes a failing step continue with
    ''' the next statement instead of throwing.
    ''' </summary>
    Private Function sysIsReg(ByVal strQQ As String) As String
        On Error Resume Next
        ' Any path that leaves the first pass without returning leaves sn at "0", so the second
        ' lookup runs then.
        Dim sn As String = "0"
        Dim jqm As String = GetJiqima()
        Dim strQQsn As String = ""
        Dim iCount As Integer

        Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data source=" & System.Windows.Forms.Application.StartupPath & "\" & "QQBak.mdb"
        '建立连接
        Dim connect As OleDbConnection = New OleDbConnection(strConn)
        ' Ver '2' rows are compared with the machine code whatever their QQ value.
        Dim sql As String = "SELECT QQ,SN  FROM Config WHERE Ver='2' ORDER BY Ver DESC,QQ"
        If connect.State = ConnectionState.Closed Then
            connect.Open()
        End If

        '创建一个空的DataTable用来装填数据
        Dim dt As New DataTable
        ' 创建一个 DataAdapter 来装填要在 DataTable 中显示的数据
        Dim da As New OleDbDataAdapter(New OleDbCommand(sql, connect))

        '用 DataAdapter 填充 DataTable
        da.Fill(dt)

        '第二种方法先读取再绑定2
        '读数据同样先建立一个OleDbCommand对象
        iCount = dt.Rows.Count
        Dim commandread As New OleDbCommand(sql, connect)
        Dim reader As OleDbDataReader = commandread.ExecuteReader

        If iCount > 0 Then
            While reader.Read
                Dim qq1 As String = reader(0).ToString
                strQQsn = reader(1).ToString
                ' sysIsRegBusi depends only on the machine code here, so one matching Ver '2' row
                ' marks any number as registered.
                If sysIsRegBusi(jqm) = strQQsn Then
                    ' Assigning the function name sets the return value; Exit Function returns it
                    ' once the connection is closed.
                    sysIsReg = "1"
                    sn = "1"
                    connect.Close()
                    Exit Function
                End If
            End While
            sn = "0"
        End If
        If sn = "0" Then
            Dim command2 As New OleDbCommand("SELECT QQ,SN  FROM Config WHERE QQ=?", connect)
            command2.Parameters.AddWithValue("?", strQQ)
            reader = command2.ExecuteReader
            If reader.HasRows = True Then
                While reader.Read
                    strQQsn = reader(1).ToString
                    ' Only the first row for the number decides: a mismatch returns "0" without
                    ' reading further rows.
                    If sysIsRegPer(strQQ) = strQQsn Then
                        sysIsReg = "1"
                        connect.Close()
                        Exit Function
                    Else
                        Return "0"
                    End If
                End While
            Else
                Return "0"
            End If
        End If
        If connect.State = ConnectionState.Open Then
            connect.Close()
        End If
    End Function

    ''' <summary>
    ''' Runs on every visibility change and repeats the whole set-up each time. Without QQBak.mdb
    ''' beside the executable the form closes. Otherwise the browser loads a blank page, whose
    ''' completion triggers the start-up navigation, the list gets its ten columns, and CmbQQNum is
    ''' filled with the numbers stored in Config.
    ''' </summary>
    Private Sub frmMain_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If File.Exists(Path.Combine(System.Windows.Forms.Application.StartupPath, "QQBak.mdb")) = False Then
            MsgBox("重要配置文件不存在，请联系晨星软件寻求技术支持！" & vbLf & "QQ:123456789 http://www.chenxing.example", MsgBoxStyle.Critical, "重大错误")
            Me.Close()
        Else
            ' The DocumentCompleted event for this page is what makes WebBrw_DocumentCompleted
            ' start its single navigation.
            WebBrw.Navigate("about:blank")
            Me.TxtBoxLog.Text = "简要帮助:（更多技术支持请访问http://www.chenxing.example）" & vbCrLf & _
                                "1.输入要备份日志的QQ号码；" & vbCrLf & _
                                "2.点击‘获取日志’，下载空间日志列表；如果设置了权限，请按提示登录；" & vbCrLf & _
                                "3.双击列表中的日志，可以在右边窗口浏览该日志；" & vbCrLf & _
                                "4.勾选日志列表中要备份的日志（支持Ctrl、Shift），点击‘备份’，则可将日志备份到本地；" & vbCrLf & _
                                "5.点击导出按钮，可将选择的日志导出成本地文件（网页或文本等）；" & vbCrLf & _
                                "6.在‘参数设置’中可设置获取备份类型、是否下载图片及转载日志的处理等；" & vbCrLf & _
                                "7.备份之后，可以选择离线阅读，无需联网也可查看日志。" & vbCrLf & _
                                "8.更多帮助或对本程序有任何意见建议，请访问http://www.chenxing.example" & vbCrLf & _
                                "重要说明：本软件纯绿色免安装免费用，别忘了推荐给你的朋友(⊙o⊙)哦"

            ' Clear removes the columns as well as the items, so the columns are rebuilt from
            ' scratch here.
            With LstViewList
                ' 清除
                .Clear()

                ' 设置为网格模式
                .GridLines = True

                ' 创建列表头
                .Columns.Add("序号", 50, HorizontalAlignment.Center)
                .Columns.Add("分类", 70, HorizontalAlignment.Center)
                .Columns.Add("日志标题", 200, HorizontalAlignment.Center)
                .Columns.Add("发布日期", 80, HorizontalAlignment.Center)
                .Columns.Add("回复数", 40, HorizontalAlignment.Center)
                ' The last five columns are one pixel wide, so they carry data for the code
                ' without using visible space; their order must match what GetArtList fills: id at
                ' 5, number at 6, flag words at 7 and 8, ZzFlag at 9.
                .Columns.Add("编号", 1, HorizontalAlignment.Center)
                .Columns.Add("QQ", 1, HorizontalAlignment.Center) '所属QQ
                .Columns.Add("Effect1", 1, HorizontalAlignment.Center) 'Effect1
                .Columns.Add("Effect2", 1, HorizontalAlignment.Center) 'Effect2
                .Columns.Add("ZzFlag", 1, HorizontalAlignment.Center) ' ZzFlag

                .View = View.Details
                .Scrollable = True

                '首列复选框模式
                .CheckBoxes = True

                '停止高亮
                .HideSelection = False
            End With

            ' Backup needs a listed set of posts, and search works on stored posts, so these stay
            ' disabled until a later handler enables them.
            ButBak.Enabled = False
            TxtKey.Enabled = False
            ButSearch.Enabled = False
            CmbType.Enabled = False

            Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data source=" & System.Windows.Forms.Application.StartupPath & "\" & "QQBak.mdb"
            '建立连接
            Dim connect As OleDbConnection = New OleDbConnection(strConn)
            ' Ordering by Ver descending puts numbers from rows with the highest Ver first, and
            ' the first entry becomes the selected one.
            Dim sql As String = "SELECT QQ  FROM Config ORDER BY Ver DESC,QQ"

            connect.Open()

            '创建一个空的DataTable用来装填数据
            Dim dt As New DataTable
            ' 创建一个 DataAdapter 来装填要在 DataTable 中显示的数据
            Dim da As New OleDbDataAdapter(New OleDbCommand(sql, connect))

            '用 DataAdapter 填充 DataTable
            da.Fill(dt)

            For Each row As DataRow In dt.Rows
                CmbQQNum.Items.Add(row(0))
            Next

            connect.Close()
            ' With no stored numbers a sample number is shown instead of a selection.
            If CmbQQNum.Items.Count = 0 Then
                CmbQQNum.Text = "123456789"
            Else
                CmbQQNum.SelectedIndex = 0
            End If

        End If
    End Sub


    ''' <summary>
    ''' The first completed document is the blank page loaded during set-up; it triggers one
    ''' navigation to the start page, and bolLoad stops later completions, including that page's
    ''' own, from navigating again.
    ''' </summary>
    Private Sub WebBrw_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrw.DocumentCompleted
        If bolLoad = False Then
            WebBrw.Navigate("http://www.chenxing.example")
            bolLoad = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving CmbQQNum with non-numeric text clears it and takes the focus back; valid text
    ''' becomes the shared QQ number that the other handlers use.
    ''' </summary>
    Private Sub CmbQQNum_LostFocus(sender As Object, e As System.EventArgs) Handles CmbQQNum.LostFocus
        If IsNumber(CmbQQNum.Text) = False Then
            MsgBox("请先输入正确的QQ号码！", vbInformation, "错误")
            CmbQQNum.Text = ""
            CmbQQNum.Focus()
            Exit Sub
        Else
            QQ = CmbQQNum.Text
        End If

    End Sub
    Private Sub CmbQQNum_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CmbQQNum.KeyPress
        ' Only digits and backspace are accepted as typed. CmbQQNum_LostFocus checks the
        ' whole text again.
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back Then
            '只能输入数字和删除键
            e.Handled = False
        Else
            ' Setting Handled drops the key, so a typed letter never reaches the text.
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Checking the box only sends the browser to the sign-in page; ButGetList_Click later treats
    ''' the box as the signal to read the cookies the user got there. Unchecking does nothing here.
    ''' </summary>
    Private Sub ChkLogin_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkLogin.CheckedChanged
        If ChkLogin.Checked = True Then
            ' With no valid number the box is unchecked again, which runs this handler once more
            ' with Checked False.
            If Trim(CmbQQNum.Text) = "" OrElse IsNumber(CmbQQNum.Text) = False Then
                MsgBox("请先输入正确的QQ号码！", vbInformation, "错误")
                CmbQQNum.Focus()
                ChkLogin.Checked = False
                Exit Sub
            End If

            WebBrw.Navigate("http://qzone.qq.com")
            MsgBox("登录之后可以下载包括未通过审核的所有日志，稍后会出现腾讯官方登录引导界面，敬请放心。" & vbCr & _
                   "如果不想登录，请设置权限允许所有人访问，但不能下载未通过审核的日志！", vbInformation, "安全提示")

        End If
    End Sub

    ''' <summary>
    ''' Downloads the whole post list of the entered number into LstViewList. A first request with
    ''' num=10 only reads the post count through GetArtCount, signed in when the box was checked for
    ''' this same number, anonymous otherwise. The list is then requested in pages of 100 through
    ''' bgWorker, and each page goes to GetArtList. Controls are disabled during the download and
    ''' given back in Finally when it stops early.
    ''' </summary>
    Private Sub ButGetList_Click(sender As Object, e As System.EventArgs) Handles ButGetList.Click
        ' Static locals keep their values between clicks, so a sign-in marked on one click, or a
        ' failed anonymous try, makes the next click for the same number use the browser's
        ' cookies.
        Static IsLogin As Boolean
        Static strLoginQQ As String
        Dim i As Integer
        ' Export button state before the download, restored when the download stops early.
        Dim bolExp As Boolean = ButExp.Enabled
        ' The sort the user chose, put aside while GetArtList fills the list and set back at the end.
        Dim sorter As IComparer = LstViewList.ListViewItemSorter

        Try

            '检查是否设置了QQ
            If Trim(CmbQQNum.Text) = "" OrElse IsNumber(CmbQQNum.Text) = False Then
                MsgBox("请先输入正确的QQ号码！", vbInformation, "错误")
                CmbQQNum.Focus()
                Exit Sub
            End If

            Dim intCount As Integer

            '检查是否已经存在列表
            If LstViewList.Items.Count > 0 Then
                Dim flgSet As MsgBoxResult
                ' No keeps the list and ends the click; Yes clears it before any request is made.
                flgSet = MsgBox("列表中已经存在日志，要重新获取日志列表吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "确认")
                If flgSet = MsgBoxResult.Yes Then
                    LstViewList.Items.Clear()
                Else
                    Exit Sub
                End If
            End If

            '获取空间日志数
            QQ = CmbQQNum.Text

            If ChkLogin.Checked Then
                IsLogin = True
                strLoginQQ = QQ
            End If

            ' Cookies are used only while the sign-in belongs to the number now being listed;
            ' another number takes the anonymous branch.
            If IsLogin = True AndAlso strLoginQQ = QQ Then
                '获取登录信息
                strLoginCookies = WebBrw.Document.Cookie
                ' GetSkey takes the key out of the cookie string, and get_gtk turns it into the
                ' token sent as the g_tk parameter.
                strSkey = g_tk.GetSkey(strLoginCookies)
                strSkey = g_tk.get_gtk(strSkey)
                Dim strUrl As String = "http://b.qzone.qq.com/cgi-bin/blognew/get_abs?hostUin=" & QQ & "&blogType=0&statYear=2012&reqInfo=7&pos=0&num=10&sortType=0&g_tk=" & strSkey
                Dim strLoginHtmls As String = GetHtml(strUrl, strLoginCookies)
                intCount = GetArtCount(strLoginHtmls)
                ' A zero count after sign-in is treated as a failed sign-in, and nothing more is
                ' downloaded.
                If intCount = 0 Then
                    MsgBox("获取登录信息失败，请重试！如果确认已经登录或有访问权限仍有此提示，请联系我们寻求技术支持。", vbInformation, "登录失败")
                    Return
                End If
            Else
                ' The browser's cookie is cleared, and the request below sends no cookies.
                WebBrw.Document.Cookie = ""
                Dim strUrl As String = "http://b.qzone.qq.com/cgi-bin/blognew/get_abs?hostUin=" & QQ & "&blogType=0&statYear=2012&reqInfo=7&pos=0&num=10&sortType=0&g_tk=" & strSkey


                ' GetHtml is called directly on the UI thread here, so the window waits for this
                ' first request.
                Dim strHtmls As String = GetHtml(strUrl, "")
                intCount = GetArtCount(strHtmls)

                If intCount = 0 Then
                    WebBrw.Navigate("http://user.qzone.qq.com/" & QQ)
                    MsgBox("获取空间日志失败：" & vbCr & _
                           "请在软件主界面稍后出现的腾讯官网引导页获取权限后再尝试获取日志；" & vbCr & _
                           "如果仍然失败，则可能该号码没开通QQ空间或者你没有访问的权限！", vbInformation, "获取日志列表失败")
                    ' The next click for this number then takes the signed-in path, after the user
                    ' has gained access in the page just opened in the browser.
                    IsLogin = True
                    strLoginQQ = QQ

                    Exit Sub
                End If
            End If

            ' Sorting is off while rows are appended, so the index GetArtList computes from the
            ' item count is the position of the row just added.
            LstViewList.ListViewItemSorter = Nothing
            LstViewList.Items.Clear()
            CmbQQNum.Enabled = False
            ButGetList.Enabled = False
            ButExp.Enabled = False

            '重置textBoxControl
            TxtBoxLog.Text = ""

            '检查注册信息
            Dim jqm As String = GetJiqima()
            ' An unregistered result cuts the count to 0, so only the first page of 100 posts is
            ' downloaded.
            If sysIsReg(QQ) = "0" Then
                intCount = 0
            End If

            Dim intFirst As Integer = 0
            ' Integer division gives the last page index: 250 posts give pages 0, 1 and 2 with pos
            ' 0, 100 and 200, and 200 posts also give three pages, the last one starting at pos
            ' 200.
            Dim intLast As Integer = intCount \ 100
            For i = intFirst To intLast
                ' CmbQQNum was disabled above, so its text still equals QQ while the pages are
                ' fetched.
                Dim strUrl As String = "http://b.qzone.qq.com/cgi-bin/blognew/get_abs?hostUin=" & CmbQQNum.Text & "&blogType=0&statYear=2012&reqInfo=7&pos=" & i * 100 & "&num=100&sortType=0&g_tk=" & strSkey

                ' bgWorker_DoWork reads the job name from slot 0 and the address from slot 1.
                Dim strArgs(3) As String
                strArgs(0) = "GetHtml"
                strArgs(1) = strUrl
                strArgs(2) = "GB2312"
                ' RunWorkerAsync throws while the worker is busy, which is why each caller waits
                ' for IsBusy to clear before starting another job.
                bgWorker.RunWorkerAsync(strArgs)
                ' DoEvents keeps the window responsive and lets RunWorkerCompleted run on this
                ' thread and set strHtmlCode; the loop spins without sleeping until then.
                While bgWorker.IsBusy
                    Application.DoEvents()
                End While

                ' The first nine characters hold the code: ERRCode01 comes from a cancel and
                ' ERRCode02 from an exception in the worker, and ERRCode04 is handled as an error
                ' too. Anything else is taken as page text.
                Dim strErrCode As String = Mid(strHtmlCode, 1, 9)
                If strErrCode = "ERRCode01" Then
                    bgWorker.CancelAsync()
                    TxtBoxLog.Text &= "下载日志列表过程被取消" & vbCrLf
                    MsgBox("下载日志列表过程被取消，请查看日志获取详细信息！", vbCritical, "取消操作")
                    Exit Sub
                ElseIf strErrCode = "ERRCode02" Then
                    bgWorker.CancelAsync()
                    TxtBoxLog.Text &= "下载日志列表过程出现了以下错误：" & vbCrLf
                    TxtBoxLog.Text &= strHtmlCode & vbCrLf
                    MsgBox("下载日志列表过程出现了错误，请查看日志获取详细信息！", vbCritical, "操作出错")
                    Exit Sub
                ElseIf strErrCode = "ERRCode04" Then
                    bgWorker.CancelAsync()
                    TxtBoxLog.Text &= "下载日志列表过程出现了以下错误：" & vbCrLf
                    TxtBoxLog.Text &= strHtmlCode & vbCrLf
                    MsgBox("下载日志列表过程出现了错误，请查看日志获取详细信息！", vbCritical, "下载代码出错")
                    Exit Sub
                Else
                    ' Str puts a leading space before positive numbers, so page 1 logs " 101" and
                    ' " 200".
                    TxtBoxLog.Text &= "【" & TimeOfDay & "】开始下载第" & Str(i * 100 + 1) & "—" & Str((i + 1) * 100) & "篇日志" & vbCrLf

                    GetArtList(strHtmlCode, i)

                End If
            Next i
            ' Only a complete run reaches here; it leaves ButExp disabled, and the end of
            ' ButBak_Click enables it again.
            TxtBoxLog.Text &= "【" & TimeOfDay & "】日志列表下载完毕！" & vbCrLf
            ButBak.Enabled = True
            ButGetList.Enabled = True
            CmbQQNum.Enabled = True
            ' IsLogin is reset after a complete run, so the next click uses cookies only if
            ' ChkLogin is still checked.
            IsLogin = False
        Catch ex As Exception
            MsgBox("获取日志列表时出现了以下错误：" + vbCrLf + ex.Message)
        Finally
            ' Setting the sorter again sorts the whole list once, including the rows just added.
            LstViewList.ListViewItemSorter = sorter
            ' A download that was cancelled or failed gives back the controls it disabled.
            If ButGetList.Enabled = False Then
                CmbQQNum.Enabled = True
                ButGetList.Enabled = True
                ButExp.Enabled = bolExp
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sorts the list by the clicked column and reverses the order when the same column is clicked
    ''' again. The direction is kept in the header text itself as a two-character prefix, "↑ " or "↓
    ''' ", so the old prefix must be stripped before a new one is added. ListViewItemComparer
    ''' receives the column index and the order.
    ''' </summary>
    Private Sub LstViewList_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LstViewList.ColumnClick
        ' Get the new sorting column.
        Dim new_sorting_column As ColumnHeader = LstViewList.Columns(e.Column)

        ' Figure out the new sorting order.
        Dim sort_order As System.Windows.Forms.SortOrder
        If m_SortingColumn Is Nothing Then
            ' New column. Sort ascending.
            sort_order = SortOrder.Ascending
        Else
            ' See if this is the same column.
            If new_sorting_column.Equals(m_SortingColumn) Then
                ' Same column. Switch the sort order.
                If m_SortingColumn.Text.StartsWith("↑ ") Then
                    ' An up arrow on the same column means the last sort was ascending, so this
                    ' click sorts descending; each other case sorts ascending.
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending.
                sort_order = SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            m_SortingColumn.Text =
                m_SortingColumn.Text.Substring(2)
        End If

        ' Display the new sort order.
        m_SortingColumn = new_sorting_column
        If sort_order = SortOrder.Ascending Then
            m_SortingColumn.Text = "↑ " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "↓ " & m_SortingColumn.Text
        End If

        ' Create a comparer.
        LstViewList.ListViewItemSorter =
            New ListViewItemComparer(e.Column, sort_order)

        ' Sort.
        LstViewList.Sort()
    End Sub

    ''' <summary>
    ''' Shows the first selected post in the browser and checks it. Online, the post's page is
    ''' opened with the stored sign-in cookies; offline, the ArtContent stored for this number and
    ''' blog id is written straight into the browser. The blog id comes from hidden column 5, which
    ''' both listed and stored rows have.
    ''' </summary>
    Private Sub LstViewList_DoubleClick(sender As System.Object, e As System.EventArgs) Handles LstViewList.DoubleClick
        Dim sel = LstViewList.SelectedItems
        Dim strBlogId As String

        If sel.Count > 0 Then
            strBlogId = sel(0).SubItems(5).Text
            sel(0).Checked = True
            If flgReadMode = "online" Then
                Dim strUrl As String = "http://user.qzone.qq.com/" & QQ & "/blog/" & strBlogId
                ' The cookie is set before navigating so the page loads as the signed-in user;
                ' without a sign-in the string is empty.
                WebBrw.Document.Cookie = strLoginCookies
                WebBrw.Navigate(strUrl)
            Else
                Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data source=" & System.Windows.Forms.Application.StartupPath & "\" & "QQBak.mdb"
                '建立连接
                Dim connect As OleDbConnection = New OleDbConnection(strConn)
                Dim sql As String = "SELECT ArtContent  FROM Art WHERE QQ=? AND ArtBlogId=? ORDER BY ArtClass"

                connect.Open()

                '创建一个空的DataTable用来装填数据
                Dim dt As New DataTable
                ' 创建一个 DataAdapter 来装填要在 DataTable 中显示的数据
                Dim da As New OleDbDataAdapter(New OleDbCommand(sql, connect))
                da.SelectCommand.Parameters.AddWithValue("?", QQ)
                da.SelectCommand.Parameters.AddWithValue("?", strBlogId)

                '用 DataAdapter 填充 DataTable
                da.Fill(dt)

                '第二种方法先读取再绑定2
                '读数据同样先建立一个OleDbCommand对象
                Dim iCount As Integer = dt.Rows.Count
                Dim commandread As New OleDbCommand(sql, connect)
                commandread.Parameters.AddWithValue("?", QQ)
                commandread.Parameters.AddWithValue("?", strBlogId)
                Dim reader As OleDbDataReader = commandread.ExecuteReader

                If iCount > 0 Then
                    While reader.Read
                        ' If several stored rows share the id, each replaces the previous one and
                        ' the last is shown.
                        WebBrw.DocumentText = reader(0)
                    End While

                Else
                    MsgBox("般若QQ日志备份工具提醒您，没有查询到日志的离线数据，请切换到在线模式下载后再使用离线阅读！", MsgBoxStyle.Information, "提示信息")
                End If
                connect.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the checked posts in the Art table. The BakType setting picks the first step: "1"
    ''' copies the whole Art table into a new table and deletes this number's rows, so everything is
    ''' stored afresh; an empty value inserts a Config row for the number with default settings; any
    ''' other value unchecks posts whose id is already stored, so only new posts are fetched. Each
    ''' remaining checked post's page is then downloaded through bgWorker and inserted with its list
    ''' columns, and an error, a cancel or a busy-server page ends the whole run.
    ''' </summary>
    Private Sub ButBak_Click(sender As System.Object, e As System.EventArgs) Handles ButBak.Click
        Dim i As Integer

        Dim chkItems As ListView.CheckedListViewItemCollection
        ' CheckedItems follows the current check marks, so items unchecked below drop out of the
        ' later loops and out of the progress total.
        chkItems = LstViewList.CheckedItems
        If chkItems.Count > 0 Then

            ' With more than 900 checked posts the user is warned first and may cancel.
            If chkItems.Count > 900 Then
                Dim flgCount As MsgBoxResult
                flgCount = MsgBox("温馨提示：由于腾讯服务器限制，一次性备份超过大约900篇日志时会出现错误，" & vbCr & _
                                  "建设先设置参数为‘增量备份’，然后分次备份！确定开始备份么？", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "温馨提示")
                If flgCount = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If

            Dim BakType As String
            BakType = GetColValue("config", "BakType")

            Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.Windows.Forms.Application.StartupPath & "\QQBak.mdb"
            Dim connect As OleDbConnection = New OleDbConnection(strConn)
            If connect.State = ConnectionState.Closed Then
                connect.Open()
            End If

            If BakType = "1" Then
                ' Str adds a leading space to each part, removed below, and the parts are not
                ' zero-padded; for example " 7" and " 5" join as "75".
                Dim bakTableName As String = "ArtBak" & Str(Now.Year) & Str(Now.Month) & Str(Now.Day) & Str(Now.Hour) & Str(Now.Minute) & Str(Now.Second) & Str(Now.Millisecond)
                bakTableName = Replace(bakTableName, " ", "")

                ' SELECT … INTO creates the new table as a copy of Art with every number's rows
                ' before this number's rows are deleted.
                Dim sqlBak As String = "SELECT * INTO " & bakTableName & " FROM Art"
                Dim command As New OleDbCommand(sqlBak, connect)
                command.ExecuteNonQuery()

                sqlBak = "DELETE FROM Art WHERE QQ=?"
                command.CommandText = sqlBak
                command.Parameters.AddWithValue("?", Trim(CmbQQNum.Text))
                command.ExecuteNonQuery()
            ElseIf BakType = "" Then
                ' Only the Config row is inserted here; the checked posts are still backed up
                ' below.
                Dim sqlQQ As String = "INSERT INTO Config(QQ,GetType,BakType,ExpType,IsDownPic,BlogEffect) VALUES(?,'2','1','html',True,'3')"
                Dim command As New OleDbCommand(sqlQQ, connect)
                command.Parameters.AddWithValue("?", QQ)
                command.ExecuteNonQuery()

            Else
                Dim strChkBlogId As String '编号
                For Each chkItem As ListViewItem In chkItems
                    strChkBlogId = chkItem.SubItems(5).Text
                    ' The lookup matches the blog id across all numbers' rows.
                    Dim sqlQQ As String = "SELECT ArtBlogId FROM Art WHERE ArtBlogId=?"
                    Dim command As New OleDbCommand(sqlQQ, connect)
                    command.Parameters.AddWithValue("?", strChkBlogId)

                    ' ExecuteScalar yields Nothing when no row matches, and VB compares Nothing as
                    ' equal to "", so only a found id unchecks the item.
                    Dim strExists As String = command.ExecuteScalar

                    If strExists <> "" Then
                        chkItem.Checked = False
                    End If
                Next
            End If

            If i > 880 Then
                Dim flgCount As MsgBoxResult
                flgCount = MsgBox("温馨提示：您已经持续备份了880篇日志，由于腾讯服务器限制，一次性备份超过大约900篇日志时会出现错误，" & vbCr & _
                                  "建议先退出程序，等待大约十分钟之后再开始‘增量备份’，继续备份么？", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "温馨提示")
                If flgCount = MsgBoxResult.Cancel Then
                    Exit Sub
                End If

            End If

            ' BlogEffect "0" or "1" keeps reposts (ZzFlag "1") out of the backup; with "0" they
            ' were never listed. A stored row (offline or search list) has no ZzFlag and stays.
            If GetColValue("config", "BlogEffect") = "0" OrElse GetColValue("config", "BlogEffect") = "1" Then
                For Each chkItem As ListViewItem In chkItems
                    If chkItem.SubItems.Count > 9 AndAlso chkItem.SubItems(9).Text = "1" Then
                        chkItem.Checked = False
                    End If
                Next
            End If

            Dim strArtTitle As String  '标题
            Dim strArtClass As String '分类
            Dim dateArtPubTime As DateTime '发布时间
            Dim strArtReNum As String '回复数
            Dim strArtBlogId As String '编号

            For Each chkItem As ListViewItem In chkItems

                strArtClass = chkItem.SubItems(1).Text
                strArtTitle = chkItem.SubItems(2).Text
                ' The date text is parsed back into a DateTime and later stored as CStr of it, so
                ' it passes through the current culture twice.
                dateArtPubTime = chkItem.SubItems(3).Text
                strArtReNum = chkItem.SubItems(4).Text
                strArtBlogId = chkItem.SubItems(5).Text

                Dim strGetType As String
                strGetType = GetColValue("config", "GetType")

                Dim getUrl As String = "http://b.qzone.qq.com/cgi-bin/blognew/blog_output_data?uin=" & QQ & "&blogid=" & strArtBlogId & "&numperpage=30"

                Dim strArgs(3) As String
                strArgs(0) = "GetHtml"
                strArgs(1) = getUrl
                If strGetType = "3" Then
                    strArgs(2) = "utf-8"
                Else
                    strArgs(2) = "GB2312"
                End If

                bgWorker.RunWorkerAsync(strArgs)
                ' Stop is enabled while the backup runs; ButStop_Click requests a cancel, which
                ' the code check below then reports.
                ButStop.Enabled = True

                While bgWorker.IsBusy
                    Application.DoEvents()
                End While

                Dim strErrCode As String = Mid(strHtmlCode, 1, 9)
                If strErrCode = "ERRCode01" Then
                    bgWorker.CancelAsync()
                    TxtBoxLog.Text &= "备份日志过程被取消" & vbCrLf
                    MsgBox("备份日志过程被取消，请查看日志获取详细信息！", vbCritical, "取消操作")
                    connect.Close()
                    Exit Sub
                ElseIf strErrCode = "ERRCode02" Then
                    bgWorker.CancelAsync()
                    TxtBoxLog.Text &= "备份日志过程出现了以下错误：" & vbCrLf
                    TxtBoxLog.Text &= strHtmlCode & vbCrLf
                    MsgBox("备份日志过程出现了错误，请查看日志获取详细信息！", vbCritical, "操作出错")
                    connect.Close()
                    Exit Sub
                ElseIf strErrCode = "ERRCode04" Then
                    bgWorker.CancelAsync()
                    TxtBoxLog.Text &= "备份日志过程出现了以下错误：" & vbCrLf
                    TxtBoxLog.Text &= strHtmlCode & vbCrLf
                    MsgBox("备份日志过程出现了错误，请查看日志获取详细信息！", vbCritical, "下载代码出错")
                    connect.Close()
                    Exit Sub
                End If

                Dim strHtml As String = strHtmlCode

                ' Both the message text and the marker must be present to count as a busy-server
                ' page; either kind of page stops the run before it is stored, keeping posts
                ' already stored.
                If InStr(strHtml, "当前使用日志的用户过多") > 0 And InStr(strHtml, "busyblog") > 0 Then
                    MsgBox("当前获取的日志异常，这是腾讯服务器的限制，建议您等待10分钟再试；如果可能，更换您的IP再尝试。" & vbCrLf & _
                           "如果备份大量日志，请设置成增量备份，这样可以避免重复备份。如果仍然有这个提示，请联系我们寻求技术支持。", _
                           MsgBoxStyle.Exclamation, "获取日志失败")
                    connect.Close()
                    Exit Sub
                ElseIf InStr(strHtml, "您的操作有异常") > 0 And InStr(strHtml, "errorTitle") > 0 Then
                    MsgBox("当前获取的日志异常，这是腾讯服务器的限制，建议您等待10分钟再试；如果可能，更换您的IP再尝试。" & vbCrLf & _
                           "如果备份大量日志，请设置成增量备份，这样可以避免重复备份。如果仍然有这个提示，请联系我们寻求技术支持。", _
                           MsgBoxStyle.Exclamation, "获取日志失败")
                    connect.Close()
                    Exit Sub
                End If

                TxtBoxLog.AppendText("【" & TimeOfDay & "】下载日志:《" & strArtTitle & "》成功" & vbCrLf)

                '存入数据库

                Dim sqlQQ As String = "INSERT INTO Art(QQ,ArtTitle,ArtBlogId,ArtClass,ArtContent,ArtPubTime,ArtReNum,BakTime) VALUES(?,?,?,?,?,?,?,?)"

                ' OLE DB binds the eight "?" values by position, so the AddWithValue calls follow
                ' the column list order.
                Dim command As New OleDbCommand(sqlQQ, connect)
                command.Parameters.AddWithValue("?", QQ)
                command.Parameters.AddWithValue("?", strArtTitle)
                command.Parameters.AddWithValue("?", strArtBlogId)
                command.Parameters.AddWithValue("?", strArtClass)
                ' The whole downloaded response is stored as ArtContent; export later cuts body
                ' and replies out of it.
                command.Parameters.AddWithValue("?", strHtml)
                command.Parameters.AddWithValue("?", CStr(dateArtPubTime))
                command.Parameters.AddWithValue("?", strArtReNum)
                ' BakTime receives only the date part of the current time, as text.
                command.Parameters.AddWithValue("?", CStr(Now.Date))
                command.ExecuteNonQuery()

                ' i counts stored posts for the progress line; the total shown is the current
                ' checked count.
                i += 1

                TxtBoxLog.AppendText("【" & TimeOfDay & "】备份日志:《" & strArtTitle & "》到数据库成功" & "(进度:" & i & "/" & chkItems.Count & ")" & vbCrLf)
                TxtBoxLog.ScrollToCaret()

            Next
            MsgBox("恭喜你，日志成功备份完毕:-)", MsgBoxStyle.Information, "任务完成")
            connect.Close()
        Else
            MsgBox("请先选择要备份的日志^-^！", vbInformation, "错误")

        End If

        ' Reached after a complete run or when nothing was checked; it enables export, offline
        ' reading and search.
        ButExp.Enabled = True
        ButBrow.Enabled = True
        TxtKey.Enabled = True
        CmbType.Enabled = True
        ButSearch.Enabled = True
        ButStop.Enabled = False
    End Sub

    ''' <summary>
    ''' Fills the list with this number's stored posts whose title, or for any other range choice
    ''' whose stored content, contains the keyword. The keyword goes through FormatString first and
    ''' is matched with LIKE and % on both sides. As in OffRead, rows get seven columns, and no
    ''' result leaves the list unchanged.
    ''' </summary>
    Private Sub ButSearch_Click(sender As System.Object, e As System.EventArgs) Handles ButSearch.Click
        Dim activeRow As Integer

        Dim keyWord As String = Trim(FormatString(TxtKey.Text))

        If keyWord = "" Then
            MsgBox("请先输入查询关键字", vbInformation, "错误")
            TxtKey.Focus()
            Exit Sub
        End If

        If CmbType.Text = "" Then
            MsgBox("请选择查询范围！", vbInformation, "提示")
            CmbType.Focus()
            Exit Sub
        Else

            Dim sqlQQ As String
            Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data source=" & System.Windows.Forms.Application.StartupPath & "\" & "QQBak.mdb"
            '建立连接
            Dim connect As OleDbConnection = New OleDbConnection(strConn)
            ' Only the exact title choice selects a title search; any other non-empty choice
            ' searches ArtContent, the stored page text.
            If CmbType.Text = "标题" Then
                sqlQQ = "SELECT ArtBlogId,ArtTitle,ArtClass,ArtPubTime,ArtReNum  FROM Art WHERE QQ=?  AND ArtTitle LIKE ? ORDER BY ArtBlogId"
            Else
                sqlQQ = "SELECT ArtBlogId,ArtTitle,ArtClass,ArtPubTime,ArtReNum FROM Art WHERE QQ=?  AND ArtContent LIKE ? ORDER BY ArtBlogId"
            End If

            connect.Open()

            '创建一个空的DataTable用来装填数据
            Dim dt As New DataTable
            ' 创建一个 DataAdapter 来装填要在 DataTable 中显示的数据
            Dim da As New OleDbDataAdapter(New OleDbCommand(sqlQQ, connect))
            da.SelectCommand.Parameters.AddWithValue("?", QQ)
            ' A % or _ inside the keyword also acts as a wildcard.
            da.SelectCommand.Parameters.AddWithValue("?", "%" & keyWord & "%")

            '用 DataAdapter 填充 DataTable
            da.Fill(dt)

            '第二种方法先读取再绑定2
            '读数据同样先建立一个OleDbCommand对象
            Dim iCount As Integer = dt.Rows.Count
            Dim commandread As New OleDbCommand(sqlQQ, connect)
            commandread.Parameters.AddWithValue("?", QQ)
            commandread.Parameters.AddWithValue("?", "%" & keyWord & "%")
            Dim reader As OleDbDataReader = commandread.ExecuteReader

            Dim intArtId As Integer '编号
            Dim strArtClass As String '分类
            Dim strArtTitle As String  '标题
            Dim strArtPubTime As String '发布时间
            Dim intArtReNum As Integer '回复数

            If iCount > 0 Then
                ' The list is filled unsorted and sorted once, as the header shows, when the fill ends.
                Dim sorter As IComparer = LstViewList.ListViewItemSorter
                LstViewList.ListViewItemSorter = Nothing
                LstViewList.Items.Clear()
                While reader.Read
                    intArtId = reader(0)

                    strArtTitle = reader(1)
                    strArtTitle = FormatString(strArtTitle)

                    strArtClass = reader(2).ToString
                    strArtClass = FormatString(strArtClass)

                    strArtPubTime = reader(3)
                    intArtReNum = reader(4)

                    LstViewList.Items.Add(activeRow + 1)
                    LstViewList.Items(activeRow).Checked = True
                    LstViewList.Items(activeRow).SubItems.Add(strArtClass)
                    LstViewList.Items(activeRow).SubItems.Add(strArtTitle)
                    LstViewList.Items(activeRow).SubItems.Add(strArtPubTime)
                    LstViewList.Items(activeRow).SubItems.Add(intArtReNum)
                    LstViewList.Items(activeRow).SubItems.Add(intArtId)
                    LstViewList.Items(activeRow).SubItems.Add(QQ) '所属QQ
                    activeRow += 1
                End While
                LstViewList.ListViewItemSorter = sorter
            Else
                MsgBox("没有查询到相关内容！", MsgBoxStyle.Information, "提示信息")
            End If
            connect.Close()
        End If

    End Sub

    ''' <summary>
    ''' Toggles between online and offline reading, using the button text as the state. Switching
    ''' offline needs at least one stored post for the number; it then enables search and export and
    ''' fills the list through OffRead. Switching online clears the list and disables search. On
    ''' Error Resume Next lets a failing step fall through to the next statement.
    ''' </summary>
    Private Sub ButBrow_Click(sender As System.Object, e As System.EventArgs) Handles ButBrow.Click
        On Error Resume Next

        ' The caption, access key included, must match the text the other branch sets, or the
        ' toggle always takes the online branch.
        If ButBrow.Text = "离线阅读(&F)" Then
            Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data source=" & System.Windows.Forms.Application.StartupPath & "\" & "QQBak.mdb"
            '建立连接
            Dim connect As OleDbConnection = New OleDbConnection(strConn)
            ' Only the row count matters here; OffRead runs its own query for the columns.
            Dim sql As String = "SELECT Id  FROM Art WHERE QQ=? ORDER BY ArtClass"

            If connect.State = ConnectionState.Closed Then
                connect.Open()
            End If

            '创建一个空的DataTable用来装填数据
            Dim dt As New DataTable
            ' 创建一个 DataAdapter 来装填要在 DataTable 中显示的数据
            Dim da As New OleDbDataAdapter(New OleDbCommand(sql, connect))
            da.SelectCommand.Parameters.AddWithValue("?", QQ)

            '用 DataAdapter 填充 DataTable
            da.Fill(dt)

            '第二种方法先读取再绑定2
            '读数据同样先建立一个OleDbCommand对象
            Dim iCount As Integer = dt.Rows.Count

            If iCount > 0 Then
                TxtKey.Enabled = True
                CmbType.Enabled = True
                ButSearch.Enabled = True
                ButExp.Enabled = True
                ButBrow.Text = "在线阅读(&Z)"
                flgReadMode = "offline"
                OffRead()
            Else
                MsgBox("般若QQ日志备份工具提醒您，没有当前QQ的离线日志，请先下载日志！", MsgBoxStyle.Information, "提醒")
            End If
            connect.Close()
        Else
            ButBrow.Text = "离线阅读(&F)"
            TxtKey.Enabled = False
            CmbType.Enabled = False
            ButSearch.Enabled = False
            flgReadMode = "online"
            MsgBox("般若QQ日志备份工具提醒您：已经切换到在线阅读模式，请下载日志后查看、备份或者导出。", MsgBoxStyle.Information, "模式切换")
            LstViewList.Items.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Writes each checked post that is stored in the database to a file under a folder named by
    ''' the number, with one subfolder per class and an Img folder for pictures. Existing files are
    ''' skipped, so a repeated export only adds new posts. With GetType "2" the stored page is cut
    ''' into body and replies, built into a page by CreatPage, optionally given local pictures, and
    ''' written as UTF-16 text; the index page is rebuilt after each written post. A checked post
    ''' missing from the database stops the whole export.
    ''' </summary>
    Private Sub ButExp_Click(sender As System.Object, e As System.EventArgs) Handles ButExp.Click
        Dim chkItems As ListView.CheckedListViewItemCollection = LstViewList.CheckedItems

        If chkItems.Count = 0 Then
            MsgBox("请先选择要导出的日志^-^！", vbInformation, "错误")
            Exit Sub

        Else
            ' The folder is relative to the current directory, which can differ from the program
            ' folder holding QQBak.mdb.
            If IO.Directory.Exists(QQ) = False Then
                IO.Directory.CreateDirectory(QQ)
            End If

            ' Both buttons are given back at the end or when a post is missing.
            ButExp.Enabled = False
            ButBak.Enabled = False


            '处理文件目录
            QQ = LstViewList.Items(0).SubItems(6).Text

            Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data source=" & System.Windows.Forms.Application.StartupPath & "\" & "QQBak.mdb"
            Dim connect As OleDbConnection = New OleDbConnection(strConn)
            Dim strIndexAbs As String = ""

            Dim strIndexCtn As String = ""

            ' Reposts (ZzFlag "1") are exported only when BlogEffect is "3"; a stored row (offline
            ' or search list) has no ZzFlag and stays.
            If GetColValue("config", "BlogEffect") <> "3" Then

                For Each chkItem As ListViewItem In chkItems
                    If chkItem.SubItems.Count > 9 AndAlso chkItem.SubItems(9).Text = "1" Then
                        chkItem.Checked = False
                    End If
                Next
            End If
            ' chkItems(i) is read by index; no check mark changes inside this loop, so the indexes
            ' stay stable.
            For i As Integer = 0 To chkItems.Count - 1
                Dim strArtBlogId As String '编号
                strArtBlogId = chkItems(i).SubItems(5).Text

                Dim sqlQQ As String = "SELECT Id  FROM Art WHERE QQ=? AND ArtBlogId=?"
                ' The connection is opened and closed once per post.
                connect.Open()

                '创建一个空的DataTable用来装填数据
                Dim dt As New DataTable
                ' 创建一个 DataAdapter 来装填要在 DataTable 中显示的数据
                Dim da As New OleDbDataAdapter(New OleDbCommand(sqlQQ, connect))
                da.SelectCommand.Parameters.AddWithValue("?", QQ)
                da.SelectCommand.Parameters.AddWithValue("?", strArtBlogId)

                '用 DataAdapter 填充 DataTable
                da.Fill(dt)

                '第二种方法先读取再绑定2
                '读数据同样先建立一个OleDbCommand对象
                Dim iCount As Integer = dt.Rows.Count
                ' A second query fetches the stored fields; the count above only decides whether
                ' the post exists.
                sqlQQ = "SELECT ArtTitle,ArtClass,ArtContent,ArtPubTime  FROM Art WHERE QQ=? AND ArtBlogId=? ORDER BY ArtClass"
                Dim commandread As New OleDbCommand(sqlQQ, connect)
                commandread.Parameters.AddWithValue("?", QQ)
                commandread.Parameters.AddWithValue("?", strArtBlogId)
                Dim reader As OleDbDataReader = commandread.ExecuteReader

                Dim strArtTitle As String  '标题
                Dim strArtClass As String '分类
                Dim strArtContent As String
                Dim strArtPubTime As String '发布时间
                Dim strBody As String

                ' One missing post ends the export, including posts not yet reached; files already
                ' written stay.
                If iCount < 1 Then
                    MsgBox("没有查找到当前QQ号码的日志备份，请先备份日志；如果已进行备份操作，请确认对QQBak.mdb文件有写入权限！", MsgBoxStyle.Information, "导出失败")
                    connect.Close()
                    ButExp.Enabled = True
                    ButBak.Enabled = True
                    Exit Sub
                ElseIf iCount > 0 Then
                    ' An Img folder directly under the number's folder is created too, though
                    ' pictures are saved into each class folder's Img.
                    Dim strPath As String = Path.Combine(QQ, "Img")
                    If Directory.Exists(strPath) = False Then
                        Directory.CreateDirectory(strPath)
                    End If
                    While reader.Read
                        strArtTitle = reader(0)
                        strArtTitle = FormatString(strArtTitle)

                        strArtClass = reader(1).ToString
                        strArtClass = FormatString(strArtClass)

                        strArtContent = reader(2).ToString
                        ' The literal two-character sequence backslash-n is removed first, then
                        ' every remaining backslash, so an escaped quote in the stored text
                        ' becomes a plain quote.
                        strArtContent = Replace(strArtContent, "\n", "")
                        strArtContent = Replace(strArtContent, "\", "")
                        strArtPubTime = reader(3).ToString

                        ' An empty class gives an empty folder name, so Path.Combine puts such
                        ' posts directly in the number's folder.
                        Dim strClassDir As String = ToFileName(strArtClass)
                        Dim strTitleFile As String = ToFileName(strArtTitle)

                        If Directory.Exists(Path.Combine(QQ, strClassDir)) = False Then
                            Directory.CreateDirectory(Path.Combine(QQ, strClassDir))
                        End If

                        If Directory.Exists(Path.Combine(QQ, strClassDir, "Img")) = False Then
                            Directory.CreateDirectory(Path.Combine(QQ, strClassDir, "Img"))
                        End If

                        ' A class gets an index entry only when its name is not yet in
                        ' strIndexAbs; the anchor name is built from the current minute, second
                        ' and a random number from 1 to 10000, and the same name links the class
                        ' list to its heading in the content part.
                        If InStr(strIndexAbs, strArtClass) <= 0 Then
                            Randomize()
                            Dim strUrl As String = "#Cls" & Now().Minute & Now().Second() & Int((10000 * Rnd()) + 1).ToString
                            strIndexAbs = strIndexAbs & "<a href=" & """" + strUrl + """" + ">" & strArtClass & "</a><br />"
                            strIndexCtn = strIndexCtn & "<a name=" & """" + strUrl + """ id=" + """" + strUrl + """" + "></a><b>" & strArtClass & "</b><br />"
                        End If

                        Dim exptype As String
                        ' "html" and "doc" pick those extensions; any other value writes a .txt
                        ' file.
                        exptype = GetColValue("config", "ExpType")

                        Dim strExpFile As String
                        If exptype = "html" Then
                            strExpFile = Path.Combine(QQ, strClassDir, strTitleFile & ".htm")
                        ElseIf exptype = "doc" Then
                            strExpFile = Path.Combine(QQ, strClassDir, strTitleFile & ".doc")
                        Else
                            strExpFile = Path.Combine(QQ, strClassDir, strTitleFile & ".txt")
                        End If

                        ' A file already there counts as exported and is skipped, whatever run or
                        ' setting produced it.
                        If File.Exists(strExpFile) = False Then
                            TxtBoxLog.AppendText("【" & TimeOfDay & "】正在导出日志:《" & strArtTitle & "》……" & vbCrLf)
                            Dim strGetType As String
                            strGetType = GetColValue("config", "GetType")

                            If strGetType = "2" Then

                                ' GetContent cuts out the text between the two markers, and the
                                ' body and reply pieces are converted separately before CreatPage
                                ' joins them with title, class and date.
                                strBody = GetContent(strArtContent, "blogDetailDiv", "paperPicArea1")
                                strBody = RepZwUBB(strBody)

                                Dim strContent As String
                                strContent = GetContent(strArtContent, "g_oBlogData", "blog_cont_details")
                                strContent = ReturnReplycontent(strContent)
                                strContent = ReplaceUBB(strContent)

                                strArtContent = CreatPage(strArtTitle, strArtClass, strArtPubTime, strBody, strContent)
                                Dim isDownPic As String
                                isDownPic = GetColValue("config", "IsDownPic")
                                If isDownPic = "True" Then
                                    ' InStr is 1-based and returns 0 when the text is absent; the
                                    ' page built by CreatPage is what gets searched.
                                    If InStr(strArtContent, "<img") > 1 OrElse InStr(strArtContent, "orgSrc=" & """") > 1 Then
                                        ' DownBlogPic runs first; DownQQPic then rewrites tags
                                        ' that also have orgSrc, dropping the src set by the first
                                        ' pass and pointing at the orgSrc copy instead.
                                        strArtContent = DownBlogPic(Path.Combine(QQ, strClassDir, "Img") & Path.DirectorySeparatorChar, strArtContent)
                                        strArtContent = DownQQPic(Path.Combine(QQ, strClassDir, "Img") & Path.DirectorySeparatorChar, strArtContent)
                                    End If
                                End If
                                ' For txt, the written text is the tag-free body with a title line
                                ' and a closing line; replies and pictures are not part of it.
                                If exptype = "txt" Then
                                    strArtContent = Trim(DelHtml(strBody))
                                    strArtContent = "标题:【" & strArtTitle & "】" & vbCrLf & vbCrLf & strArtContent & vbCrLf & vbCrLf & "【本文章由晨星软件出品之般若QQ备份工具保存 www.chenxing.example】"
                                End If

                                ' Encoding.Unicode writes UTF-16 with a byte-order mark; False
                                ' makes the writer replace a file of that name instead of
                                ' appending.
                                Using sw = New StreamWriter(strExpFile, False, Encoding.Unicode) 'ASCII,UTF8,Unicode,UTF32
                                    sw.WriteLine(strArtContent)

                                    TxtBoxLog.AppendText("【" & TimeOfDay & "】日志:《" & strArtTitle & "》导出完毕" & "(进度:" & i + 1 & "/" & chkItems.Count & ")" & vbCrLf)
                                    ' The logged path joins the current directory with the
                                    ' relative file path.
                                    TxtBoxLog.AppendText("保存在" & Directory.GetCurrentDirectory() & "\" & strExpFile & vbCrLf)
                                    TxtBoxLog.ScrollToCaret()
                                    sw.Flush()
                                    sw.Close()
                                End Using

                                ' The link drops everything up to the first directory separator,
                                ' making it relative to the number's folder. For example,
                                ' "12345\Diary\Post.htm" becomes "Diary\Post.htm".
                                strIndexCtn = strIndexCtn & "<a href=" & """" & Mid(strExpFile, InStr(strExpFile, Path.DirectorySeparatorChar) + 1) & """>" & strArtTitle & "</a>" & "     (" + strArtPubTime + ")" & "<br />"

                                ' The index is rewritten after each exported post, so it lists
                                ' everything written so far if the run stops.
                                CreatWebIndex(QQ, QQ & "的空间", strIndexAbs, strIndexCtn, Now())
                            Else
                                strBody = GetContent(strArtContent, "<div id=" & """" & "entry_content" & """", "</div>")
                                MsgBox("手机模式正在完善中，请先设置为完整模式", MsgBoxStyle.Information)
                            End If

                        Else
                            TxtBoxLog.AppendText("【" & TimeOfDay & "】《" & strArtTitle & "》已经导出，自动跳过。" & "(进度:" & i + 1 & "/" & chkItems.Count & ")" & vbCrLf)
                            TxtBoxLog.ScrollToCaret()
                        End If
                    End While
                End If
                connect.Close()
            Next
            If MsgBox("恭喜，选定的日志导出完毕！点击确定打开导出文件目录。", vbInformation + MsgBoxStyle.OkCancel, "任务完成") = MsgBoxResult.Ok Then
                System.Diagnostics.Process.Start(Path.Combine(Directory.GetCurrentDirectory(), QQ))
            End If

            ButExp.Enabled = True
            ButBak.Enabled = True
            ButStop.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Downloads the picture of each img tag's src="http…" into strDir; the page then shows the
    ''' local copy.
    ''' </summary>
    Private Function DownBlogPic(ByVal strDir As String, ByVal strHtml As String) As String
        Return DownImgPic(strDir, strHtml, "src")
    End Function

    ''' <summary>
    ''' Downloads the picture of each img tag's orgSrc="…", where the server keeps the real
    ''' picture, into strDir; the page then shows the local copy.
    ''' </summary>
    Private Function DownQQPic(ByVal strDir As String, ByVal strHtml As String) As String
        Return DownImgPic(strDir, strHtml, "orgSrc")
    End Function

    ' Each download runs as bgWorker's "DownPic" job; a picture whose download fails keeps its
    ' address, and Stop ends the downloads.
    Private Function DownImgPic(ByVal strDir As String, ByVal strHtml As String, ByVal strAttr As String) As String
        ' The attribute must follow whitespace, in the exact case given, with a double-quoted
        ' address starting with http. The matches are taken from the text as passed in, so
        ' replacements inside the loop don't change which tags are visited.
        For Each theMatch As Match In Regex.Matches(strHtml, "<img[^>]*?\s" & strAttr & "=""(http[^""]+)""[^>]*>")
            ' The local name is the last segment of the address path, without any query; two
            ' addresses ending in the same name share one local file.
            Dim strFile As String = Path.GetFileName(New Uri(theMatch.Groups(1).Value).LocalPath)
            ' The job array holds name, address and target path; DoWork hands the last two to
            ' ReqDownFile.
            bgWorker.RunWorkerAsync(New String() {"DownPic", theMatch.Groups(1).Value, strDir & strFile})
            While bgWorker.IsBusy
                Application.DoEvents()
            End While
            ' A cancel ends the picture loop and leaves the remaining tags as they were; any other
            ' ERRCode result skips just this tag.
            If Mid(strHtmlCode, 1, 9) = "ERRCode01" Then
                Exit For
            ElseIf Mid(strHtmlCode, 1, 7) <> "ERRCode" Then
                ' Any src attribute is removed and a new one inserted right after "<img", at index
                ' 4. For example, <img orgSrc="…/p/a.jpg"> becomes <img src="Img/a.jpg"
                ' orgSrc="…/p/a.jpg">, a path relative to the class folder that holds the post's
                ' file.
                Dim strTag As String = Regex.Replace(theMatch.Value, "\ssrc=""[^""]*""", "")
                ' String.Replace changes every identical tag in the page at once.
                strHtml = strHtml.Replace(theMatch.Value, strTag.Insert(4, " src=""Img/" & strFile & """"))
            End If
        Next
        Return strHtml
    End Function

    Private Sub ButSet_Click(sender As System.Object, e As System.EventArgs) Handles ButSet.Click
        ' The settings dialog opens only once QQ holds a numeric entry from the box.
        If IsNumber(CmbQQNum.Text) = False Then
            MsgBox("请先输入正确的QQ号码！", vbInformation, "错误")
            CmbQQNum.Focus()
            Exit Sub
        Else
            QQ = CmbQQNum.Text
            DiaSet.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Runs on a pool thread and dispatches on the job name in Argument(0): "GetHtml" downloads
    ''' Argument(1) with the sign-in cookies, "DownPic" saves Argument(1) to the path in
    ''' Argument(2), and any other name returns an ERRCode90 string. Cancellation is checked here
    ''' only after the call returns, and a pending cancel marks the finished job as cancelled.
    ''' </summary>
    Private Sub bgWorker_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        Select Case e.Argument(0)
            Case "GetHtml"
                e.Result = GetHtml(e.Argument(1), strLoginCookies)
            Case "DownPic"
                e.Result = ReqDownFile(e.Argument(1), e.Argument(2))
            Case Else
                e.Result = "ERRCode90:Argument(0) Error!"
        End Select

        If worker.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and turns the outcome into strHtmlCode for the waiting caller:
    ''' ERRCode01 for a cancel, ERRCode02 plus the message for an exception thrown in DoWork,
    ''' otherwise the job's result. Cancelled and Error are tested before Result because reading
    ''' Result in those cases throws.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        If e.Cancelled = True Then
            strHtmlCode = "ERRCode01:Do Work Cancel"
        ElseIf e.Error IsNot Nothing Then
            strHtmlCode = "ERRCode02:An Error Occurred:" & e.Error.Message
        Else
            strHtmlCode = e.Result
        End If
    End Sub

    ''' <summary>
    ''' Requests a cancel of the current bgWorker job; if it is still pending when DoWork checks,
    ''' the job is reported as cancelled and the caller's loop sees ERRCode01.
    ''' </summary>
    Private Sub ButStop_Click(sender As System.Object, e As System.EventArgs) Handles ButStop.Click
        bgWorker.CancelAsync()
        TxtBoxLog.Text &= "操作正在取消……" & vbCrLf
        ButStop.Enabled = False
    End Sub

    Private Sub ButHelp_Click(sender As Object, e As System.EventArgs) Handles ButHelp.Click
        ' Replaces the log box text, so log lines written before are lost.
        TxtBoxLog.Text = "简要帮助:（更多技术支持请访问http://www.chenxing.example）" & vbCrLf & _
                         "1.输入要备份日志的QQ号码（请先设置权限为所有人可以访问；或者登录后获取访问权限）；" & vbCrLf & _
                         "2.点击‘获取日志’，下载空间日志列表；" & vbCrLf & _
                         "3.双击列表中的日志，可以在右边窗口浏览该日志；" & vbCrLf & _
                         "4.勾选列表中要备份的日志（支持Ctrl、Shift），点击‘备份’，则可将日志备份到本机；" & vbCrLf & _
                         "5.点击导出按钮，可将选择的日志导出到本机；" & vbCrLf & _
                         "6.在‘参数设置’中可设置获取日志方式、备份类型、是否下载图片等；" & vbCrLf & _
                         "7.备份之后，选择离线阅读，无需联网也可查看日志。" & vbCrLf & _
                         "8.更多帮助或对本程序有任何意见建议，请访问http://www.chenxing.example" & vbCrLf & _
                         "重要说明：本软件纯绿色免安装，别忘了推荐给你的朋友(⊙o⊙)哦"
        TxtBoxLog.Focus()
    End Sub

    Private Sub ButAbout_Click(sender As Object, e As System.EventArgs) Handles ButAbout.Click
        DiaReg.ShowDialog()
    End Sub

    Private Sub ButTj_Click(sender As Object, e As System.EventArgs) Handles ButTj.Click
        If MsgBox("感谢您推荐此软件给您的朋友！此操作将清空剪贴板的内容，是否继续？！", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "推荐给朋友") = MsgBoxResult.Ok Then
            Dim strtjCode As String = "今天发现了个备份QQ空间日志的好软件，下载地址:http://www.chenxing.example，绿色而且完全免费无功能限制，推荐给你使用！"
            ' SetText replaces whatever the clipboard held, which is why the user is asked to
            ' confirm first.
            My.Computer.Clipboard.SetText(strtjCode)
            MsgBox("已经将内容复制到剪贴板，粘贴到QQ或微博或电子邮件中告诉好友吧，谢谢您的支持:-)", MsgBoxStyle.Information, "复制成功")
        End If
    End Sub
End Class
End Namespace
