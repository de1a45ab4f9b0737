''' <summary>
''' The jobs that need only QQBak.mdb and the forms, each through the main window as a user starts it.
''' </summary>
<Collection("ui")>
Public Class LocalJobTests
    Friend Shared Sub AddPost(strQQ As String, intBlogId As Integer, strTitle As String, strClass As String, strContent As String)
        ' The values follow the INSERT's column list, with the title before the blog id, not
        ' AddPost's parameter order. The placeholders bind by position, so swapping them would
        ' store the title as the blog id. Every post gets the same publish time, a reply count of
        ' 2 and the same backup time, and the offline list test expects these values in its
        ' columns.
        Ui.Sql("INSERT INTO Art(QQ,ArtTitle,ArtBlogId,ArtClass,ArtContent,ArtPubTime,ArtReNum,BakTime) VALUES(?,?,?,?,?,?,?,?)", strQQ, strTitle, intBlogId, strClass, strContent, "2010-03-01 09:15:00", 2, "2026-12-16")
    End Sub

    <Fact>
    Public Sub StartShowsTheWindowFilledFromConfig()
        Ui.Start()
        ServerJobTests.Config("10001", "1", "html", "3")
        Dim form As frmMain = Nothing
        Ui.Run(Sub()
                   ' Clearing the default instance makes the next read build a new frmMain. The
                   ' window shown then loads after the Config row above exists, not before it.
                   My.MyProject.Forms.frmMain = Nothing
                   form = My.MyProject.Forms.frmMain
                   form.Show()
                   Ui.Pump()
                   Assert.Equal(10, form.LstViewList.Columns.Count)
                   Assert.Equal("ZzFlag", form.LstViewList.Columns(9).Text)
                   Assert.Equal("10001", form.CmbQQNum.Text)
                   Assert.StartsWith("简要帮助", form.TxtBoxLog.Text)
                   Assert.Empty(Ui.Boxes)
               End Sub)
    End Sub

    <Fact>
    Public Sub StartWithoutConfigRowsProposesTheDefaultNumber()
        Dim form As frmMain = Ui.Start()
        Ui.Run(Sub() Assert.Equal("123456789", form.CmbQQNum.Text))
    End Sub

    <Fact>
    Public Sub StartWithoutDatabaseWarnsAndCloses()
        Dim form As frmMain = Ui.Start(withDatabase:=False)
        Ui.Run(Sub()
                   ' A missing QQBak.mdb must stop the start: the first message is the fatal-error
                   ' warning and the main window is left hidden.
                   Assert.Contains("重大错误|重要配置文件不存在", Ui.Boxes(0))
                   Assert.False(form.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub QQBoxTakesOnlyDigits()
        Dim form As frmMain = Ui.Start()
        Ui.Run(Sub()
                   Dim letter As New KeyPressEventArgs("a"c)
                   Ui.Raise(form.CmbQQNum, "OnKeyPress", letter)
                   Dim digit As New KeyPressEventArgs("7"c)
                   Ui.Raise(form.CmbQQNum, "OnKeyPress", digit)
                   ' A letter key press is marked handled, so the box drops it, while a digit
                   ' passes through.
                   Assert.True(letter.Handled)
                   Assert.False(digit.Handled)

                   ' "12a" holds a letter, so leaving the box is expected to warn and clear it
                   ' instead of taking the number.
                   form.CmbQQNum.Text = "12a"
                   Ui.Raise(form.CmbQQNum, "OnLostFocus", EventArgs.Empty)
                   ' The box takes the focus from the QQ box, which warns once more.
                   Assert.Equal("错误|请先输入正确的QQ号码！", Ui.Boxes.Distinct().Single())
                   Assert.Equal("", form.CmbQQNum.Text)
                   form.CmbQQNum.Text = "10001"
                   Ui.Raise(form.CmbQQNum, "OnLostFocus", EventArgs.Empty)
                   ' Leaving the box with a valid number sets the module-wide QQ, which
                   ' GetColValue uses as the key of each lookup; other tests set it directly.
                   Assert.Equal("10001", QQ)
               End Sub)
    End Sub

    <Fact>
    Public Sub ColumnHeaderSortsAndReverses()
        Dim form As frmMain = Ui.Start()
        Ui.Run(Sub()
                   For Each strTitle As String In {"b", "c", "a"}
                       ' Each row reads "1", "x" and the title, so the title sits at column index
                       ' 2, the one the header click sorts.
                       form.LstViewList.Items.Add("1").SubItems.AddRange({"x", strTitle})
                   Next
                   Ui.Raise(form.LstViewList, "OnColumnClick", New ColumnClickEventArgs(2))
                   Assert.Equal({"a", "b", "c"}, Ui.Column(form, 2))
                   ' The first click sorts ascending and puts an up arrow in the header. A second
                   ' click on the same column reverses the order and turns the arrow down.
                   Assert.Equal("↑ 日志标题", form.LstViewList.Columns(2).Text)
                   Ui.Raise(form.LstViewList, "OnColumnClick", New ColumnClickEventArgs(2))
                   Assert.Equal({"c", "b", "a"}, Ui.Column(form, 2))
                   Assert.Equal("↓ 日志标题", form.LstViewList.Columns(2).Text)
                   ' The sort stays in force: the offline list comes in the header's order, each row whole.
                   AddPost("10001", 11, "p", "日记", "")
                   AddPost("10001", 12, "q", "日记", "")
                   QQ = "10001"
                   form.ButBrow.PerformClick()
                   ' The descending title sort puts q before p. Column 5, the blog id, must then
                   ' read 12 before 11, which shows the ids moved with their titles.
                   Assert.Equal({"q", "p"}, Ui.Column(form, 2))
                   Assert.Equal({"12", "11"}, Ui.Column(form, 5))
               End Sub)
    End Sub

    <Fact>
    Public Sub OfflineReadingListsStoredPostsAndShowsTheStoredPage()
        Dim form As frmMain = Ui.Start()
        ' The title is stored with HTML character references. A second number's post is added to
        ' show the list holds only the current number's posts.
        AddPost("10001", 11, "&lt;春&gt;", "日记", "<html>stored page</html>")
        AddPost("10002", 12, "other", "日记", "other page")
        Ui.Run(Sub()
                   form.CmbQQNum.Text = "10001"
                   Ui.Raise(form.CmbQQNum, "OnLostFocus", EventArgs.Empty)
                   form.ButBrow.PerformClick()
                   Assert.Equal("在线阅读(&Z)", form.ButBrow.Text)
                   Dim item As ListViewItem = form.LstViewList.Items.Cast(Of ListViewItem).Single()
                   ' The columns trace back to AddPost: row number 1, the class, the decoded
                   ' title, the fixed publish time, the reply count 2, blog id 11 and the number
                   ' 10001.
                   Assert.Equal({"1", "日记", "<春>", "2010-03-01 09:15:00", "2", "11", "10001"}, item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))

                   item.Selected = True
                   Ui.Raise(form.LstViewList, "OnDoubleClick", EventArgs.Empty)
                   ' Double-clicking the selected row loads that post's stored ArtContent as the
                   ' page.
                   Assert.Equal("<html>stored page</html>", form.WebBrw.DocumentText)

                   form.ButBrow.PerformClick()
                   Assert.Equal("离线阅读(&F)", form.ButBrow.Text)
                   Assert.Empty(form.LstViewList.Items)
                   Assert.StartsWith("模式切换|", Ui.Boxes.Last())
               End Sub)
    End Sub

    <Fact>
    Public Sub OfflineReadingWithoutStoredPostsSaysSo()
        Dim form As frmMain = Ui.Start()
        AddPost("10002", 12, "other", "日记", "other page")
        Ui.Run(Sub()
                   QQ = "10001"
                   form.ButBrow.PerformClick()
                   ' With no stored posts for 10001 the mode does not switch: the button keeps its
                   ' offline caption and exactly one reminder appears.
                   Assert.Equal("离线阅读(&F)", form.ButBrow.Text)
                   Assert.StartsWith("提醒|般若QQ日志备份工具提醒您，没有当前QQ的离线日志", Ui.Boxes.Single())
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchFindsStoredPostsByTitleOrContent()
        Dim form As frmMain = Ui.Start()
        AddPost("10001", 11, "春天", "日记", "<p>花开</p>")
        AddPost("10001", 12, "夏天", "随笔", "<p>下雨</p>")
        AddPost("10002", 13, "春天", "日记", "<p>花开</p>")
        Ui.Run(Sub()
                   QQ = "10001"
                   form.ButBrow.PerformClick()
                   form.TxtKey.Text = "春"
                   form.CmbType.Text = "标题"
                   form.ButSearch.PerformClick()
                   ' A title search for 春 finds only post 11. Post 13 has the same title but
                   ' belongs to 10002.
                   Assert.Equal({"11"}, Ui.Column(form, 5))
                   form.TxtKey.Text = "下雨"
                   form.CmbType.Text = "内容"
                   form.ButSearch.PerformClick()
                   Assert.Equal({"12"}, Ui.Column(form, 5))
                   form.TxtKey.Text = "秋"
                   ' The scope stays on content from the previous search. No post holds 秋, so a
                   ' message appears and the list still holds the one earlier hit, post 12.
                   form.ButSearch.PerformClick()
                   Assert.Equal("提示信息|没有查询到相关内容！", Ui.Boxes.Last())
                   Assert.Single(form.LstViewList.Items)
               End Sub)
    End Sub

    <Fact>
    Public Sub OfflineExportWithBlogEffect2WritesTheStoredPost()
        Dim form As frmMain = Ui.Start()
        ServerJobTests.Config("10001", "1", "html", "2")
        AddPost("10001", 11, "春天", "日记", "<p>花开</p>")
        Ui.Run(Sub()
                   QQ = "10001"
                   form.ButBrow.PerformClick()
                   ' One Cancel answer is queued before the export, and the export is still
                   ' expected to end with its completion message.
                   Ui.Answers.Enqueue(DialogResult.Cancel)
                   form.ButExp.PerformClick()
                   Assert.StartsWith("任务完成|", Ui.Boxes.Last())
               End Sub)
        ' The page lands in the number's folder, then in a folder named after the class, in a file
        ' named after the title.
        Assert.Contains("<title>春天</title>", File.ReadAllText(Path.Combine("10001", "日记", "春天.htm")))
    End Sub

    <Fact>
    Public Sub SearchWarnsWithoutKeywordOrScope()
        Dim form As frmMain = Ui.Start()
        AddPost("10001", 11, "春天", "日记", "<p>花开</p>")
        Ui.Run(Sub()
                   QQ = "10001"
                   form.ButBrow.PerformClick()
                   form.TxtKey.Text = " "
                   form.ButSearch.PerformClick()
                   form.TxtKey.Text = "春"
                   form.CmbType.SelectedIndex = -1
                   form.ButSearch.PerformClick()
                   ' Each click gives exactly one message. A keyword of only a space counts as
                   ' none, and once a keyword is given, an unselected scope is refused.
                   Assert.Equal({"错误|请先输入查询关键字", "提示|请选择查询范围！"}, Ui.Boxes)
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingsGiveANewNumberTheDefaultRowAndSaveTheChoices()
        Dim form As frmMain = Ui.Start()
        Dim seen As New List(Of Boolean)
        Ui.Dialogs("DiaSet") = Sub(dialog)
                                    Dim dia As DiaSet = dialog
                                    ' A new number is expected to get its default Config row
                                    ' before the dialog shows, so the dialog opens on
                                    ' 2|1|html|True|3.
                                    seen.Add(Ui.Sql("SELECT GetType,BakType,ExpType,IsDownPic,BlogEffect FROM Config WHERE QQ='10001'").Single() = "2|1|html|True|3")
                                    dia.RadButAdd.Checked = True
                                    dia.RadButTxt.Checked = True
                                    ' Choosing text export must leave the picture box disabled and
                                    ' cleared. Clearing the backup box must do the same to the
                                    ' export box, which gives the two False entries.
                                    seen.Add(dia.ChkBoxDownPic.Enabled OrElse dia.ChkBoxDownPic.Checked)
                                    dia.ChkBak.Checked = False
                                    seen.Add(dia.ChkExp.Enabled OrElse dia.ChkExp.Checked)
                                    dia.ButOk.PerformClick()
                                End Sub
        Ui.Run(Sub()
                   form.CmbQQNum.Text = "10001"
                   form.ButSet.PerformClick()
               End Sub)
        Assert.Equal({True, False, False}, seen)
        Assert.Equal("成功|参数设置成功！", Ui.Boxes.Single())
        ' After OK the row reads add mode as 2, txt export, no pictures and 1 in the last column.
        Assert.Equal("2|2|txt|False|1", Ui.Sql("SELECT GetType,BakType,ExpType,IsDownPic,BlogEffect FROM Config WHERE QQ='10001'").Single())
    End Sub

    <Fact>
    Public Sub SettingsShowTheStoredRowAndWarnOnAnEmptyQQBox()
        Dim form As frmMain = Ui.Start()
        ' The stored row asks for add mode, Word export, no pictures and 0 in the last column. The
        ' dialog is expected to show it as five values: True, True, False, False, False.
        Ui.Sql("INSERT INTO Config(QQ,GetType,BakType,ExpType,IsDownPic,BlogEffect) VALUES('10001','2','2','doc',0,'0')")
        Dim seen As New List(Of Boolean)
        Ui.Dialogs("DiaSet") = Sub(dialog)
                                    Dim dia As DiaSet = dialog
                                    seen.AddRange({dia.RadButAdd.Checked, dia.RadButWord.Checked, dia.ChkBoxDownPic.Checked, dia.ChkDown.Checked, dia.ChkBak.Enabled})
                                    dia.ButCancel.PerformClick()
                                End Sub
        Ui.Run(Sub()
                   form.CmbQQNum.Text = ""
                   form.ButSet.PerformClick()
                   form.CmbQQNum.Text = "10001"
                   form.ButSet.PerformClick()
               End Sub)
        ' The empty box is refused before any dialog opens. Distinct allows for the same warning
        ' being shown more than once.
        Assert.Equal("错误|请先输入正确的QQ号码！", Ui.Boxes.Distinct().Single())
        Assert.Equal({True, True, False, False, False}, seen)
    End Sub

    <Fact>
    Public Sub BackupManagerOpensFromSettingsAndReturnCloses()
        Dim form As frmMain = Ui.Start()
        Dim opened As Boolean
        Ui.Dialogs("DiaSet") = Sub(dialog)
                                    Ui.Dialogs("DiaBakGl") = Sub(manager)
                                                                 ' opened records that the manager was visible while
                                                                 ' its handler ran. The handler then closes it with
                                                                 ' the return button.
                                                                 opened = manager.Visible
                                                                 CType(manager, DiaBakGl).ButReturn.PerformClick()
                                                             End Sub
                                    CType(dialog, DiaSet).ButBakGl.PerformClick()
                                    ' Once the click on the manager button returns, the manager is
                                    ' expected to be hidden again, before the settings dialog is
                                    ' cancelled.
                                    Assert.False(My.MyProject.Forms.DiaBakGl.Visible)
                                    CType(dialog, DiaSet).ButCancel.PerformClick()
                                End Sub
        Ui.Run(Sub()
                   form.CmbQQNum.Text = "10001"
                   form.ButSet.PerformClick()
               End Sub)
        Assert.True(opened)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub AboutSavesRegistrationButStaysUnregistered()
        Dim form As frmMain = Ui.Start()
        Dim seen As New List(Of String)
        Dim register As Action(Of Form) = Sub(dialog)
                                              Dim dia As DiaReg = dialog
                                              seen.Add(dia.TxtJiqi.Text)
                                              seen.Add(dia.LabRegInfo.Text)
                                              dia.TxtQQ.Text = "10001"
                                              ' seen.Count gives each opening a new serial: two
                                              ' entries before the first OK give SN-2, and four
                                              ' before the second give SN-4.
                                              dia.TxtSN.Text = "SN-" & seen.Count
                                              dia.OK_Button.PerformClick()
                                          End Sub
        Ui.Dialogs("DiaReg") = register
        Ui.Run(Sub() form.ButAbout.PerformClick())
        ' Config is expected to hold a single row after each save, the second replacing the first.
        ' GetJiqima hashes the machine name and network addresses, so it gives the same value here
        ' as in the dialog.
        Assert.Equal("10001|SN-2|1|" & GetJiqima(), Ui.Sql("SELECT QQ,SN,Ver,JiQiMa FROM Config").Single())
        Ui.Dialogs("DiaReg") = register
        Ui.Run(Sub() form.ButAbout.PerformClick())
        Assert.Equal("10001|SN-4|1", Ui.Sql("SELECT QQ,SN,Ver FROM Config").Single())
        Assert.Equal(GetJiqima(), seen(0))
        ' The second opening must still read as unregistered. sysIsRegPer and sysIsRegBusi answer
        ' a new random value on each call, which the saved serial cannot equal.
        Assert.StartsWith("软件尚未注册", seen(3))
    End Sub

    <Fact>
    Public Sub AboutWarnsOnAnEmptyFieldOrANumberListAndCopiesTheMachineCode()
        Dim form As frmMain = Ui.Start()
        Ui.Dialogs("DiaReg") = Sub(dialog)
                                    Dim dia As DiaReg = dialog
                                    dia.TxtQQ.Text = "10001"
                                    ' The first OK has an empty serial and must be refused. The
                                    ' second has a space-separated list of numbers, which is not
                                    ' digits only, and is refused too. Neither writes a Config
                                    ' row.
                                    dia.OK_Button.PerformClick()
                                    dia.TxtSN.Text = "SN"
                                    dia.TxtQQ.Text = "10001 10002 "
                                    dia.OK_Button.PerformClick()
                                    dia.ButCopy.PerformClick()
                                    dia.Cancel_Button.PerformClick()
                                End Sub
        Ui.Run(Sub()
                   ' The clipboard is preset, so the check can only pass if the copy button wrote
                   ' the machine code.
                   Clipboard.SetText("before")
                   form.ButAbout.PerformClick()
                   Assert.Equal(GetJiqima(), Clipboard.GetText())
               End Sub)
        Assert.Equal("错误|授权QQ和序列号不能为空！", Ui.Boxes(0))
        Assert.StartsWith("注册提示|QQ号码含有非法字符", Ui.Boxes(1))
        Assert.Empty(Ui.Sql("SELECT QQ FROM Config"))
    End Sub

    <Fact>
    Public Sub HelpAndRecommend()
        Dim form As frmMain = Ui.Start()
        Ui.Run(Sub()
                   form.TxtBoxLog.Text = ""
                   form.ButHelp.PerformClick()
                   Assert.Contains("请先设置权限为所有人可以访问", form.TxtBoxLog.Text)

                   Clipboard.SetText("before")
                   Ui.Answers.Enqueue(DialogResult.Cancel)
                   ' With Cancel queued, the first click must leave the clipboard as it was. The
                   ' second click copies the recommendation text and confirms it.
                   form.ButTj.PerformClick()
                   Assert.Equal("before", Clipboard.GetText())
                   form.ButTj.PerformClick()
                   Assert.StartsWith("今天发现了个备份QQ空间日志的好软件", Clipboard.GetText())
                   Assert.StartsWith("复制成功|", Ui.Boxes.Last())
               End Sub)
    End Sub
End Class
