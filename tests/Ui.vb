Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite

''' <summary>
''' Runs the program's forms on one STA thread with a message loop, answers the message boxes and
''' dialogs they open, and keeps the database and the blog server stand-in the program talks to.
''' </summary>
Public Class Ui
    ' Message boxes shown so far, as "title|text".
    Public Shared ReadOnly Boxes As New List(Of String)
    ' Answers for the next message boxes, in order; OK when none is left.
    Public Shared ReadOnly Answers As New Queue(Of DialogResult)
    ' What to do with a dialog when it opens, by its type name; each runs once.
    Public Shared ReadOnly Dialogs As New Dictionary(Of String, Action(Of Form))
    ' Run on each tick of the loop, while the program waits for a download.
    Public Shared OnTick As Action
    Public Shared ReadOnly DataDir As String = Path.Combine(Path.GetTempPath(), "qqbak-test-data")
    Private Shared marshal As Control

    ' Set up once, before the first steps run; the forms' thread waits for it to end.
    Private Shared Sub Init()
        Environment.CurrentDirectory = Application.StartupPath
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(root, "stubs", "SampleSpace"))
            root = Path.GetDirectoryName(root)
        End While
        ' The sample space, a space of 120 posts, one whose page is the server's throttling page, and
        ' one whose post has a date that doesn't parse.
        If Directory.Exists(DataDir) Then Directory.Delete(DataDir, True)
        Directory.CreateDirectory(Path.Combine(DataDir, "10001"))
        For Each strFile As String In Directory.GetFiles(Path.Combine(root, "stubs", "SampleSpace", "10001"))
            File.Copy(strFile, Path.Combine(DataDir, "10001", Path.GetFileName(strFile)))
        Next
        Directory.CreateDirectory(Path.Combine(DataDir, "10002"))
        File.WriteAllLines(Path.Combine(DataDir, "10002", "list.txt"), Enumerable.Range(1, 120).Select(Function(i) (2000 + i) & vbTab & "c" & vbTab & "t" & i & vbTab & "2011-01-01 10:00:00" & vbTab & "0" & vbTab & "0"))
        Directory.CreateDirectory(Path.Combine(DataDir, "10003"))
        File.WriteAllText(Path.Combine(DataDir, "10003", "list.txt"), "3001" & vbTab & "c" & vbTab & "busy" & vbTab & "2011-01-01 10:00:00" & vbTab & "0" & vbTab & "0")
        File.WriteAllText(Path.Combine(DataDir, "10003", "3001.htm"), "当前使用日志的用户过多 <div class=""busyblog""></div>")
        Directory.CreateDirectory(Path.Combine(DataDir, "10004"))
        File.WriteAllText(Path.Combine(DataDir, "10004", "list.txt"), "4001" & vbTab & "c" & vbTab & "t" & vbTab & "2011-13-45 10:00:00" & vbTab & "0" & vbTab & "0")

        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Call New BlogServer.StubServer(DataDir, port).Start()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)

        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(Sub()
                                     marshal = New Control()
                                     marshal.CreateControl()
                                     Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                                     AddHandler timer.Tick, AddressOf Tick
                                     timer.Start()
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        ready.WaitOne()
    End Sub

    Private Shared Sub Tick(sender As Object, e As EventArgs)
        ' The newest form first: only the innermost message box is answered on a tick.
        For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
            If Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Boxes.Add(f.Text & "|" & f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                Exit For
            ElseIf Dialogs.ContainsKey(f.GetType().Name) Then
                ' Run from the loop, not from the tick: a dialog it opens gets ticks too.
                marshal.BeginInvoke(Dialogs(f.GetType().Name), f)
                Dialogs.Remove(f.GetType().Name)
            End If
        Next
        If OnTick IsNot Nothing Then OnTick()
    End Sub

    ''' <summary>
    ''' Runs the test's steps on the forms' thread and hands back what they threw.
    ''' </summary>
    Public Shared Sub Run(steps As Action)
        If marshal Is Nothing Then Init()
        Dim failure As Exception = Nothing
        Dim done As IAsyncResult = marshal.BeginInvoke(New MethodInvoker(Sub()
                                                                            Try
                                                                                steps()
                                                                            Catch ex As Exception
                                                                                failure = ex
                                                                            End Try
                                                                        End Sub))
        If Not done.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(60)) Then Throw New TimeoutException("Still running; message boxes: " & String.Join(" / ", Boxes))
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' A fresh start: empty tables (or QQBak.mdb moved away), no open forms, nothing answered yet;
    ''' then the main window as the program opens it.
    ''' </summary>
    Public Shared Function Start(Optional withDatabase As Boolean = True) As frmMain
        Dim form As frmMain = Nothing
        Run(Sub()
                My.MyProject.Forms.frmMain = Nothing
                Boxes.Clear() : Answers.Clear() : Dialogs.Clear() : OnTick = Nothing
                Dim strDb As String = Path.Combine(Application.StartupPath, "QQBak.mdb")
                If File.Exists(strDb & ".away") Then File.Move(strDb & ".away", strDb)
                ' The tables are emptied, not the file replaced: connections the program left open
                ' still hold it.
                Sql(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QQBak.sql")).Replace("CREATE TABLE ", "CREATE TABLE IF NOT EXISTS "))
                For Each strTable As String In Sql("SELECT name FROM sqlite_master WHERE type='table' AND name LIKE 'ArtBak%'")
                    Sql("DROP TABLE " & strTable)
                Next
                Sql("DELETE FROM Config; DELETE FROM Art")
                If Not withDatabase Then File.Move(strDb, strDb & ".away")
                For Each strDir As String In {"10001", "10002"}
                    If Directory.Exists(strDir) Then Directory.Delete(strDir, True)
                Next
                form = My.MyProject.Forms.frmMain
                form.Show()
                Pump()
            End Sub)
        Return form
    End Function

    ' Lets the posted events (the pane's DocumentCompleted) run.
    Public Shared Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
            Thread.Sleep(10)
        Next
    End Sub

    ''' <summary>
    ''' Runs SQL on QQBak.mdb; a SELECT gives its rows, each as its fields joined with "|".
    ''' </summary>
    Public Shared Function Sql(strSql As String, ParamArray values As Object()) As List(Of String)
        Dim rows As New List(Of String)
        Using connection As New SqliteConnection("Data Source=" & Path.Combine(Application.StartupPath, "QQBak.mdb") & ";Journal Mode=WAL")
            connection.Open()
            Using command As New SqliteCommand(strSql, connection)
                For Each value As Object In values
                    command.Parameters.Add(New SqliteParameter With {.Value = value})
                Next
                Using reader As SqliteDataReader = command.ExecuteReader()
                    While reader.Read()
                        rows.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetValue(i).ToString)))
                    End While
                End Using
            End Using
        End Using
        Return rows
    End Function

    ' Raises a control's event the way the program receives it, e.g. "OnDoubleClick".
    Public Shared Sub Raise(control As Control, strMethod As String, args As EventArgs)
        control.GetType().GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(control, {args})
    End Sub

    ' The texts of one column of the main window's list.
    Public Shared Function Column(form As frmMain, intColumn As Integer) As String()
        Return form.LstViewList.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(intColumn).Text).ToArray()
    End Function

    ' The value of one of the form's private fields.
    Public Shared Function Field(form As Object, strName As String) As Object
        Return form.GetType().GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function
End Class
