Imports System.IO

''' <summary>
''' F9 納品書印刷（新規：端末・店舗の未印刷分、変更：表示中の伝票）、Shift+F3 印刷クリア、F12 登録後の即印刷
''' </summary>
<Collection("画面")>
Public Class PrintTests

    ''' <summary>
    ''' Printed pages show up as png files in this folder, and PrintedPages counts them.
    ''' </summary>
    Private Shared ReadOnly PrinterDir As String = Path.Combine(WorkDir, "PRINTER")

    ''' <summary>顧客 1001 に住所と相手先区分 1（卸売）、商品（店舗 0 共通）・部門を入れて画面を開く</summary>
    Private Shared Function OpenForPrint() As frmH0501YS
        Dim frm = HeaderTests.OpenWithHeader()
        ' skubn1 = 1 links the customer to the sname entry (main 91, sub 1), which is printed as
        ' the partner type.
        Sql("UPDATE kmf SET zipcd = '100-0001', addr1 = '東京都千代田区', addr2 = '1-1', tel = '03-1234-5678', skubn1 = 1;" &
            "INSERT INTO sname (kaisya, main, sub, nm) VALUES (1, 91, 1, '卸売');" &
            "INSERT INTO syohn (kaisya, tenpo, cd, nm, bumon) VALUES (1, 0, 4901234567894, '湯呑', 10);" &
            "INSERT INTO bumon (kaisya, cd, nm, taxno1) VALUES (1, 10, '雑貨', 1), (1, 20, '食品', 2);")
        ' The printer folder is removed so that page counts start at zero.
        If Directory.Exists(PrinterDir) Then Directory.Delete(PrinterDir, True)
        Return frm
    End Function

    ''' <summary>
    ''' 店舗 1・レジ 905・顧客 1001 の伝票（合計行・税率別行・明細）を入れる。
    ''' 明細は 10% の湯呑 2 個 1,000（税 100）、blnTwoRates なら 8% の部門「食品」500（税 40）も
    ''' </summary>
    Private Shared Sub AddSlip(ByVal intDenp As Integer, ByVal datS As Date, ByVal intPrint As Integer,
                               Optional ByVal intTerm As Integer = 5, Optional ByVal blnTwoRates As Boolean = False)
        ' COLS and KEY are shared by both tables. @p0 is the slip number, @p1 the date as
        ' yyyyMMdd, @p2 the print flag (data13) and @p3 the terminal.
        Const COLS As String = "(kaisya, s_date, tenpo, regno, kubn, kyaku, ddate, denp, ccd, tanto, tnmtno, "
        Const KEY As String = "(1, @p1, 1, 905, 1, 1001, @p1, @p0, 1001, 7, @p3, "
        ' With blnTwoRates, @p4–@p6 are 3 rows, 1640 = 1000 + 100 + 500 + 40 and tax 140.
        ' Otherwise they are 2 rows, 1100 and 100.
        Sql("INSERT INTO urtzm " & COLS & "gyo, jan, bumon, kosu, urkin, urkei, taxrate) VALUES " &
            KEY & "1, 4901234567894, 10, 2, 500, 1000, 10)" & If(blnTwoRates, ", " & KEY & "2, 0, 20, 1, 500, 500, 8)", "") & ";" &
            "INSERT INTO urtzt " & COLS & "gyo, dkubn, data1, data2, data3, data5, data10, data13) VALUES " &
            KEY & "1, 0, 0, @p4, @p5, 0, @p6, @p2), " & KEY & "2, 101, 10, 0, 1000, 100, 0, 0)" &
            If(blnTwoRates, ", " & KEY & "3, 101, 8, 0, 500, 40, 0, 0)", ""),
            intDenp, CInt(datS.ToString("yyyyMMdd")), intPrint, intTerm, If(blnTwoRates, 3, 2), If(blnTwoRates, 1640, 1100), If(blnTwoRates, 140, 100))
    End Sub

    ''' <summary>伝票ごとの印刷対象（伝票番号:DATA13）</summary>
    Private Shared Function Flags() As String
        Return CStr(Scalar("SELECT string_agg(denp || ':' || data13, ',' ORDER BY denp) FROM urtzt WHERE dkubn = 0"))
    End Function

    ''' <summary>F9 を押し、プレビューのページ数を返す（印刷ボタンで Yes。表示されなければ -1）</summary>
    Private Shared Function PressF9(ByVal frm As frmH0501YS) As Integer
        Dim intPages As Integer = -1
        ' intPages stays −1 when no preview opens, so the caller can tell that nothing was shown.
        Answer = Sub(f As Form)
                     Dim frmView = CType(f, frmViewH0501)
                     intPages = frmView.Viewer1.Document.Pages.Count
                     frmView.btnPrint.PerformClick()
                 End Sub
        PressKey(frm, 9)
        Return intPages
    End Function

    Private Shared Function PrintedPages() As Integer
        Return If(Directory.Exists(PrinterDir), Directory.GetFiles(PrinterDir, "*.png").Length, 0)
    End Function

    <Fact>
    Public Sub 新規でF9を押すと未印刷の伝票を3部ずつ出し印刷すると対象から外れる()
        Using frm = OpenForPrint()
            ' Three flagged slips from this terminal (slip 2 twice, on different dates) give 3 × 3
            ' = 9 pages, while terminal 6's slip is skipped and keeps its flag.
            AddSlip(1, Today, 1, blnTwoRates:=True)
            AddSlip(2, Today, 1)
            AddSlip(2, Today.AddDays(-1), 1)       '同じ伝票番号の前日の伝票
            AddSlip(3, Today, 1, intTerm:=6)        '他の端末
            Assert.Equal(9, PressF9(frm))
            Assert.Equal(9, PrintedPages())
            Dim rows = gdtbPrint.Select("DENP = 1", "DENP_TYPE, GYO")
            Assert.Equal({"納  品  書", "納  品  書", "納  品  書（控）", "納  品  書（控）", "受  領  書", "受  領  書"},
                         rows.Select(Function(r) CStr(r("TITLE"))))
            ' FLG_NM 0 picks the department name, so the JAN 0 line prints as 食品.
            Assert.Equal({"湯呑", "食品"}, rows.Take(2).Select(Function(r) CStr(r(If(CInt(r("FLG_NM")) = 0, "BUMON_NM", "JAN_NM")))))
            Assert.Equal(1500D, rows.Take(2).Sum(Function(r) CDec(r("URKEI_N"))))
            Assert.Equal({1640D, 140D}, {CDec(rows(0)("TURIAGE")), CDec(rows(0)("TAX"))})
            Assert.Equal("卸売", rows(0)("SNAME1_NM"))
            Assert.Equal("東京都千代田区1-1", rows(0)("KMF_ADDR"))
            Assert.Equal({1D, 1D}, gdtbPrint.Select("DENP = 2 AND DENP_TYPE = 0").Select(Function(r) CDec(r("RNUM"))))
            ' The printed slips drop to 0, and only slip 3 stays 1.
            Assert.Equal("1:0,2:0,2:0,3:1", Flags())
        End Using
    End Sub

    <Fact>
    Public Sub 小計値引の伝票は明細と売上計を按分前で印字し売上計と値引と消費税で合計になる()
        Using frm = LineTests.OpenThreeLines()
            PersistTests.Checkout(frm, "20")
            ' The slip is flagged by hand so that F9 in new mode picks it up, giving one slip × 3
            ' pages.
            Sql("UPDATE urtzt SET data13 = 1 WHERE dkubn = 0")
            Assert.Equal(3, PressF9(frm))
            Dim rows = gdtbPrint.Select("DENP_TYPE = 0")
            Dim dec売上計 = rows.Sum(Function(r) CDec(CallPrivate(New rptNorretra, "fnc按分前金額", r)))
            ' fnc按分前金額 gives amounts before the discount split, so the lines add up to 300 + 800 +
            ' 1000 = 2100, not 2080.
            Assert.Equal(2100D, dec売上計)
            Assert.Equal(CDec(rows(0)("TURIAGE")), dec売上計 + CDec(rows(0)("S_NEBK")) + CDec(rows(0)("TAX")))
        End Using
    End Sub

    <Fact>
    Public Sub 印刷済みと1か月より前の伝票だけならF9は印刷する伝票はないと言う()
        Using frm = OpenForPrint()
            ' Slip 1 is already printed, and slip 2 is flagged but a day older than one month, so
            ' F9 finds nothing and opens no preview.
            AddSlip(1, Today, 0)
            AddSlip(2, Today.AddMonths(-1).AddDays(-1), 1)
            Assert.Equal(-1, PressF9(frm))
            Assert.Contains("印刷する伝票はありません。", Messages)
            Assert.Equal("1:0,2:1", Flags())
        End Using
    End Sub

    <Fact>
    Public Sub 変更でF9を押すと表示中の伝票だけを印刷し印刷対象は変えない()
        Using frm = OpenForPrint()
            AddSlip(4, Today, 0, blnTwoRates:=True)
            AddSlip(5, Today, 1)
            PressKey(frm, 7)
            frm.txt顧客.Text = "1001"
            frm.txtDDate.Text = Today.ToString("yyyy/MM/dd")
            frm.txtDenp.Text = "4"
            PressEnter(frm, "txtDenp_KeyDown", frm.txtDenp)
            ' The loaded slip has two lines, so RowCount is one more.
            Assert.Equal(3, frm.mrsMeisai.RowCount)
            Assert.Equal(3, PressF9(frm))
            ' Only the displayed slip is printed, even though slip 5 is flagged, and neither flag
            ' changes.
            Assert.All(gdtbPrint.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(4D, CDec(r("DENP"))))
            Assert.Equal("4:0,5:1", Flags())
        End Using
    End Sub

    <Fact>
    Public Sub ShiftF3で答えがYesなら12か月以内の伝票を印刷対象から外す()
        Using frm = OpenForPrint()
            ' A slip exactly 12 months old is cleared, while one a day older keeps its flag. Key
            ' 15 is Shift+F3.
            AddSlip(1, Today.AddMonths(-12), 1)
            AddSlip(2, Today.AddMonths(-12).AddDays(-1), 1)
            MessageAnswer = DialogResult.Yes
            PressKey(frm, 15)
            Assert.Contains("印刷対象外に変更します", Messages.Single())
            Assert.Equal("1:0,2:1", Flags())
        End Using
    End Sub

    <Fact>
    Public Sub 印刷モード10で印刷ありならF12の登録で3部をプリンターへ出す()
        Using frm = HeaderTests.OpenWithHeader(intPrintMode:=10)
            Sql("INSERT INTO bumon (kaisya, cd, nm, genkaritu, taxno1) VALUES (1, 10, '雑貨', 60, 1);")
            If Directory.Exists(PrinterDir) Then Directory.Delete(PrinterDir, True)
            ' Enter on the slip number accepts it before the line is keyed in.
            PressEnter(frm, "txtDenp_KeyDown", frm.txtDenp)
            LineTests.EnterCell(frm, 0, "JAN", "0")
            LineTests.EnterCell(frm, 0, "BUMON", "10")
            LineTests.EnterCell(frm, 0, "HKIN", "1000")
            LineTests.EnterCell(frm, 0, "KOSU", "1")
            frm.chkPrint.Checked = True
            PressKey(frm, 12)
            Assert.Equal(3, PrintedPages())
            Assert.Equal("1:0", Flags())
            Assert.Equal(3, gdtbPrint.Select("DENP = 1 AND GYO = 1").Length)
        End Using
    End Sub

End Class
