''' <summary>
''' 伝票の登録（F12）・会計（F5）・変更（F7）・削除（F8）・キャンセル（F3）と、保存の規則
''' </summary>
<Collection("画面")>
Public Class PersistTests

    ''' <summary>表の行を gyo 順に空白区切りで</summary>
    Private Shared Function Rows(ByVal strCols As String, ByVal strTable As String) As String
        ' Rows are ordered by gyo, and for urtzm also by bgyo, so the sub-lines of a set product
        ' come after their parent line.
        Return CStr(Scalar("SELECT string_agg(" & strCols & ", ' ' ORDER BY gyo" & If(strTable = "urtzm", ", bgyo", "") & ") FROM " & strTable))
    End Function

    ''' <summary>URTZT：DKUBN 0 は合計、1 は入金額、101 は税率/税</summary>
    Private Shared Function TRows() As String
        ' dkubn 0 shows the total (data3), 101 shows rate/tax (data1/data5) as in "101:10/130",
        ' and other kinds show data1.
        Return Rows("dkubn || ':' || CASE dkubn WHEN 0 THEN data3::text WHEN 101 THEN data1 || '/' || data5 ELSE data1::text END", "urtzt")
    End Function

    ''' <summary>システムの設定を変えて読み直す</summary>
    Private Shared Sub Settings(ByVal strSet As String)
        Sql("UPDATE systm SET " & strSet)
        ' fncInitDB reloads the system settings, and an empty return is taken as success.
        Assert.Equal("", fncInitDB())
    End Sub

    ''' <summary>F5 の会計画面で（小計値引を入れて）会計を押す</summary>
    Friend Shared Sub Checkout(ByVal frm As frmH0501YS, Optional ByVal strNebiki As String = Nothing)
        ' Answer fills the discount box only when a value is given, then confirms the checkout
        ' dialog that F5 opens.
        Answer = Sub(f)
                     Dim w = DirectCast(f, frmH0501YS_会計)
                     If strNebiki IsNot Nothing Then w.txt小計値引.Text = strNebiki
                     w.btnYes.PerformClick()
                 End Sub
        PressKey(frm, 5)
    End Sub

    ''' <summary>F7・F8 の後、伝票 1 のキーを入れて Enter で読む</summary>
    Private Shared Sub LoadSlip(ByVal frm As frmH0501YS, ByVal intKey As Integer)
        ' intKey is 7 for change or 8 for delete, and the mode must be set before the slip key is
        ' entered.
        PressKey(frm, intKey)
        frm.txt顧客.Text = "1001"
        frm.txtDDate.Text = "2026/12/15"
        frm.txtDenp.Text = "1"
        PressEnter(frm, "txtDenp_KeyDown", frm.txtDenp)
    End Sub

    ''' <summary>顧客 1001 の伝票 1 の合計行</summary>
    Private Const SLIP1 As String = "INSERT INTO urtzt (kaisya, s_date, tenpo, regno, kubn, kyaku, ddate, denp) VALUES (1, 20261215, 1, 905, 1, 1001, 20261215, 1);"

    <Fact>
    Public Sub F12で伝票を税率別行と入金行と共に登録し画面を空ける()
        ' The three lines are 300 and 1000 at 10% and 800 at 8%, so tax is 130 + 64 and the total
        ' is 2100 + 194 = 2294. The payment row (dkubn 1) equals the total.
        Using frm = LineTests.OpenThreeLines()
            ' A blank subtotal-discount box must still register, with no discount.
            frm.txt小計値引.Text = ""        '小計値引の欄を消したまま
            PressKey(frm, 12)
            Assert.Equal("0:2294 1:2294 101:10/130 101:8/64", TRows())
            Assert.Equal("4901234567894:1:300 4901234567801:1:800 0:1:1000", Rows("jan || ':' || kosu || ':' || urkei", "urtzm"))
            Assert.Equal(0, frm.mrsMeisai.RowCount)
            Assert.Equal("", frm.txtDenp.Text)
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub F5の会計はキャンセルなら画面に残しYesなら入金行なしで登録する()
        Using frm = LineTests.OpenThreeLines()
            ' With no Answer set, the checkout dialog is not confirmed, so nothing is written and
            ' the four grid rows stay.
            PressKey(frm, 5)
            Assert.Equal(4, frm.mrsMeisai.RowCount)
            Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM urtzt"))
            Checkout(frm)
            ' Checkout writes the total and tax rows but no dkubn 1 payment row.
            Assert.Equal("0:2294 101:10/130 101:8/64", TRows())
            Assert.Equal(0, frm.mrsMeisai.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub F7で読んだ伝票の変更はF12でその場に書く()
        Using frm = LineTests.OpenThreeLines()
            PressKey(frm, 12)
            LoadSlip(frm, 7)
            Assert.Equal(300D, CDec(frm.mrsMeisai(0, "URKIN").Value))
            LineTests.EnterCell(frm, 0, "KOSU", "2")
            PressKey(frm, 12)
            Assert.Equal("0:2624 1:2624 101:10/160 101:8/64", TRows())
            Assert.Equal("4901234567894:2:600 4901234567801:1:800 0:1:1000", Rows("jan || ':' || kosu || ':' || urkei", "urtzm"))
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub F7で顧客を変えると伝票を移し移し先に伝票があれば断る()
        Using frm = LineTests.OpenThreeLines()
            PressKey(frm, 12)
            LoadSlip(frm, 7)
            ' Replace moves SLIP1 to customer 1002, so a slip with the same key already exists
            ' there.
            Sql("INSERT INTO kmf (kaisya, cd, ccd, nm) VALUES (1, 1002, 1002, '佐藤商店');" & SLIP1.Replace("1001", "1002"))
            frm.txt顧客.Text = "1002"
            PressKey(frm, 12)
            Assert.StartsWith("主要項目(画面上部の内容）が変更されていますが、既にこの伝票は在ります。", Messages.Single())
            ' The query gives the distinct customers and the row count, for example "1001:3".
            Dim strKyaku As String = "SELECT string_agg(DISTINCT kyaku::text, ' ') || ':' || COUNT(*) FROM "
            Assert.Equal("1001:3", Scalar(strKyaku & "urtzm"))
            ' With the blocking header gone, F12 moves all 3 lines and all 4 header rows (total,
            ' payment and two tax rows) to 1002.
            Sql("DELETE FROM urtzt WHERE kyaku = 1002")
            PressKey(frm, 12)
            Assert.Equal("1002:3", Scalar(strKyaku & "urtzm"))
            Assert.Equal("1002:4", Scalar(strKyaku & "urtzt"))
        End Using
    End Sub

    <Fact>
    Public Sub F8で読んだ伝票は編集できずF12で消える()
        Using frm = LineTests.OpenThreeLines()
            PressKey(frm, 12)
            LoadSlip(frm, 8)
            ' In delete mode the grid is read-only, and F12 removes both tables' rows.
            Assert.True(frm.mrsMeisai.ReadOnly)
            Assert.Equal(4, frm.mrsMeisai.RowCount)
            PressKey(frm, 12)
            Assert.Equal(0L, Scalar("SELECT (SELECT COUNT(*) FROM urtzt) + (SELECT COUNT(*) FROM urtzm)"))
            Assert.Equal(0, frm.mrsMeisai.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub F3で入力途中の伝票を消し最初の項目へ戻る()
        Using frm = LineTests.OpenLines()
            LineTests.EnterCell(frm, 0, "JAN", "4901234567894")
            Assert.Equal("300", frm.lblTURkei.Text)
            PressKey(frm, 3)
            Assert.Equal(0, frm.mrsMeisai.RowCount)
            Assert.Equal("0", frm.lblTURkei.Text)
            ' F3 clears the lines and totals and unlocks the header, so input starts again at the
            ' first field.
            Assert.True(frm.txtTenpo.Enabled)
            Assert.Same(frm.cboKUBUN, frm.ActiveControl)
        End Using
    End Sub

    <Fact>
    Public Sub 既にある伝票はF12でもF5でも登録しない()
        Using frm = LineTests.OpenThreeLines()
            ' With the slip key already in urtzt, F12 and F5 each refuse with the same message and
            ' write no lines.
            Sql(SLIP1)
            PressKey(frm, 12)
            PressKey(frm, 5)
            Assert.Equal({"既にこの伝票はあります。 新規登録処理を中止します。", "既にこの伝票はあります。 新規登録処理を中止します。"}, Messages)
            Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM urtzm"))
            Assert.Equal(4, frm.mrsMeisai.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub 登録前の確認にいいえと答えると書かない()
        Using frm = LineTests.OpenThreeLines()
            ' jikko_chk = 1 adds a confirmation before writing, and answering No leaves the
            ' database and grid unchanged.
            Settings("jikko_chk = 1")
            MessageAnswer = DialogResult.No
            PressKey(frm, 12)
            Assert.Equal({"　新規登録処理　を実行してもいよろしいですか？　"}, Messages)
            Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM urtzt"))
            Assert.Equal(4, frm.mrsMeisai.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub 変更と削除は伝票パスワードが合う時だけ始める()
        Using frm = HeaderTests.OpenWithHeader()
            ' Change and delete each require the slip password 1234.
            Settings("henko_pass = 1, sakujo_pass = 1, denppass = 1234")
            Dim strPass As String = "1"
            Answer = Sub(f)
                         Dim p = DirectCast(f, FrmPassWard.frmPassW)
                         p.txtPassWord.Text = strPass
                         p.btnOK.PerformClick()
                         ' If OK did not give Yes, Cancel is pressed so the dialog closes. "1"
                         ' therefore keeps the mode at 新規, and "1234" lets F8 switch to 削除.
                         If p.DialogResult <> DialogResult.Yes Then p.btnCancel.PerformClick()
                     End Sub
            PressKey(frm, 7)
            Assert.Equal("新規", frm.lbl処理区分.Text)
            strPass = "1234"
            PressKey(frm, 8)
            Assert.Equal("削除", frm.lbl処理区分.Text)
        End Using
    End Sub

    <Fact>
    Public Sub セット商品はバラ行を書き売上を構成品の売価で按分し端数を大きい方へ寄せる()
        Using frm = LineTests.OpenLines()
            ' The set sells at 1000 (1100 with tax), while its components are 2 × 350 + 500 = 1200
            ' (770 + 550 = 1320 with tax).
            Sql("INSERT INTO syohn (kaisya, tenpo, cd, nm, bumon, setkub, ukin, ukins) VALUES (1, 0, 4901234567900, '茶器セット', 10, 1, 1000, 1100);" &
                "INSERT INTO setmf (kaisya, cd, gyo, jan, kosu, ukin, ukins) VALUES (1, 4901234567900, 1, 4901234567894, 2, 350, 385), (1, 4901234567900, 2, 4901234567801, 1, 500, 550);")
            LineTests.EnterCell(frm, 0, "JAN", "4901234567900")
            LineTests.EnterCell(frm, 0, "KOSU", "1")
            ' With tax included, the difference 220 splits into 128 and 91 (sum 219), and the
            ' extra 1 goes to the larger share, giving 641 and 459.
            PressKey(frm, 12)
            '構成品 700・500 と売上 1000 の差 200 を 116・83 に按分、端数 1 は大きい方へ（税込 1320 と 1100 も同じ）
            Assert.Equal("0:4901234567900:1:1000:1100 1:4901234567894:2:583:641 2:4901234567801:1:417:459",
                         Rows("bgyo || ':' || jan || ':' || kosu || ':' || urkei || ':' || urkeis", "urtzm"))
        End Using
    End Sub

    <Fact>
    Public Sub 小計値引は売上で按分し端数を最大の按分の行に寄せる()
        Using frm = LineTests.OpenThreeLines()
            Checkout(frm, "20")
            '20 × 300・800・1000 / 2100 ＝ 3・8・10（計 21）、差 -1 は 10 の行へ
            Assert.Equal("3:297 8:792 9:991", Rows("skeianbn || ':' || urkei", "urtzm"))
            '税 10%：1288 → 129、8%：792 → 63、合計 2100 + 192 - 20
            Assert.Equal("0:2272 101:10/129 101:8/63", TRows())
            ' The subtotal discount is kept as a negative amount in data6 of the total row, and
            ' skeianbn holds each line's share.
            Assert.Equal(-20D, Scalar("SELECT data6 FROM urtzt WHERE dkubn = 0"))
        End Using
    End Sub

    <Fact>
    Public Sub 行ごとの税の端数を税率の税に合うよう最大の行で直す()
        Using frm = LineTests.OpenLines()
            ' Two department lines at 105 each: per line, 105 × 1.1 = 115.5 rounds to 116.
            For r = 0 To 1
                LineTests.EnterCell(frm, r, "JAN", "0")
                LineTests.EnterCell(frm, r, "BUMON", "10")
                LineTests.EnterCell(frm, r, "HKIN", "105")
                LineTests.EnterCell(frm, r, "KOSU", "1")
            Next
            PressKey(frm, 12)
            '四捨五入で行は 116 + 116（税 22）、税率では 210 → 21
            Assert.Equal("0:231 1:231 101:10/21", TRows())
            ' The larger line is cut to 115, so that the lines add up to 231 = 210 + 21, matching
            ' the tax taken at rate level.
            Assert.Equal("115 116", CStr(Scalar("SELECT string_agg(urkeis::text, ' ' ORDER BY urkeis) FROM urtzm")))
        End Using
    End Sub

    <Fact>
    Public Sub 設定があれば売掛残と顧客SUBの売上個数を登録と変更で直す()
        Using frm = LineTests.OpenThreeLines()
            ' With both settings on, registering sets the customer's receivable and the
            ' per-product sold quantities.
            Settings("kmf_urizan = 1, kmfsub = 1")
            Checkout(frm)
            Assert.Equal(2294D, Scalar("SELECT urizan FROM kmf"))
            Assert.Equal("4901234567801:1 4901234567894:1", Scalar("SELECT string_agg(jan || ':' || value1, ' ' ORDER BY jan) FROM kmfsub"))
            LoadSlip(frm, 7)
            LineTests.EnterCell(frm, 0, "KOSU", "3")
            Checkout(frm)
            ' A change replaces rather than adds. Quantity 3 makes the total 900 + 800 + 1000 +
            ' 190 + 64 = 2954, and product 4901234567894 reads 3, not 4.
            Assert.Equal(2954D, Scalar("SELECT urizan FROM kmf"))
            Assert.Equal("4901234567801:1 4901234567894:3", Scalar("SELECT string_agg(jan || ':' || value1, ' ' ORDER BY jan) FROM kmfsub"))
            Assert.Empty(Messages)
        End Using
    End Sub

End Class
