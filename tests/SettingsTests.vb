Imports System.IO

''' <summary>
''' 起動（担当者の確認・処理店舗固定）、F6 新規・F3 取消、Shift+F5 設定、F1 終了
''' </summary>
<Collection("画面")>
Public Class SettingsTests

    ''' <summary>共通設定ファイルの要素を書き換える</summary>
    Private Shared Sub SetCommon(ByVal strTag As String, ByVal strValue As String)
        ' The path comes from NNS_COMMON_XML, which WriteSettings sets, so WriteSettings must run
        ' before any edit here.
        Dim strPath As String = Environment.GetEnvironmentVariable("NNS_COMMON_XML")
        ' Every occurrence of the opening tag keeps its tag and has its text up to the next '<'
        ' replaced; for example SetCommon("Xml担当者", "0") turns <Xml担当者>7< into <Xml担当者>0<.
        File.WriteAllText(strPath, Text.RegularExpressions.Regex.Replace(File.ReadAllText(strPath),
                          "<" & strTag & ">[^<]*<", "<" & strTag & ">" & strValue & "<"))
    End Sub

    ''' <summary>起動中に開くダイアログへ答えながら画面を開く</summary>
    Private Shared Function OpenAnswering(ByVal ans As Action(Of Form)) As frmH0501YS
        ' Unlike OpenForm, Answer is set before the form is shown, so dialogs that open during
        ' startup are answered by ans.
        Dim frm As New frmH0501YS
        MessageAnswer = DialogResult.OK
        Answer = ans
        ' Reading Handle creates the window handle now; the answering thread's BeginInvoke needs
        ' it, and without it the thread's Catch would end its loop before Show runs.
        Dim h = frm.Handle
        StartAnswering(frm)
        ' If startup opens a modal dialog, Show returns only after a call queued by the answering
        ' thread closes it.
        frm.Show()
        Pump()
        Return frm
    End Function

    ''' <summary>担当者検索で担当者 lngCD を選ぶ（0 はキャンセル）</summary>
    Private Shared Sub PickTanto(ByVal f As Form, ByVal lngCD As Long)
        ' Any dialog other than FrmMs_Get.mFrmMs_Get makes this cast throw.
        Dim frmMs = DirectCast(f, FrmMs_Get.mFrmMs_Get)
        ' The first cell of each row is compared as a Long against lngCD.
        Dim row = frmMs.dgvList.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) CLng(r.Cells(0).Value) = lngCD)
        ' With no matching row the dialog is closed with Cancel, which is how a code of 0 cancels
        ' the search.
        If row Is Nothing Then frmMs.DialogResult = DialogResult.Cancel : Exit Sub
        ' The matching row is made current first so that OK confirms that row.
        frmMs.dgvList.CurrentCell = row.Cells(0)
        frmMs.btnOK.PerformClick()
    End Sub

    <Fact>
    Public Sub 担当者が無効なら有効な担当者が選ばれるまで担当者検索を開く()
        NewDatabase()
        WriteSettings()
        ' The test expects staff code 0 in the common settings to make startup open the staff
        ' search.
        SetCommon("Xml担当者", "0")
        Dim intShown As Integer = 0
        Using frm = OpenAnswering(Sub(f)
                                      intShown += 1
                                      ' The first showing picks 0 and so cancels; the search is
                                      ' expected to open again, and the second showing picks code
                                      ' 7, the staff row NewDatabase inserts.
                                      PickTanto(f, If(intShown = 1, 0, 7))
                                  End Sub)
            ' Exactly two showings: the cancel did not end startup, and the valid pick ended the
            ' repeat.
            Assert.Equal(2, intShown)
            ' Header slot 8 holds the staff code and slot 9 the name, as these assertions read
            ' them.
            Assert.Equal("7", frm.CntHP.mcntHP_NAME(8))
            Assert.Equal("売場 一郎", frm.CntHP.mcntHP_NAME(9))
            Assert.Equal("7", frm.txtTanto.Text)
        End Using
    End Sub

    <Fact>
    Public Sub 処理店舗が固定なら店舗を閉じF3でも開かない()
        NewDatabase()
        WriteSettings()
        ' WriteSettings writes 99999 here; 2 fixes processing to the branch store inserted by
        ' NewDatabase.
        SetCommon("Xml処理店舗", "2")
        Using frm = OpenForm()
            Assert.Equal("2", frm.txtTenpo.Text)
            Assert.Equal("支店", frm.lblTenpoNM.Text)
            Assert.False(frm.txtTenpo.Enabled)
            Assert.False(frm.cboTenpo.Enabled)
            ' F3 re-enables the store box in the F3 test below; with a fixed store it must stay
            ' locked and keep its value.
            PressKey(frm, 3)
            Assert.False(frm.txtTenpo.Enabled)
            Assert.Equal("2", frm.txtTenpo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub F3で入力途中の伝票を消して最初の項目へ戻る()
        Using frm = LineTests.OpenLines()
            LineTests.EnterCell(frm, 0, "JAN", "4901234567894")
            LineTests.EnterCell(frm, 0, "KOSU", "2")
            ' The total must be non-zero before F3, so the reset to "0" below shows the slip was
            ' cleared.
            Assert.Equal("600", frm.lblTURkei.Text)
            PressKey(frm, 3)
            Assert.Equal(0, frm.mrsMeisai.RowCount)
            Assert.Equal("0", frm.lblTURkei.Text)
            Assert.Equal("", frm.txt顧客.Text)
            Assert.Equal("", frm.lbl顧客NM.Text)
            ' After clearing, the header fields are usable again and focus returns to cboKUBUN,
            ' the first item.
            Assert.True(frm.txtTenpo.Enabled)
            Assert.True(frm.cboKUBUN.Enabled)
            Assert.Same(frm.cboKUBUN, frm.ActiveControl)
        End Using
    End Sub

    <Fact>
    Public Sub F6で変更モードから新規モードに戻る()
        NewDatabase()
        WriteSettings()
        Using frm = OpenForm()
            ' Key 7 switches to change mode, checked through the mode label.
            PressKey(frm, 7)
            Assert.Equal(gstr変更処理, frm.lbl処理区分.Text)
            frm.txtRegi.Text = "901"
            frm.txtDenp.Text = "5"
            ' F6 returns to new mode: the register number goes back to 905, the same value
            ' StartTests sees after a fresh start, and the typed slip number is cleared.
            PressKey(frm, 6)
            Assert.Equal(処理Mode.新規, genmMode)
            Assert.Equal(gstr新規処理, frm.lbl処理区分.Text)
            Assert.Equal(gcolB新規, frm.BackColor)
            Assert.Equal("905", frm.txtRegi.Text)
            Assert.False(frm.txtRegi.Enabled)
            Assert.Equal("", frm.txtDenp.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ShiftF5の設定で隠した項目と名前とプリンタが保存され画面に出る()
        NewDatabase()
        WriteSettings()
        Using frm = OpenForm()
            ' Answer is set after OpenForm because OpenForm resets it to Nothing; the next modal,
            ' the settings dialog opened by key 17, gets this handler.
            Answer = Sub(f)
                         Dim frmX = DirectCast(f, frmH0501YS_設定)
                         frmX.dgv項目.Rows(7).Cells("intLevel").Value = "0"        '備考を隠す
                         frmX.dgv項目.Rows(4).Cells("strName").Value = "得意先"     '顧客の名前
                         ' The printer name is added to the list first so that it can be selected.
                         frmX.cbo印刷.Items.Add("TESTPRN")
                         frmX.cbo印刷.SelectedItem = "TESTPRN"
                         frmX.btnYes.PerformClick()
                     End Sub
            PressKey(frm, 17)
            ' Read back from the WorkDir copy that WriteSettings placed; the assertions expect the
            ' dialog to have saved there.
            Dim strXml As String = File.ReadAllText(Path.Combine(WorkDir, "INI", "H0501YS_売上入力.xml"))
            ' The field after the name reads 0000 for the hidden 備考, while 顧客 reads 0001 under its
            ' new name.
            Assert.Contains("<Xml備考>備考,0000,", strXml)
            Assert.Contains("<Xml顧客>得意先,0001,", strXml)
            Assert.Contains("<XmlMyPrinter>TESTPRN</XmlMyPrinter>", strXml)
            Assert.Equal("得意先", frm.lbl顧客CCD.Text)
            Assert.False(frm.txtBiko.Visible)
            Assert.False(frm.lblBiko.Visible)
            Assert.True(frm.txt顧客.Visible)
        End Using
        '再起動しても残る
        Using frm = OpenForm()
            ' No WriteSettings before reopening, so this form reads the saved definition and must
            ' keep the new name and the hidden item.
            Assert.Equal("得意先", frm.lbl顧客CCD.Text)
            Assert.False(frm.txtBiko.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub F1で終了すると担当者とレベルが共通設定に書かれる()
        NewDatabase()
        ' Staff 8 has kengen 3, so the saved level can be told apart from the 1 written by
        ' WriteSettings.
        Sql("INSERT INTO tanto (kaisya, cd, nm, kengen) VALUES (1, 8, '売場 二郎', 3);")
        WriteSettings()
        Using frm = OpenForm()
            ' Set after OpenForm, which clears Answer; the staff search opened by Shift+F1 then
            ' picks code 8.
            Answer = Sub(f) PickTanto(f, 8)
            PressKey(frm, 13)      'Shift+F1 担当者変更
            Assert.Equal("売場 二郎", frm.CntHP.mcntHP_NAME(9))
            ' F1 is expected to dispose the form, write staff and level to the common file and
            ' close the database connection.
            PressKey(frm, 1)
            Assert.True(frm.IsDisposed)
            Dim strXml As String = File.ReadAllText(Environment.GetEnvironmentVariable("NNS_COMMON_XML"))
            Assert.Contains("<Xml担当者>8</Xml担当者>", strXml)
            Assert.Contains("<Xml担当Level>3</Xml担当Level>", strXml)
            ' The data source must be written back unchanged.
            Assert.Contains("<XmlDataSource>127.0.0.1:5432/" & DBNAME & "</XmlDataSource>", strXml)
            Assert.Equal(ConnectionState.Closed, gobjCommDB.mcnnMate.State)
        End Using
    End Sub

End Class
