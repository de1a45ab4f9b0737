' Lets the user register the program by storing a QQ number, a machine code and a serial number in
' the Config table of QQBak.mdb, which sits in the startup folder. On load, the form reads every
' Config row with the highest Ver first. A version "2" row whose SN matches sysIsRegBusi of the
' machine code marks the business edition and stops the scan. Other rows whose SN matches
' sysIsRegPer of their QQ are gathered into a space-separated list. Saving updates or inserts one
' row, then asks for a restart instead of checking the result.
Imports System.Data.OleDb

Namespace QQBackup
Public Class DiaReg

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' The machine code and QQ must be non-blank after trimming, but the SN only has to be
        ' non-empty.
        If TxtJiqi.Text.Trim = "" OrElse TxtQQ.Text.Trim = "" OrElse TxtSN.Text = "" Then
            MsgBox("授权QQ和序列号不能为空！", MsgBoxStyle.Information, "错误")
            Exit Sub
        End If
        ' After load, the QQ box can hold a list such as "111 222 ". This check stops that list
        ' from being saved back as a single QQ.
        If InStr(TxtQQ.Text, " ") > 0 Then
            MsgBox("QQ号码含有非法字符！如果您要重新注册，请先删除原来的QQ号码，并不会删除原来的注册信息！", MsgBoxStyle.Information, "注册提示")
            TxtQQ.Focus()
            Exit Sub
        End If

        ' The shared QQ value is set here, so the existence check below compares the entered
        ' number.
        QQ = TxtQQ.Text
        Dim tempVer As String
        ' Ver "1" is stored when the personal option is chosen and "2" otherwise; the load code
        ' treats "2" as the business edition.
        If RadPer.Checked Then tempVer = "1" Else tempVer = "2"
        Dim SqlString As String
        Dim sqlValues() As String
        Dim iCommand As OleDbCommand
        '检查QQ号是否已经存在，如果已经存在就是更新数据库，如果不存在就是插入数据
        Dim conMdb As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\QQBak.mdb")
        conMdb.Open()
        ' When the value GetColValue returns for the QQ column equals the entered QQ, that row is
        ' updated. Otherwise a new row is inserted with fixed defaults for the other settings.
        If GetColValue("config", "QQ") = QQ Then
            SqlString = "UPDATE Config SET Jiqima=?,SN=?,Ver=? WHERE QQ=?"
            sqlValues = {TxtJiqi.Text, TxtSN.Text, tempVer, QQ}
        Else
            SqlString = "INSERT INTO Config(QQ,GetType,BakType,ExpType,IsDownPic,BlogEffect,JiQiMa,Ver,SN) VALUES(?,'2','1','html',True,'3',?,?,?)"
            sqlValues = {QQ, TxtJiqi.Text, tempVer, TxtSN.Text}
        End If
        iCommand = New OleDbCommand(SqlString, conMdb)
        ' OleDb binds "?" placeholders by position, so each array must follow its statement's
        ' placeholder order: QQ comes last for the update and first for the insert.
        For Each sqlValue As String In sqlValues
            iCommand.Parameters.AddWithValue("?", sqlValue)
        Next
        iCommand.ExecuteNonQuery()
        conMdb.Close()

        MsgBox("已经保存了您的注册信息，请重新启动程序以确定是否注册成功！感谢您的支持！", MsgBoxStyle.Information, "保存注册信息成功")
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DiaReg_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Any failed open or query is skipped, leaving only the machine code and the QQ filled in.
        On Error Resume Next
        Dim tempQQString As String
        Dim dtQQ As DataTable
        Dim iCount As Integer
        Dim CommandText As String
        Dim tempCMD As OleDbCommand
        Dim iAdapter As OleDbDataAdapter
        Dim iReader As OleDbDataReader
        Dim tempJIQIMA As String = GetJiqima()
        TxtJiqi.Text = tempJIQIMA
        TxtQQ.Text = QQ
        '读取注册信息，先确定是否使用了商业版
        Dim conString As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data source=" & Application.StartupPath & "\QQBak.mdb"
        Dim conMDB As New OleDbConnection(conString)
        CommandText = "SELECT QQ,Ver,SN " & _
                            " FROM Config " & _
                            " ORDER BY Ver DESC,QQ"
        If conMDB.State = ConnectionState.Closed Then conMDB.Open()
        dtQQ = New DataTable

        iAdapter = New OleDbDataAdapter(New OleDbCommand(CommandText, conMDB))
        ' This table is used only for its row count; the rows are then read again through a
        ' separate reader.
        iAdapter.Fill(dtQQ)
        iCount = dtQQ.Rows.Count
        tempCMD = New OleDbCommand(CommandText, conMDB)
        iReader = tempCMD.ExecuteReader
        tempQQString = ""
        If iCount > 0 Then
            Do While iReader.Read
                Dim tempQQ As String = iReader(0).ToString
                Dim tempVer As String = iReader(1).ToString
                Dim tempSN As String = iReader(2).ToString

                If tempVer = "2" Then
                    If sysIsRegBusi(tempJIQIMA) = tempSN Then
                        tempQQString = tempQQ
                        RadBusi.Checked = True
                        ' The stored serial is never displayed, only 35 asterisks.
                        TxtSN.Text = StrDup(35, "*")
                        LabTip.Text = "您已经注册商业版，无任何使用限制！菩萨保佑你！"
                        LabRegInfo.Text = "感谢您的支持，您注册的是商业版，可无任何限制使用！"
                        Exit Do
                    End If
                Else
                    If sysIsRegPer(tempQQ) = tempSN Then
                        tempQQString &= tempQQ & " "
                    End If
                End If
                ' This runs after each row, so the labels show the list collected so far; with two
                ' matching rows 111 and 222 they end with "111 222 ".
                If tempQQString.Trim <> "" Then
                    TxtSN.Text = StrDup(35, "*")
                    TxtQQ.Text = tempQQString
                    RadPer.Checked = True
                    LabTip.Text = "您已经注册个人版，感谢支持，菩萨保佑你！"
                    LabRegInfo.Text = "感谢您的支持，本软件已经授权给：" & vbCrLf & tempQQString & vbCrLf & "无限制使用！"
                End If
            Loop
        End If
        conMDB.Close()
    End Sub

    Private Sub ButCopy_Click(sender As System.Object, e As System.EventArgs) Handles ButCopy.Click
        If MsgBox("此操作将机器码复制到剪贴板，会覆盖原来剪贴板的内容，是否继续？！", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "复制机器码") = MsgBoxResult.Ok Then
            My.Computer.Clipboard.SetText(TxtJiqi.Text)
            MsgBox("已经将机器码复制到剪贴板，请随同QQ一同发送给我们，以便注册，谢谢您的支持:-)", MsgBoxStyle.Information, "复制成功")
        End If
    End Sub
End Class
End Namespace
