Imports GrapeCity.Win.MultiRow

''' <summary>
''' 検索（マスタ検索・EOSコード・商品検索・カレンダー）、担当者変更、売上履歴、商品緊急登録
''' </summary>
<Collection("画面")>
Public Class LookupTests

    ''' <summary>Shift を押したまま F キーを押す（パネルはシフト表示で 13～24 を出す）</summary>
    Private Shared Sub ShiftF(ByVal frm As frmH0501YS, ByVal intKey As Integer)
        CallPrivate(frm, "frmH0501YS_KeyDown", frm, New KeyEventArgs(Keys.ShiftKey Or Keys.Shift))
        ' Keys.F1 + intKey - 1 turns the panel number into a function key, so 1 gives F1 and 9
        ' gives F9, sent with the Shift flag set.
        CallPrivate(frm, "frmH0501YS_KeyDown", frm, New KeyEventArgs(CType(Keys.F1 + intKey - 1, Keys) Or Keys.Shift))
        ' Shift is released so that a later PressKey or ShiftF does not start in the shifted
        ' state.
        CallPrivate(frm, "frmH0501YS_KeyUp", frm, New KeyEventArgs(Keys.ShiftKey))
        Pump()
    End Sub

    ''' <summary>明細のセルに文字を入れてキーを押す（編集コントロールの KeyDown）</summary>
    Private Shared Sub KeyInCell(ByVal frm As frmH0501YS, ByVal strCell As String, ByVal strValue As String, ByVal key As Keys)
        ' The grid gets focus and row 0's cell before the Pump, so that the cell can be in edit
        ' mode before EditingControl is used below.
        frm.mrsMeisai.Focus()
        frm.mrsMeisai.CurrentCellPosition = New CellPosition(0, strCell)
        Pump()
        frm.mrsMeisai.EditingControl.Text = strValue
        ' The form's handler is called with the editing control as sender, so its key logic reads
        ' the text just set rather than the cell's stored value.
        CallPrivate(frm, "EditingControl_KeyDown", frm.mrsMeisai.EditingControl, New KeyEventArgs(key))
        Pump()
    End Sub

    ''' <summary>一覧ダイアログでコードの行を選んで OK</summary>
    Private Shared Sub PickRow(ByVal dgv As DataGridView, ByVal btnOK As Button, ByVal strCD As String)
        ' First finds the row whose column 0 holds the code and throws if the dialog lists no such
        ' row, so a missing code fails the test here.
        Dim objRow = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = strCD)
        ' Making the row's first cell current selects the row that the OK button then reads.
        dgv.CurrentCell = objRow.Cells(0)
        btnOK.PerformClick()
    End Sub

    <Fact>
    Public Sub 顧客でHomeを押すとマスタ検索で選んだ顧客の番号と名前が出る()
        Using frm = HeaderTests.OpenWithHeader()
            Sql("INSERT INTO kmf (kaisya, cd, ccd, nm) VALUES (1, 1002, 1002, '佐藤商店');")
            ' Answer is set before the key press, so the master search that Home opens is answered
            ' by picking code 1002.
            Answer = Sub(f) PickRow(CType(f, FrmMs_Get.mFrmMs_Get).dgvList, CType(f, FrmMs_Get.mFrmMs_Get).btnOK, "1002")
            frm.txt顧客.Focus()
            CallPrivate(frm, "txt顧客_KeyDown", frm.txt顧客, New KeyEventArgs(Keys.Home))
            Pump()
            Assert.Equal("1002", frm.txt顧客.Text)
            Assert.Equal("佐藤商店", frm.lbl顧客NM.Text)
        End Using
    End Sub

    <Fact>
    Public Sub JANの商品検索と日付のカレンダーはHomeで欄の値から開き選んだ値を入れる()
        Using frm = LineTests.OpenLines()
            ' The product dialog is driven by a name search for 煎茶 and then OK, and the assertions
            ' expect the JAN 4901234567801 to come back.
            Answer = Sub(f)
                         Dim objSel = CType(f, frmSYOHN_SELECT.mFrmSYOHN_SELECT)
                         objSel.txtName.Text = "煎茶"
                         objSel.btnSearch.PerformClick()
                         objSel.btnOK.PerformClick()
                     End Sub
            KeyInCell(frm, "JAN", "", Keys.Home)
            Assert.Equal(4901234567801D, CDec(frm.mrsMeisai(0, "JAN").Value))
            Assert.Equal("煎茶", frm.mrsMeisai(0, "JAN_NM").Value)
            ' The closure writes the date the calendar showed when it opened, so the test can
            ' check it was taken from the date box.
            Dim datOpened As Date
            Answer = Sub(f)
                         Dim calDate = f.Controls.OfType(Of MonthCalendar).First()
                         datOpened = calDate.SelectionStart
                         calDate.SetDate(#2026/12/24#)
                         f.DialogResult = DialogResult.OK
                     End Sub
            ' The date is entered without slashes and must still open the calendar at 2026/12/01,
            ' and the chosen date returns in slash form.
            frm.txtDDate.Text = "20261201"      '入力中の形
            CallPrivate(frm, "txtDDate_KeyDown", frm.txtDDate, New KeyEventArgs(Keys.Home))
            Pump()
            Assert.Equal(#2026/12/1#, datOpened)
            Assert.Equal("2026/12/24", frm.txtDDate.Text)
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub JANでプラスを押すと一致が1件のEOSコードはJANになる()
        Using frm = LineTests.OpenLines()
            ' Only product 4901234567894 gets EOS code 123, so the plus key finds exactly one
            ' match and needs no dialog.
            Sql("UPDATE syohn SET eoscd = 123 WHERE cd = 4901234567894;")
            KeyInCell(frm, "CATALOG", "", Keys.Add)     'JAN 以外のセルでは何もしない
            KeyInCell(frm, "JAN", "123", Keys.Add)
            Assert.Equal(4901234567894D, CDec(frm.mrsMeisai(0, "JAN").Value))
            Assert.Equal("湯呑", frm.mrsMeisai(0, "JAN_NM").Value)
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub EOSコードが複数なら選択画面で選び無ければ知らせる()
        Using frm = LineTests.OpenLines()
            ' Every product gets EOS code 555, so 555 matches several products and opens the
            ' choice dialog, while 999 matches none.
            Sql("UPDATE syohn SET eoscd = 555;")
            KeyInCell(frm, "JAN", "999", Keys.Add)
            ' No Answer is set yet, which shows that the no-match case only reports a message and
            ' opens no dialog.
            Assert.Equal({"このＥＯＳコードはありません"}, Messages)
            Answer = Sub(f) PickRow(CType(f, frmEosCode).dgvList, CType(f, frmEosCode).btnOK, "4901234567894")
            KeyInCell(frm, "JAN", "555", Keys.Add)
            Assert.Equal(4901234567894D, CDec(frm.mrsMeisai(0, "JAN").Value))
            Assert.Equal("湯呑", frm.mrsMeisai(0, "JAN_NM").Value)
        End Using
    End Sub

    ''' <summary>Shift+F1 で担当者 8（パスワード 1234）を選び、パスワードを答える（2度目の検索は取消）</summary>
    Private Shared Function ChangeClerk(ByVal strPass As String) As frmH0501YS
        NewDatabase()
        Sql("INSERT INTO tanto (kaisya, cd, nm, password) VALUES (1, 8, '店長 次郎', 1234);")
        WriteSettings()
        Dim frm = OpenForm()
        ' Counts search dialogs so that only the first one picks clerk 8 and any later one is
        ' cancelled.
        Dim intSearch As Integer = 0
        Answer = Sub(f)
                     ' The password prompt is told apart from the search dialog by its type, and
                     ' it gets the password under test.
                     If TypeOf f Is FrmPassWard.mfrmPassWord Then
                         CType(f, FrmPassWard.mfrmPassWord).txtPassWord.Text = strPass
                         CType(f, FrmPassWard.mfrmPassWord).btnOK.PerformClick()
                     Else
                         intSearch += 1
                         If intSearch = 1 Then PickRow(CType(f, FrmMs_Get.mFrmMs_Get).dgvList, CType(f, FrmMs_Get.mFrmMs_Get).btnOK, "8") Else f.DialogResult = DialogResult.Cancel
                     End If
                 End Sub
        ' Shift with key 1 is sent, and the rest of the change is handled by the Answer callback.
        ShiftF(frm, 1)
        Return frm
    End Function

    <Fact>
    Public Sub ShiftF1で正しいパスワードなら担当者が替わり違えば替わらない()
        Using frm = ChangeClerk("1234")
            ' With the right password, entries 8 and 9 of the header panel show the new clerk's
            ' code and name, and the global default clerk becomes 8.
            Assert.Equal({"8", "店長 次郎"}, {frm.CntHP.mcntHP_NAME(8), frm.CntHP.mcntHP_NAME(9)})
            Assert.Equal(8L, glngIni担当者)
            Assert.Empty(Messages)
        End Using
        ' A wrong password leaves the panel showing the earlier clerk and keeps the global clerk
        ' at 7.
        Using frm = ChangeClerk("1111")
            Assert.Equal({"パスワードが違います。担当者入力できません"}, Messages)
            Assert.Equal("売場 一郎", frm.CntHP.mcntHP_NAME(9))
            Assert.Equal(7L, glngIni担当者)
        End Using
    End Sub

    <Fact>
    Public Sub ShiftF7とShiftF8で商品と顧客の売上履歴が出る()
        Using frm = LineTests.OpenLines()
            ' Product 4901234567894 sells in slips 1 and 2 of customer 1001, and slip 2 also has a
            ' second line, while slip 3 belongs to customer 0.
            Sql("INSERT INTO urtzm (kaisya, tenpo, kubn, kyaku, ccd, ddate, denp, gyo, jan, kosu, urkin, urkei) VALUES " &
                "(1, 1, 1, 1001, 1001, 20261101, 1, 1, 4901234567894, 2, 300, 600), (1, 1, 1, 1001, 1001, 20261102, 2, 1, 4901234567894, 1, 300, 300)," &
                "(1, 1, 1, 1001, 1001, 20261102, 2, 2, 4901234567801, 1, 800, 800), (1, 1, 1, 0, 0, 20261103, 3, 1, 4901234567801, 1, 900, 900);")
            LineTests.EnterCell(frm, 0, "JAN", "4901234567894")
            ' After EnterCell, the current cell is set back on JAN, so that Shift+F7 takes that
            ' row's product.
            frm.mrsMeisai.CurrentCellPosition = New CellPosition(0, "JAN")
            Pump()
            Dim lstRows As New List(Of String)
            Answer = Sub(f)
                         Dim dgv = f.Controls.OfType(Of DataGridView).First()
                         ' Each dialog's type name, column count and the values of column 2 are
                         ' joined into one line, for example "mFrm商品売上履歴:9:2,1".
                         lstRows.Add(f.GetType().Name & ":" & dgv.Columns.Count & ":" & String.Join(",", dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value))))
                         f.DialogResult = DialogResult.Cancel
                     End Sub
            ShiftF(frm, 7)
            ShiftF(frm, 8)
            ' An unknown customer must still open the customer history, with no rows and no
            ' message.
            frm.txt顧客.Text = "9999"       'マスタにない顧客
            ShiftF(frm, 8)
            '商品 4901234567894 の伝票 2・1、顧客 1001 の伝票 2（2行）・1（新しい順）、9999 は空
            Assert.Equal({"mFrm商品売上履歴:9:2,1", "mFrm顧客売上履歴:9:2,2,1", "mFrm顧客売上履歴:9:"}, lstRows)
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ShiftF9の商品緊急登録で新しいJANが入り数量へ進む()
        Using frm = LineTests.OpenLines()
            ' Department 10 gets tax number 2 as well, so the emergency registration also fills
            ' the prices used after a rate switch.
            Sql("UPDATE bumon SET taxno2 = 2 WHERE cd = 10;")
            Answer = Sub(f)
                         Dim objReg = CType(f, Frm商品緊急登録.Frm商品緊急登録)
                         objReg.txtNM.Text = "緊急品"
                         objReg.txtBumon.Text = "10"
                         objReg.txtUKIN.Text = "500"
                         objReg.btnOK.PerformClick()
                     End Sub
            ' The current cell must be JAN, because the new code is written into it.
            frm.mrsMeisai.Focus()
            frm.mrsMeisai.CurrentCellPosition = New CellPosition(0, "JAN")
            Pump()
            ShiftF(frm, 9)
            '先頭 20 の次の番号 200000000001 とチェックデジット 5
            '税込は部門の税番号 1（10%）、税率切替時は税番号 2（8%）で
            Assert.Equal("2000000000015:550:500:540", Scalar("SELECT cd || ':' || ukins || ':' || ukin_k2 || ':' || ukins_k2 FROM syohn WHERE nm = '緊急品' AND bumon = 10 AND ukin = 500"))
            ' The generated code is also put into the current row's JAN cell.
            Assert.Equal(2000000000015D, CDec(frm.mrsMeisai(0, "JAN").Value))
            ' After registration the cursor moves on to the quantity cell.
            Assert.Equal("KOSU", frm.mrsMeisai.CurrentCell.Name)
        End Using
    End Sub

End Class
