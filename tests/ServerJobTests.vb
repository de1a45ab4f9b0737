''' <summary>
''' The jobs that talk to the blog server (its stand-in on a data folder), through the main window.
''' </summary>
<Collection("ui")>
Public Class ServerJobTests
    ''' <summary>
    ''' The "?" placeholders are filled in order from the arguments; GetType is always '2' and
    ''' IsDownPic is always 1.
    ''' </summary>
    Friend Shared Sub Config(strQQ As String, strBakType As String, strExpType As String, strBlogEffect As String)
        Ui.Sql("INSERT INTO Config(QQ,GetType,BakType,ExpType,IsDownPic,BlogEffect) VALUES(?,'2',?,?,1,?)", strQQ, strBakType, strExpType, strBlogEffect)
    End Sub

    Private Shared Sub Download(form As frmMain, strQQ As String)
        form.CmbQQNum.Text = strQQ
        ' The click's work, including the download, is done by the time PerformClick returns, so
        ' the steps that follow can read the list.
        form.ButGetList.PerformClick()
    End Sub

    Private Shared Function Stored(strQQ As String) As List(Of String)
        ' The ORDER BY makes the result stable, so tests can compare it with a fixed array.
        Return Ui.Sql("SELECT ArtBlogId FROM Art WHERE QQ=? ORDER BY ArtBlogId", strQQ)
    End Function

    <Fact>
    Public Sub LoginSendsThePaneToTheLoginPageAndTheNextDownloadUsesItsCookie()
        Dim form As frmMain = Ui.Start()
        Ui.Run(Sub()
                   form.CmbQQNum.Text = ""
                   form.ChkLogin.Checked = True
                   ' With no number entered, checking login is undone, and the error box comes
                   ' first in Boxes (see the assertion after Run).
                   Assert.False(form.ChkLogin.Checked)
                   form.CmbQQNum.Text = "10001"
                   form.ChkLogin.Checked = True
                   Assert.Equal("http://qzone.qq.com", form.WebBrw.Text)
                   Assert.StartsWith("安全提示|登录之后可以下载", Ui.Boxes.Last())
                   ' The download that follows reads its skey from the pane's cookie.
                   form.WebBrw.Document.Cookie = "uin=o10001; skey=@kW3xYz9Ab; p_skey=x"
                   form.ButGetList.PerformClick()
                   ' The private field strSkey holds the g_tk computed from the skey, not the skey
                   ' itself.
                   Assert.Equal(g_tk.get_gtk("@kW3xYz9Ab"), Ui.Field(form, "strSkey"))
                   Assert.Equal(5, form.LstViewList.Items.Count)
               End Sub)
        Assert.Equal("错误|请先输入正确的QQ号码！", Ui.Boxes.First())
    End Sub

    <Fact>
    Public Sub DownloadListsThePostsAndFlagsReposts()
        Dim form As frmMain = Ui.Start()
        Config("10001", "1", "html", "3")
        Ui.Run(Sub()
                   Download(form, "10001")
                   Dim first As ListViewItem = form.LstViewList.Items(0)
                   ' The first row's ten columns: index, category, title, the post date as the
                   ' current culture formats it, 3, blog id, QQ, then three flags.
                   Assert.Equal({"1", "日记", "春天的第一篇日记", CStr(New Date(2010, 3, 1, 9, 15, 0)), "3", "1288001001", "10001", "0", "0", "0"}, first.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                   ' Column 9 flags reposts; in the sample space only the fourth post, 1288001004,
                   ' is one.
                   Assert.Equal({"0", "0", "0", "1", "0"}, Ui.Column(form, 9))
                   Assert.True(form.ButBak.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub DownloadLeavesRepostsOutWithBlogEffect0()
        Dim form As frmMain = Ui.Start()
        Config("10001", "1", "html", "0")
        Ui.Run(Sub()
                   Download(form, "10001")
                   ' With BlogEffect 0, the repost 1288001004 never reaches the list.
                   Assert.Equal({"1288001001", "1288001002", "1288001003", "1288001005"}, Ui.Column(form, 5))
               End Sub)
    End Sub

    <Fact>
    Public Sub DownloadOfAnUnknownSpaceFailsAndOpensTheSpace()
        Dim form As frmMain = Ui.Start()
        Ui.Run(Sub()
                   Download(form, "10009")
                   ' A space the server doesn't know shows exactly one box and points the pane at
                   ' that space's page.
                   Assert.StartsWith("获取日志列表失败|获取空间日志失败", Ui.Boxes.Single())
                   Assert.Equal("http://user.qzone.qq.com/10009", form.WebBrw.Text)
                   Assert.Empty(form.LstViewList.Items)
                   ' A download that fails half way leaves the number box and the button usable.
                   Download(form, "10004")
                   Assert.Contains("获取日志列表时出现了以下错误", Ui.Boxes.Last())
                   Assert.True(form.CmbQQNum.Enabled AndAlso form.ButGetList.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub UnregisteredDownloadTakesTheFirst100PostsAndAsksBeforeReplacingTheList()
        Dim form As frmMain = Ui.Start()
        Ui.Run(Sub()
                   Download(form, "10002")
                   ' Space 10002 has 120 posts; the list keeps the first 100 in server order, so
                   ' the last row is t100.
                   Assert.Equal(100, form.LstViewList.Items.Count)
                   Assert.Equal("t100", form.LstViewList.Items(99).SubItems(2).Text)
                   ' The No answers the replace prompt, so the old 100 rows stay.
                   Ui.Answers.Enqueue(DialogResult.No)
                   Download(form, "10001")
                   Assert.StartsWith("确认|列表中已经存在日志", Ui.Boxes.Last())
                   Assert.Equal(100, form.LstViewList.Items.Count)
                   ' After two header clicks (↓ 序号) the new list is whole and in the header's order.
                   Ui.Raise(form.LstViewList, "OnColumnClick", New ColumnClickEventArgs(0))
                   ' The second click on column 0 sorts it descending; the list downloaded next is
                   ' shown in that order.
                   Ui.Raise(form.LstViewList, "OnColumnClick", New ColumnClickEventArgs(0))
                   Ui.Answers.Enqueue(DialogResult.Yes)
                   Download(form, "10001")
                   Assert.Equal({"5", "4", "3", "2", "1"}, Ui.Column(form, 0))
                   Assert.Equal({"1288001005", "1288001004", "1288001003", "1288001002", "1288001001"}, Ui.Column(form, 5))
               End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClickOnlineSendsThePaneToThePost()
        Dim form As frmMain = Ui.Start()
        Ui.Run(Sub()
                   Download(form, "10001")
                   form.LstViewList.Items(1).Selected = True
                   Ui.Raise(form.LstViewList, "OnDoubleClick", EventArgs.Empty)
                   ' The address is built from the QQ and the selected row's blog id.
                   Assert.Equal("http://user.qzone.qq.com/10001/blog/1288001002", form.WebBrw.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub FullBackupCopiesArtAndReplacesThisNumbersRows()
        Dim form As frmMain = Ui.Start()
        Config("10001", "1", "html", "3")
        ' Row 1 for 10001 should be replaced, while the row for 10002 should survive.
        Ui.Sql("INSERT INTO Art(QQ,ArtTitle,ArtBlogId) VALUES('10001','old',1),('10002','other',2)")
        Ui.Run(Sub()
                   Download(form, "10001")
                   form.ButBak.PerformClick()
               End Sub)
        Assert.Equal("任务完成|恭喜你，日志成功备份完毕:-)", Ui.Boxes.Last())
        Assert.Equal({"1288001001", "1288001002", "1288001003", "1288001004", "1288001005"}, Stored("10001"))
        Assert.Equal({"2"}, Stored("10002"))
        ' A full backup first copies Art into a new ArtBak table, so the rows of both numbers end
        ' up there.
        Dim strBak As String = Ui.Sql("SELECT name FROM sqlite_master WHERE name LIKE 'ArtBak%'").Single()
        Assert.Equal({"1|10001", "2|10002"}, Ui.Sql("SELECT ArtBlogId,QQ FROM " & strBak & " ORDER BY ArtBlogId"))
        Dim strPage As String = Ui.Sql("SELECT ArtContent FROM Art WHERE ArtBlogId=1288001001").Single()
        Assert.Contains("<div id=""blogDetailDiv"">", strPage)
        ' The stored page includes both the post body and its replies as JSON.
        Assert.Contains("""replyname"":", strPage)
    End Sub

    <Fact>
    Public Sub IncrementalBackupSkipsStoredPostsAndRepostsWithBlogEffect1()
        Dim form As frmMain = Ui.Start()
        Config("10001", "2", "html", "1")
        Ui.Sql("INSERT INTO Art(QQ,ArtTitle,ArtBlogId) VALUES('10001','stored',1288001002)")
        Ui.Run(Sub()
                   Download(form, "10001")
                   form.ButBak.PerformClick()
               End Sub)
        ' With BakType 2, the post that is already stored is skipped and keeps its title, and
        ' BlogEffect 1 leaves out the repost 1288001004.
        Assert.Equal({"1288001001", "1288001002", "1288001003", "1288001005"}, Stored("10001"))
        Assert.Equal({"stored"}, Ui.Sql("SELECT ArtTitle FROM Art WHERE ArtBlogId=1288001002"))
    End Sub

    <Fact>
    Public Sub FullBackupFromTheOfflineListWithBlogEffect1()
        Dim form As frmMain = Ui.Start()
        Config("10001", "1", "html", "1")
        ' Post 1288001005 is stored with no content, so the offline list shows exactly this one
        ' row.
        LocalJobTests.AddPost("10001", 1288001005, "old", "日记", "")
        Ui.Run(Sub()
                   Download(form, "10001")
                   ' The offline list's rows carry no repost flag.
                   form.ButBrow.PerformClick()
                   form.ButBak.PerformClick()
               End Sub)
        Assert.Equal("任务完成|恭喜你，日志成功备份完毕:-)", Ui.Boxes.Last())
        ' A single row means the backup replaced the stored post instead of adding a second one.
        Assert.Contains("blogDetailDiv", Ui.Sql("SELECT ArtContent FROM Art WHERE QQ='10001'").Single())
    End Sub

    <Fact>
    Public Sub BackupWithoutConfigRowInsertsTheDefaultRowFirst()
        Dim form As frmMain = Ui.Start()
        Ui.Run(Sub()
                   Download(form, "10001")
                   form.ButBak.PerformClick()
               End Sub)
        ' With no Config row, the default row for the current QQ is inserted first, and all five
        ' posts are then stored.
        Assert.Equal({"10001|2|1|html|True|3"}, Ui.Sql("SELECT QQ,GetType,BakType,ExpType,IsDownPic,BlogEffect FROM Config"))
        Assert.Equal(5, Stored("10001").Count)
    End Sub

    <Fact>
    Public Sub BackupStopsAtTheThrottlingPageAndWarnsWhenNothingIsChecked()
        Dim form As frmMain = Ui.Start()
        Config("10003", "1", "html", "3")
        Ui.Run(Sub()
                   Download(form, "10003")
                   form.ButBak.PerformClick()
                   ' Space 10003's only page is the throttling page, so the backup stops with an
                   ' error box.
                   Assert.StartsWith("获取日志失败|当前获取的日志异常", Ui.Boxes.Last())
                   form.LstViewList.Items(0).Checked = False
                   form.ButBak.PerformClick()
                   ' With nothing checked, the backup shows an error and starts no work.
                   Assert.Equal("错误|请先选择要备份的日志^-^！", Ui.Boxes.Last())
               End Sub)
        Assert.Empty(Stored("10003"))
    End Sub

    <Fact>
    Public Sub StopCancelsARunningBackup()
        Dim form As frmMain = Ui.Start()
        Config("10001", "1", "html", "3")
        Ui.Run(Sub()
                   Download(form, "10001")
                   ' A slow answer: this handler now runs before the form's own.
                   Dim worker As ComponentModel.BackgroundWorker = form.bgWorker
                   ' bgWorker is a WithEvents field, so setting it to Nothing removes the form's
                   ' handlers and setting it back adds them again after the sleeping handler.
                   form.bgWorker = Nothing
                   AddHandler worker.DoWork, Sub() Threading.Thread.Sleep(300)
                   form.bgWorker = worker
                   ' On each loop tick, Stop is clicked as soon as it is enabled, while the slowed
                   ' backup is still running.
                   Ui.OnTick = Sub() If form.ButStop.Enabled Then form.ButStop.PerformClick()
                   form.ButBak.PerformClick()
                   Assert.Equal("取消操作|备份日志过程被取消，请查看日志获取详细信息！", Ui.Boxes.Last())
                   Assert.Contains("操作正在取消", form.TxtBoxLog.Text)
               End Sub)
        ' A cancelled backup leaves Art empty.
        Assert.Empty(Stored("10001"))
    End Sub

    <Fact>
    Public Sub ExportWritesPagesPicturesAndIndex()
        Dim form As frmMain = Ui.Start()
        Config("10001", "1", "html", "3")
        Ui.Run(Sub()
                   Download(form, "10001")
                   form.ButBak.PerformClick()
                   ' The Cancel goes to the first message box the export shows.
                   Ui.Answers.Enqueue(DialogResult.Cancel)
                   form.ButExp.PerformClick()
                   Assert.StartsWith("任务完成|恭喜，选定的日志导出完毕", Ui.Boxes.Last())
                   Ui.Answers.Enqueue(DialogResult.Cancel)
                   form.ButExp.PerformClick()
                   ' A second export of the same posts skips pages already written and says so in
                   ' the log.
                   Assert.Contains("《周末去爬山》已经导出，自动跳过", form.TxtBoxLog.Text)
               End Sub)
        ' Files are written under the working directory as QQ/category/title.
        Dim strPage As String = File.ReadAllText(Path.Combine("10001", "日记", "春天的第一篇日记.htm"))
        Assert.Contains("<title>春天的第一篇日记</title>", strPage)
        Assert.Contains("我决定从今天起<b>每周</b>写一篇日记。", strPage)
        Assert.Contains("<b>加油！</b>一定要坚持下去。", strPage)
        Assert.Contains("<a href=""http://www.example.com/"">示例网站</a>", strPage)
        Dim strPics As String = File.ReadAllText(Path.Combine("10001", "日记", "周末去爬山.htm"))
        Assert.Contains("src=""Img/pic.png""", strPics)
        Assert.Contains("src=""Img/pic2.png""", strPics)
        ' Pictures are downloaded into Img next to the page, and the page's src is rewritten to
        ' point there.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Ui.DataDir, "10001", "pic2.png")), File.ReadAllBytes(Path.Combine("10001", "日记", "Img", "pic2.png")))
        ' The repost is saved under its own category, with "转载：" in front of its title.
        Assert.True(File.Exists(Path.Combine("10001", "随笔", "转载：静夜思.htm")))
        Dim strIndex As String = File.ReadAllText(Path.Combine("10001", "index.htm"))
        Assert.Contains("<a href=""日记/春天的第一篇日记.htm"">春天的第一篇日记</a>", strIndex)
        Assert.Contains(">随笔</a>", strIndex)
    End Sub

    <Fact>
    Public Sub TextExportLeavesRepostsOutAndStopsAtAPostNotBackedUp()
        Dim form As frmMain = Ui.Start()
        Config("10001", "1", "txt", "2")
        Ui.Run(Sub()
                   Download(form, "10001")
                   For Each item As ListViewItem In form.LstViewList.Items
                       ' Row 1 is left unchecked, so its post is never backed up.
                       item.Checked = item.Index <> 1
                   Next
                   form.ButBak.PerformClick()
                   Ui.Answers.Enqueue(DialogResult.Cancel)
                   form.ButExp.PerformClick()
                   Assert.StartsWith("任务完成|", Ui.Boxes.Last())
                   For Each item As ListViewItem In form.LstViewList.Items
                       item.Checked = False
                   Next
                   form.ButExp.PerformClick()
                   Assert.Equal("错误|请先选择要导出的日志^-^！", Ui.Boxes.Last())
                   form.LstViewList.Items(1).Checked = True
                   form.ButExp.PerformClick()
                   ' Exporting only a post with no backup fails.
                   Assert.StartsWith("导出失败|没有查找到当前QQ号码的日志备份", Ui.Boxes.Last())
               End Sub)
        Dim strText As String = File.ReadAllText(Path.Combine("10001", "日记", "周末去爬山.txt"))
        Assert.StartsWith("标题:【周末去爬山】", strText)
        Assert.Contains("周末和朋友们去爬山，山顶的风景很美。", strText)
        ' The text export removes all markup.
        Assert.DoesNotContain("<", strText)
        ' No text file is written for the repost.
        Assert.False(File.Exists(Path.Combine("10001", "随笔", "转载：静夜思.txt")))
    End Sub
End Class
