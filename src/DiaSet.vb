' Edits the per-QQ backup settings kept in the Config table of QQBak.mdb in the program's startup
' folder. On load, the number in the main form's CmbQQNum box selects a row, and its stored codes
' are mapped onto the radio buttons and check boxes; if no row exists, a default row is inserted.
' On OK, the controls are mapped back to codes and that row is updated. The string fields carry
' those codes between the two steps. The single connection is opened and closed inside each
' handler.
Imports System.Data.OleDb
Namespace QQBackup
Public Class DiaSet

    ''' <summary>
    ''' Holds 1 (RadButSimp), 2 (RadButFull) or 3 (RadButIpad); the integers are stored as text.
    ''' </summary>
    Dim strGetType As String
    Dim strBakType As String
    Dim strExpType As String
    Dim bolDownPic As Boolean
    ''' <summary>
    ''' Level "0" to "3": none, ChkDown, ChkBak, then ChkExp.
    ''' </summary>
    Dim strBlogEffect As String

    Dim myConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\QQBak.mdb")
    Dim myQuery As String

    ''' <summary>
    ''' For example, RadButFull, RadButAdd and RadButWord with ChkDown and ChkBak checked give
    ''' GetType 2, BakType 2, ExpType doc and BlogEffect 2.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOk.Click
        '确定
        If RadButSimp.Checked Then
            strGetType = 1
        ElseIf RadButFull.Checked Then
            strGetType = 2
        Else
            strGetType = 3
        End If

        If RadButAll.Checked Then
            strBakType = 1
        Else
            strBakType = 2
        End If
        If RadButHtml.Checked Then
            strExpType = "html"
        ElseIf RadButWord.Checked Then
            strExpType = "doc"
        Else
            strExpType = "txt"
        End If
        bolDownPic = ChkBoxDownPic.Checked

        ' Tested from the deepest box up, so the highest checked level wins; the enable chain
        ' means ChkExp can only be checked when ChkBak and ChkDown are.
        If ChkExp.Checked Then
            strBlogEffect = "3"
        ElseIf ChkBak.Checked Then
            strBlogEffect = "2"
        ElseIf ChkDown.Checked Then
            strBlogEffect = "1"
        Else
            strBlogEffect = "0"
        End If
        myConnection.Open()


        ' Only QQ is passed as a parameter; the other values are joined into the text, and the
        ' Boolean becomes True or False.
        myQuery = "UPDATE Config SET GetType='" & strGetType & "',BakType='" & strBakType & "',ExpType='" & strExpType & "',IsDownPic=" & bolDownPic & ",BlogEffect='" & strBlogEffect & "' WHERE QQ=?"

        Dim myDoCommand As New OleDbCommand(myQuery, myConnection)
        myDoCommand.Parameters.AddWithValue("@QQ", QQ)
        myDoCommand.ExecuteNonQuery()
        myConnection.Close()
        MsgBox("参数设置成功！", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "成功")
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        '关闭
        Me.Close()
    End Sub


    ''' <summary>
    ''' Text export has no pictures, so the download box is cleared and locked; switching to another
    ''' format re-checks it, unless mobile mode still forbids pictures.
    ''' </summary>
    Private Sub RadButTxt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadButTxt.CheckedChanged
        ' Uses the same expression as the RadButIpad handler, so the result is the same whichever
        ' of the two radio groups changed.
        ChkBoxDownPic.Enabled = Not (RadButTxt.Checked OrElse RadButIpad.Checked)
        ChkBoxDownPic.Checked = Not (RadButTxt.Checked OrElse RadButIpad.Checked)
    End Sub

    Private Sub DiaSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without a QQ number the form closes before the database is opened.
        If frmMain.CmbQQNum.Text = "" Then
            MsgBox("请先输入QQ号码再配置参数！", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "错误信息")
            Me.Close()
            Exit Sub
        Else
            QQ = frmMain.CmbQQNum.Text
        End If
        myQuery = "SELECT QQ,GetType,BakType,ExpType,IsDownPic,BlogEffect  FROM Config WHERE QQ=? "

        Dim i As Integer

        myConnection.Open()
        Dim myDataTable As New DataTable
        Dim mySelectCommand As New OleDbCommand(myQuery, myConnection)
        mySelectCommand.Parameters.AddWithValue("@QQ", QQ)
        Dim myDataAdapter As New OleDbDataAdapter(mySelectCommand)
        ' Only the first matching row is read below.
        myDataAdapter.Fill(myDataTable)

        i = myDataTable.Rows.Count

        If i > 0 Then

            strGetType = Int(myDataTable.Rows(0)(1))
            If strGetType = 1 Then
                RadButSimp.Checked = True
            ElseIf strGetType = 2 Then
                RadButFull.Checked = True
            Else
                ' Any stored value other than 1 or 2 falls here.
                RadButIpad.Checked = True
                ChkBoxDownPic.Checked = False
            End If
            strBakType = Int(myDataTable.Rows(0)(2))
            If strBakType = 1 Then
                RadButAll.Checked = True
            Else
                RadButAdd.Checked = True
            End If
            strExpType = myDataTable.Rows(0)(3).ToString.ToLower
            If strExpType = "html" Then
                RadButHtml.Checked = True
            ElseIf strExpType = "doc" Then
                RadButWord.Checked = True
            Else
                RadButTxt.Checked = True
                ChkBoxDownPic.Checked = False
            End If
            ' Runs after the choices above, so the stored IsDownPic overrides the clearing done
            ' for RadButIpad or RadButTxt, even while the box is disabled.
            ChkBoxDownPic.Checked = myDataTable.Rows(0)(4)
            strBlogEffect = Int(myDataTable.Rows(0)(5))
            ' Boxes are set in chain order, so each CheckedChanged handler enables the next box
            ' before that box is checked.
            If strBlogEffect = "0" Then
                ChkDown.Checked = False
                ChkBak.Enabled = False
                ChkExp.Enabled = False
            ElseIf strBlogEffect = "1" Then
                ChkDown.Checked = True
                ChkBak.Enabled = True
                ChkExp.Enabled = False
            ElseIf strBlogEffect = "2" Then
                ChkDown.Checked = True
                ChkBak.Checked = True
                ChkExp.Checked = False
            Else
                ChkDown.Checked = True
                ChkBak.Checked = True
                ChkExp.Checked = True
            End If
        Else
            ' Defaults are GetType 2, BakType 1, html, picture download on and BlogEffect 3; the
            ' controls are left as they are.
            myQuery = "INSERT INTO Config(QQ,GetType,BakType,ExpType,IsDownPic,BlogEffect) VALUES(?,'2','1','html',True,'3')"
            Dim myDoCommand As New OleDbCommand(myQuery, myConnection)
            myDoCommand.Parameters.AddWithValue("@QQ", QQ)
            myDoCommand.ExecuteNonQuery()

        End If

        myConnection.Close()
    End Sub


    Private Sub RadButIpad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadButIpad.CheckedChanged
        ChkBoxDownPic.Enabled = Not (RadButIpad.Checked OrElse RadButTxt.Checked)
        ChkBoxDownPic.Checked = Not (RadButIpad.Checked OrElse RadButTxt.Checked)
    End Sub

    ''' <summary>
    ''' Keeps the chain: ChkBak needs ChkDown, and ChkExp needs ChkBak. Unchecking ChkDown clears
    ''' ChkBak, which also fires ChkBak_CheckedChanged, and then ChkExp is disabled and cleared.
    ''' </summary>
    Private Sub ChkDown_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkDown.CheckedChanged

        ChkBak.Enabled = ChkDown.Checked
        If ChkBak.Enabled = False Then ChkBak.Checked = False
        ChkExp.Enabled = ChkBak.Checked
        If ChkExp.Enabled = False Then ChkExp.Checked = False

    End Sub

    Private Sub ChkBak_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBak.CheckedChanged

        ChkExp.Enabled = ChkBak.Checked
        If ChkExp.Enabled = False Then ChkExp.Checked = False
    End Sub

    Private Sub ButBakGl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButBakGl.Click

        ' Shown modally, so this dialog waits until DiaBakGl closes.
        DiaBakGl.ShowDialog()

    End Sub
End Class
End Namespace
