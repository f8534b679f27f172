Imports System.IO
Imports System.Reflection
Imports Npgsql

''' <summary>
''' テスト環境：テスト用データベース・共通設定・画面定義を作り、画面を開いて操作する
''' </summary>
Public Module TestEnv

    ''' <summary>
    ''' H0501YS_TEST_DB overrides the database name, which also names the work folder, so separate
    ''' names keep runs apart.
    ''' </summary>
    Public ReadOnly DBNAME As String = If(Environment.GetEnvironmentVariable("H0501YS_TEST_DB"), "h0501ys_test")
    ''' <summary>
    ''' Four levels above the test assembly's folder; src/DB/schema.sql and src/INI are read from
    ''' there.
    ''' </summary>
    Private ReadOnly mstrRoot As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(TestEnv).Assembly.Location), "..", "..", "..", ".."))
    Public ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), DBNAME)

    ''' <summary>ダイアログへの応答（開いた画面を受け取る）</summary>
    Public Answer As Action(Of Form)
    ''' <summary>表示されたメッセージ</summary>
    Public Messages As New List(Of String)

#Region "データベース"
    ''' <summary>スキーマから作り直したデータベースに、会社・店舗・担当者・システムの行を入れる</summary>
    Public Sub NewDatabase()
        ' Pooled connections could keep sessions on the test database open; clearing them first
        ' lets the drop below go through.
        NpgsqlConnection.ClearAllPools()
        ' Connects to the postgres database, since the test database cannot be dropped from its
        ' own connection.
        Using cnn As New NpgsqlConnection("Host=127.0.0.1;Username=h0501ys;Password=h0501ys;Pooling=false;Database=postgres")
            cnn.Open()
            ' WITH (FORCE) ends any remaining sessions; DBNAME is concatenated because a database
            ' name cannot be passed as a parameter.
            Using cmd As New NpgsqlCommand("DROP DATABASE IF EXISTS " & DBNAME & " WITH (FORCE)", cnn) : cmd.ExecuteNonQuery() : End Using
            Using cmd As New NpgsqlCommand("CREATE DATABASE " & DBNAME, cnn) : cmd.ExecuteNonQuery() : End Using
        End Using
        ' The whole schema file runs as one command without parameters.
        Sql(File.ReadAllText(Path.Combine(mstrRoot, "src", "DB", "schema.sql")))
        ' Seed rows the tests assert on: stores 1 本店 and 2 支店, staff 7 売場 一郎, two sname rows under
        ' main 20, two tax rates and the system row, all for company 1.
        Sql("INSERT INTO tenpo (kaisya, cd, nm) VALUES (1, 1, '本店'), (1, 2, '支店');" &
            "INSERT INTO tanto (kaisya, cd, nm) VALUES (1, 7, '売場 一郎');" &
            "INSERT INTO sname (kaisya, main, sub, nm) VALUES (1, 20, 1, '一般'), (1, 20, 2, '法人');" &
            "INSERT INTO taxmf (kaisya, cd, sdate, nm, ritu) VALUES (1, 1, 20191001, '標準', 10), (1, 2, 20191001, '軽減', 8);" &
            "INSERT INTO systm (kaisya, hasu) VALUES (1, 0);")
    End Sub

    Private Function Open() As NpgsqlConnection
        ' Pooling is off, so each call gets its own connection that really closes when the
        ' caller's Using ends, leaving nothing open to block the next drop.
        Dim cnn As New NpgsqlConnection("Host=127.0.0.1;Username=h0501ys;Password=h0501ys;Pooling=false;Database=" & DBNAME)
        cnn.Open()
        Return cnn
    End Function

    ''' <summary>SQL を実行する（値は @p0, @p1 … で渡す）</summary>
    Public Sub Sql(ByVal strSQL As String, ParamArray args() As Object)
        Using cnn = Open(), cmd As New NpgsqlCommand(strSQL, cnn)
            ' Arguments are named p0, p1 and so on by position, matching @p0, @p1 in the SQL.
            For i As Integer = 0 To args.Length - 1 : cmd.Parameters.AddWithValue("p" & i, args(i)) : Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>1つ目の値を返す</summary>
    Public Function Scalar(ByVal strSQL As String) As Object
        Using cnn = Open(), cmd As New NpgsqlCommand(strSQL, cnn)
            ' Returns the first column of the first row, or Nothing when the query yields no rows.
            Return cmd.ExecuteScalar()
        End Using
    End Function
#End Region

#Region "設定"
    ''' <summary>共通設定ファイル（会社1・店舗1・端末5・担当者7）と画面定義を作業フォルダへ置く</summary>
    Public Sub WriteSettings(Optional ByVal intPrintMode As Integer = 0)
        Directory.CreateDirectory(Path.Combine(WorkDir, "INI"))
        ' Overwrite is on, so each call restores the screen definition and discards settings saved
        ' by an earlier test.
        File.Copy(Path.Combine(mstrRoot, "src", "INI", "H0501YS_売上入力.xml"), Path.Combine(WorkDir, "INI", "H0501YS_売上入力.xml"), True)
        Dim strCommon As String = Path.Combine(WorkDir, "INI", "NnsCommon.xml")
        ' The common file is rewritten whole on each call; SetCommon then edits single elements,
        ' and intPrintMode goes into XmlPrintMode.
        File.WriteAllText(strCommon,
            "<?xml version=""1.0"" encoding=""utf-8""?><XmlCommon>" &
            "<Xml会社>1</Xml会社><Xml店舗>1</Xml店舗><Xml端末>5</Xml端末><Xml担当者>7</Xml担当者><Xml担当Level>1</Xml担当Level>" &
            "<Xml処理店舗>99999</Xml処理店舗><XmlCSV_WRITE_PATHLast></XmlCSV_WRITE_PATHLast>" &
            "<XmlDataSource>127.0.0.1:5432/" & DBNAME & "</XmlDataSource><XmlUserId>h0501ys</XmlUserId><XmlPassword>h0501ys</XmlPassword>" &
            "<XmlSYS_TYPE>0</XmlSYS_TYPE><XmlMultipleTax>1</XmlMultipleTax><XmlPrintMode>" & intPrintMode & "</XmlPrintMode></XmlCommon>")
        ' Environment variables are process-wide; the screen test classes share the xUnit
        ' collection "画面", so they do not run in parallel against these values.
        Environment.SetEnvironmentVariable("NNS_COMMON_XML", strCommon)
        Environment.SetEnvironmentVariable("NNS_PRINTER_DIR", Path.Combine(WorkDir, "PRINTER"))
        ' gstrAPL_PATH points at WorkDir, and the settings test reads the saved screen definition
        ' from its INI folder.
        gstrAPL_PATH = WorkDir
    End Sub
