Imports System.ComponentModel
Imports GrapeCity.Win.MultiRow

''' <summary>
''' 明細入力：JAN（顧客単価・掛率・商品マスタ）、部門行、数量、合計と税率別の税
''' </summary>
<Collection("画面")>
Public Class LineTests

    ''' <summary>明細のセルへ値を入れて Enter（次のセルへ）を押す</summary>
    Friend Shared Sub EnterCell(ByVal frm As frmH0501YS, ByVal intRow As Integer, ByVal strCell As String, ByVal strValue As String)
        frm.mrsMeisai.Focus()
        frm.mrsMeisai.CurrentCellPosition = New CellPosition(intRow, strCell)
        ' Lets the grid act on the focus and cell change before EditingControl is written.
        Pump()
        frm.mrsMeisai.EditingControl.Text = strValue
        ' Moving to the next cell stands for Enter; the pump after it lets the cell's checks,
        ' lookups and any message happen before the caller asserts.
        SelectionActions.MoveToNextCell.Execute(frm.mrsMeisai)
        Pump()
    End Sub

    ''' <summary>部門 10（10%）・20（軽減 8%）と商品、顧客 1001 の単価・掛率区分 1 の掛率を入れて明細を開く</summary>
    Friend Shared Function OpenLines(Optional ByVal strSettings As String = "") As frmH0501YS
        ' strSettings runs in the same batch as the masters, after the header is filled but before
        ' Enter opens the lines.
        Dim frm = HeaderTests.OpenWithHeader()
        ' Price sources used below: 湯呑 has customer price 300 in tanka, and 煎茶 has an 80% rate for
        ' main 4901234567801 class 1, matching customer 1001's bkkubn 1.
        Sql("INSERT INTO bumon (kaisya, cd, nm, genkaritu, taxno1) VALUES (1, 10, '雑貨', 60, 1), (1, 20, '食品', 70, 2);" &
            "INSERT INTO syohn (kaisya, tenpo, cd, nm, teika, bumon, uritax, ukin, ukins, dkin, dkins) VALUES " &
            "(1, 0, 4901234567894, '湯呑', 500, 10, 0, 400, 440, 200, 220), (1, 0, 4901234567801, '煎茶', 1000, 20, 0, 900, 972, 500, 540);" &
            "INSERT INTO tanka (kaisya, tenpo, kyaku, jan, btanka1) VALUES (1, 1, 1001, 4901234567894, 300);" &
            "INSERT INTO syritu (kaisya, main, sub, ritu) VALUES (1, 4901234567801, 1, 80);" & strSettings)
        '設定を変えたときは起動時の読込をやり直す（顧客の端数処理は明細を開くときに読む）
        If strSettings <> "" Then Assert.Equal("", fncInitDB())
        ' Enter on the blank slip number numbers the slip and opens the lines, as in the header
        ' tests.
        PressEnter(frm, "txtDenp_KeyDown", frm.txtDenp)
        Return frm
    End Function

    ''' <summary>3 行（顧客単価・掛率区分の掛率・部門）を入れる</summary>
    Friend Shared Function OpenThreeLines() As frmH0501YS
        Dim frm = OpenLines()
        EnterCell(frm, 0, "JAN", "4901234567894")
        EnterCell(frm, 0, "KOSU", "1")
        EnterCell(frm, 1, "JAN", "4901234567801")
        EnterCell(frm, 1, "KOSU", "1")
        ' JAN 0 makes a department line, where a department and its price HKIN are entered instead
        ' of a product.
        EnterCell(frm, 2, "JAN", "0")
        EnterCell(frm, 2, "BUMON", "10")
        EnterCell(frm, 2, "HKIN", "1000")
        EnterCell(frm, 2, "KOSU", "1")
        Return frm
    End Function

    ''' <summary>行の数量セルへ移って F10 を押す</summary>
    Private Shared Sub PressF10(ByVal frm As frmH0501YS, ByVal intRow As Integer)
        frm.mrsMeisai.Focus()
        ' F10 acts on the current row, so that row's quantity cell is made current first.
        frm.mrsMeisai.CurrentCellPosition = New CellPosition(intRow, "KOSU")
        Pump()
        PressKey(frm, 10)
    End Sub

    ''' <summary>行ごとのセルの表示値</summary>
    Private Shared Function Cells(ByVal frm As frmH0501YS, ByVal strCell As String, ParamArray intRows() As Integer) As String()
        ' Convert.ToString turns an empty cell into an empty string, so rows can be compared as
        ' text.
        Return intRows.Select(Function(r) Convert.ToString(frm.mrsMeisai(r, strCell).Value)).ToArray()
    End Function

    <Fact>
    Public Sub 顧客単価と掛率と部門の行で合計と税率別の税が出る()
        Using frm = OpenThreeLines()
            '顧客単価 300（定価 500）、掛率 80%（定価 1000）、部門の売価 1000
            Assert.Equal({300D, 800D, 1000D}, {0, 1, 2}.Select(Function(r) CDec(frm.mrsMeisai(r, "URKIN").Value)))
            Assert.Equal({"外10%", "外8%", "外10%"}, {0, 1, 2}.Select(Function(r) CStr(frm.mrsMeisai(r, "TAX").Value)))
            Assert.Equal("部門扱い", frm.mrsMeisai(2, "JAN_NM").Value)
            ' 300 + 800 + 1000 = 2,100; tax is 10% of 1,300 (rows 0 and 2) = 130 plus 8% of 800 =
            ' 64, so 194, and 2,100 + 194 = 2,294.
            Assert.Equal("2,100", frm.lblTURkei.Text)
            Assert.Equal("194", frm.lblTtax.Text)
            Assert.Equal("2,294", frm.lblTotal.Text)
            ' Returns one row per tax rate; its STax values are the 130 and 64 that make up 194.
            Dim dtbTax As DataTable = frm.subAdd売上合計_区分0(0, True)
            Assert.Equal(130D, CDec(dtbTax.Select("TaxRate = 10")(0)("STax")))
            Assert.Equal(64D, CDec(dtbTax.Select("TaxRate = 8")(0)("STax")))
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub F10で行の二つの税率を入れ替え合計が追う()
        Using frm = OpenLines()
            '税番号 3 は伝票日 2026/12/15 に 8%（翌日から 5%）。商品は自身の税番号、部門 30 は部門の税番号
            Sql("INSERT INTO taxmf (kaisya, cd, sdate, nm, ritu) VALUES (1, 3, 20191001, '軽減', 8), (1, 3, 20261216, '軽減2', 5);" &
                "INSERT INTO bumon (kaisya, cd, nm, taxno1, taxno2) VALUES (1, 30, '菓子', 1, 3);" &
                "INSERT INTO syohn (kaisya, tenpo, cd, nm, teika, bumon, ukin, ukins, ukin_k2, ukins_k2, taxno1, taxno2) VALUES " &
                "(1, 0, 4901234567818, '羊羹', 1000, 10, 1000, 1100, 1000, 1080, 1, 3);")
            ' Both 羊羹 and department 30 carry taxno2 3, which gives them a second rate F10 can
            ' switch to.
            EnterCell(frm, 0, "JAN", "4901234567818")
            EnterCell(frm, 0, "KOSU", "1")
            EnterCell(frm, 1, "JAN", "0")
            EnterCell(frm, 1, "BUMON", "30")
            EnterCell(frm, 1, "HKIN", "500")
            EnterCell(frm, 1, "KOSU", "1")
            EnterCell(frm, 2, "JAN", "4901234567894")
            EnterCell(frm, 2, "KOSU", "1")
            ' All three rows start at 10%: (1000 + 500 + 300) × 10% = 180.
            Assert.Equal("180", frm.lblTtax.Text)
            PressF10(frm, 0)
            PressF10(frm, 1)
            PressF10(frm, 2)   '二つ目の税率が無い行は変わらない
            Assert.Equal({"外8%", "外8%", "外10%"}, Cells(frm, "TAX", 0, 1, 2))
            Assert.Equal({"1000", "500", "300"}, Cells(frm, "URKIN", 0, 1, 2))
            ' Amounts stay the same; tax becomes 1,500 × 8% = 120 plus 300 × 10% = 30, so 150, and
            ' 1,800 + 150 = 1,950.
            Assert.Equal("1,800", frm.lblTURkei.Text)
            Assert.Equal("150", frm.lblTtax.Text)
            Assert.Equal("1,950", frm.lblTotal.Text)
            PressF10(frm, 0)   'もう一度で元の税率
            Assert.Equal("外10%", frm.mrsMeisai(0, "TAX").Value)
            ' Row 0 back at 10% gives 100 + 40 + 30 = 170.
            Assert.Equal("170", frm.lblTtax.Text)
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub JANの誤りと未登録の商品部門カタログを断り一件のカタログはJANを入れる()
        Using frm = OpenLines()
            Sql("INSERT INTO sycata (kaisya, nm, jan) VALUES (1, 'A-1', 4901234567894);")
            ' 4901234567890 differs from 湯呑's JAN only in the last digit and fails the check;
            ' 4909999999998 passes it but has no syohn row.
            EnterCell(frm, 0, "JAN", "4901234567890")
            EnterCell(frm, 0, "JAN", "4909999999998")
            ' JAN 0 switches row 0 to a department line, where 99 is refused and 10 is accepted as
            ' 雑貨.
            EnterCell(frm, 0, "JAN", "0")
            EnterCell(frm, 0, "BUMON", "99")
            EnterCell(frm, 0, "BUMON", "10")
            EnterCell(frm, 1, "CATALOG", "Z-9")
            ' The single sycata row for A-1 fills row 1 with its JAN, and the line then prices as
            ' 湯呑 does, at customer price 300.
            EnterCell(frm, 1, "CATALOG", "A-1")
            Assert.Equal({"ＪＡＮのチェックデジットが違います", "商品が未登録です", "部門が未登録です", "カタログ番号 未登録"}, Messages)
            Assert.Equal("雑貨", frm.mrsMeisai(0, "BUMON_NM").Value)
            Assert.Equal({"4901234567894", "湯呑", "300"}, Cells(frm, "JAN", 1).Concat(Cells(frm, "JAN_NM", 1)).Concat(Cells(frm, "URKIN", 1)))
            ' Rows 0 and 1 are used, plus one empty row for the next entry.
            Assert.Equal(3, frm.mrsMeisai.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub 課税区分の外税内税非課税で金額と税が分かれる()
        Using frm = OpenLines()
            '定価 1010 の掛率 85% = 858.5 は顧客の端数処理 1（四捨五入）で 859
            Sql("INSERT INTO syohn (kaisya, tenpo, cd, nm, teika, bumon, uritax) VALUES " &
                "(1, 0, 4901234567832, '外', 1010, 10, 0), (1, 0, 4901234567849, '内', 1010, 10, 1), (1, 0, 4901234567856, '非', 1010, 10, 2);" &
                "INSERT INTO syritu (kaisya, main, sub, ritu) VALUES (1, 4901234567832, 1, 85), (1, 4901234567849, 1, 85), (1, 4901234567856, 1, 85);")
            For Each r In {0, 1, 2}
                ' Row r gets the JAN ending in 32, 49 or 56, so rows 0, 1 and 2 hold the 外, 内 and
                ' 非 products.
                EnterCell(frm, r, "JAN", "49012345678" & {"32", "49", "56"}(r))
                EnterCell(frm, r, "KOSU", "1")
            Next
            Assert.Equal({"外10%", "内10%", "非課税"}, Cells(frm, "TAX", 0, 1, 2))
            Assert.Equal({"859", "859", "859"}, Cells(frm, "URKIN", 0, 1, 2))
            ' gudtMeisai is offset by one from the grid, so row 1 is gudtMeisai(2); 859 / 1.1 =
            ' 780.9 rounds to 781.
            Assert.Equal(781D, gudtMeisai(2).decURKIN)   '内税 859 の本体
            ' 3 × 859 = 2,577; the tax 86 is 859 × 10% = 85.9 rounded, and 2,577 + 86 = 2,663.
            Assert.Equal("2,577", frm.lblTURkei.Text)
            Assert.Equal("86", frm.lblTtax.Text)          '外税の行だけ税を足す
            Assert.Equal("2,663", frm.lblTotal.Text)
            Dim dtbTax As DataTable = frm.subAdd売上合計_区分0(0, True)
            ' At 10% the 外 row gives STax 86 and the 内 row UTax 859 − 781 = 78; the 非 row falls
            ' under rate 0.
            Assert.Equal({86D, 78D}, {"STax", "UTax"}.Select(Function(c) CDec(dtbTax.Select("TaxRate = 10")(0)(c))))
            Assert.Equal(859D, CDec(dtbTax.Select("TaxRate = 0")(0)("HTaxedAmount")))
            Sql("INSERT INTO tanka (kaisya, tenpo, kyaku, jan, btanka1) VALUES (1, 1, 1001, 4901234567856, 700);")
            EnterCell(frm, 3, "JAN", "4901234567856")       '非課税の顧客単価は税込も同じ
            ' gudtMeisai(4) is grid row 3, by the same offset of one.
            Assert.Equal(700D, gudtMeisai(4).decURKINS)
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub 掛率は顧客の端数処理で値引率はシステムの値引端数処理で丸める()
        Using frm = OpenLines("UPDATE kmf SET taxcomp = 0; UPDATE systm SET nebiki_hasu = 2;")   '切捨て・切上げ
            Sql("INSERT INTO syohn (kaisya, tenpo, cd, nm, teika, bumon, ukin, ukins) VALUES (1, 0, 4901234567825, '盆', 1234, 10, 1234, 1357);")
            EnterCell(frm, 0, "JAN", "4901234567825")
            EnterCell(frm, 0, "KOSU", "1")
            EnterCell(frm, 0, "RITU", "85")          '1234 × 85% = 1048.9
            ' 1048.9 is cut down to 1048 under the customer's taxcomp 0.
            Assert.Equal(1048D, CDec(frm.mrsMeisai(0, "URKIN").Value))
            EnterCell(frm, 0, "WARIBIKI", "13")      '値引 1234 × 13% = 160.42
            ' 160.42 is rounded up to 161 under nebiki_hasu 2 and taken from 1234, the price
            ' before the 85% rate: 1234 − 161 = 1073.
            Assert.Equal(1073D, CDec(frm.mrsMeisai(0, "URKIN").Value))
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub 小計値引は対象額を超えると断り対象額までは合計から引く()
        Using frm = OpenThreeLines()
            ' The target is the three lines' 2,100, shown without a separator.
            Assert.Equal("2100", frm.lbl小計値引対象額.Text)
            Dim e As New CancelEventArgs
            frm.txt小計値引.Text = "2,101"
            ' Validating and LostFocus are called directly because setting Text raises neither.
            CallPrivate(frm, "txt小計値引_Validating", frm.txt小計値引, e)
            Assert.True(e.Cancel)
            Assert.Equal({"小計値引対象商品の総額 2,100 より大きな金額です。"}, Messages)
            e = New CancelEventArgs
            frm.txt小計値引.Text = "2,100"
            CallPrivate(frm, "txt小計値引_Validating", frm.txt小計値引, e)
            CallPrivate(frm, "txt小計値引_LostFocus", frm.txt小計値引, EventArgs.Empty)
            Assert.False(e.Cancel)
            ' 2,294 − 2,100 leaves 194, the tax, which the subtotal discount does not reduce.
            Assert.Equal("194", frm.lblTotal.Text)
        End Using
    End Sub

    <Fact>
    Public Sub 最大行数を超える行へは入れない()
        Using frm = OpenLines("UPDATE systm SET maxgyo = 1;")
            EnterCell(frm, 0, "JAN", "4901234567894")
            ' With maxgyo 1, row 0 is the only allowed line, so moving to row 1 brings the message
            ' and the cursor is kept on row 0.
            frm.mrsMeisai.CurrentCellPosition = New CellPosition(1, "JAN")
            Pump()
            Assert.Equal({"登録は最大 1行までです。  追加出来ません。"}, Messages)
            Assert.Equal(0, frm.mrsMeisai.CurrentRow.Index)
        End Using
    End Sub

End Class