#End Region

#Region "画面"
    ''' <summary>画面を開き、起動処理（Load・Shown）を終える</summary>
    Public Function OpenForm() As frmH0501YS
        Dim frm As New frmH0501YS
        ' With Answer cleared, any modal during startup that is not a message box is cancelled;
        ' tests that must answer set Answer after this returns or use their own opener.
        Answer = Nothing
        MessageAnswer = DialogResult.OK
        ' Show runs before StartAnswering and creates the handle the answering thread needs for
        ' BeginInvoke.
        frm.Show()
        StartAnswering(frm)
        ' Pump lets Load and Shown finish before the form is returned.
        Pump()
        Return frm
    End Function

    ''' <summary>画面のイベントを処理する。開いたダイアログには Answer が答える</summary>
    Public Sub Pump(Optional ByVal intTimes As Integer = 20)
        ' Each DoEvents pass also runs AnswerDialogs calls queued by the answering thread.
        For i As Integer = 1 To intTimes
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>メッセージへの答え（YesNo の問いには Yes か No）</summary>
    Public MessageAnswer As DialogResult = DialogResult.OK
    ''' <summary>
    ''' Modal forms already answered; AnswerDialogs runs every 150 ms and would otherwise answer a
    ''' dialog again while it is still closing.
    ''' </summary>
    Private ReadOnly mlstAnswered As New List(Of Form)

    ''' <summary>
    ''' モーダルの間も動くよう、別スレッドから画面スレッドへ答えを送り続ける
    ''' （Mono ではメッセージボックスの間フォームのタイマーが動かない）
    ''' </summary>
    Public Sub StartAnswering(ByVal frmMain As Form)
        ' Messages starts empty for each opened form.
        Messages.Clear()
        ' One new background thread per call; it stops when frmMain is disposed or BeginInvoke
        ' throws, and being a background thread it never keeps the process alive.
        Dim thd As New Threading.Thread(Sub()
                                            Do While Not frmMain.IsDisposed
                                                Threading.Thread.Sleep(150)
                                                Try
                                                    ' BeginInvoke queues AnswerDialogs on the UI thread,
                                                    ' where it also runs inside a modal dialog's message
                                                    ' loop.
                                                    frmMain.BeginInvoke(New Action(AddressOf AnswerDialogs))
                                                Catch
                                                    ' BeginInvoke throws once the form's handle is gone,
                                                    ' which ends the loop.
                                                    Exit Do
                                                End Try
                                            Loop
                                        End Sub) With {.IsBackground = True}
        thd.Start()
    End Sub

    Private Sub AnswerDialogs()
        ' A copy of OpenForms is walked because answering a dialog can close it and change the
        ' collection.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not frm.Modal OrElse Not frm.Visible OrElse mlstAnswered.Contains(frm) Then Continue For
            mlstAnswered.Add(frm)
            '閉じたら忘れる（同じ画面をまた開くと、また答える）
            AddHandler frm.VisibleChanged, Sub(s, e) If Not frm.Visible Then mlstAnswered.Remove(frm)
            ' A form with the non-public instance field msgbox_text counts as a message box: its
            ' text is recorded and it is closed with MessageAnswer.
            Dim fld = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If fld IsNot Nothing Then
                Messages.Add(CStr(fld.GetValue(frm)))
                frm.DialogResult = MessageAnswer
            ElseIf Answer IsNot Nothing Then
                ' Other modals go to Answer, which must close the dialog itself, for example by
                ' clicking a button or setting DialogResult.
                Answer(frm)
            Else
                ' With no Answer set, every other modal dialog is cancelled.
                frm.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>画面の非公開メソッドを呼ぶ（キー操作・イベント処理）</summary>
    Public Function CallPrivate(ByVal obj As Object, ByVal strName As String, ParamArray args() As Object) As Object
        ' Public and non-public instance methods are both searched, so event handlers can be
        ' called by name with args passed through as given.
        Return obj.GetType().GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(obj, args)
    End Function

    ''' <summary>コントロールで Enter キーを押す（KeyDown を呼ぶ）</summary>
    Public Sub PressEnter(ByVal frm As frmH0501YS, ByVal strHandler As String, ByVal ctl As Control)
        ' The control is passed as sender with an Enter KeyEventArgs, as if its KeyDown had fired;
        ' Pump then runs the work that follows.
        CallPrivate(frm, strHandler, ctl, New KeyEventArgs(Keys.Enter))
        Pump()
    End Sub

    ''' <summary>ファンクションキーを押す</summary>
    Public Sub PressKey(ByVal frm As frmH0501YS, ByVal intKey As Integer)
        ' The key number goes straight to CntFP's cntFkey_Down_Chk without real keyboard input;
        ' the tests use 13 for Shift+F1.
        frm.CntFP.cntFkey_Down_Chk(intKey)
        Pump()
    End Sub
#End Region

End Module
