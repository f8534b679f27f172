''' <summary>
''' F11 検索（受注・売上伝票）と予約番号の Enter、登録・削除の受注側：納品数・完了日の更新と削除での戻し
''' </summary>
<Collection("画面")>
Public Class OrderTests

    ''' <summary>
    ''' 伝票番号 1 のヘッダーに、受注 50（12/01・店舗 1）を入れる：
    ''' 1 行目 湯呑 10 個のうち 4 個納品済、2 行目 煎茶 完了済、3 行目 煎茶 5 個
    ''' </summary>
    Private Shared Function OpenWithOrder() As frmH0501YS
        Dim frm = HeaderTests.OpenWithHeader("1")
        Sql("INSERT INTO bumon (kaisya, cd, nm, genkaritu, taxno1) VALUES (1, 10, '雑貨', 60, 1);" &
            "INSERT INTO syohn (kaisya, tenpo, cd, nm, teika, bumon, uritax, ukin, ukins, dkin, dkins) VALUES " &
            "(1, 0, 4901234567894, '湯呑', 500, 10, 0, 400, 440, 200, 220), (1, 0, 4901234567801, '煎茶', 1000, 10, 0, 900, 990, 500, 550);" &
            "INSERT INTO jytzm (kaisya, s_date, tenpo, seq, gyo, kyaku, tanto, jan, bumon, mkubn, kosu, dekosu, teika, urkin, urkins, ukin, ukins, dkin, dkins, taxno, taxrate, udate) VALUES " &
            "(1, 20261201, 1, 50, 1, 1001, 7, 4901234567894, 10, 1, 10, 4, 500, 300, 330, 400, 440, 200, 220, 1, 10, 0)," &
            "(1, 20261201, 1, 50, 2, 1001, 7, 4901234567801, 10, 1, 3, 3, 1000, 900, 990, 900, 990, 500, 550, 1, 10, 20261210)," &
            "(1, 20261201, 1, 50, 3, 1001, 7, 4901234567801, 10, 1, 5, 0, 1000, 900, 990, 900, 990, 500, 550, 1, 10, 0);")
        Return frm
    End Function

    ''' <summary>伝票検索ダイアログで先頭の行を選ぶ F11</summary>
    Private Shared Sub PressF11(ByVal frm As frmH0501YS)
        ' OK is clicked without choosing a row, so the dialog's first row is taken.
        Answer = Sub(f) DirectCast(f, FrmDENP_Get.mFrmDENP_Get).btnOK.PerformClick()
        PressKey(frm, 11)
    End Sub

    ''' <summary>受注の列（行順）</summary>
    Private Shared Function Jytzm(ByVal strCol As String) As String
        ' One Scalar per line of order 50 (gyo 1, 2, 3) is joined with commas, for example
        ' "10,3,2" for dekosu.
        Return String.Join(",", {1, 2, 3}.Select(Function(g) Scalar("SELECT " & strCol & " FROM jytzm WHERE seq = 50 AND gyo = " & g).ToString()))
    End Function

    ''' <summary>受注 50 を F11 で読み、煎茶を 2 個に直して F12 で登録する</summary>
    Private Shared Function RegisterFromOrder() As frmH0501YS
        Dim frm = OpenWithOrder()
        PressF11(frm)
        LineTests.EnterCell(frm, 1, "KOSU", "2")
        PressKey(frm, 12)
        Return frm
    End Function

    <Fact>
    Public Sub 新規のF11は受注を選び未完了の行を残数で読む()
        Using frm = OpenWithOrder()
            PressF11(frm)
            Assert.Equal("50", frm.txt受注SEQ.Text)
            Assert.Equal(3, frm.mrsMeisai.RowCount)
            Assert.Equal({4901234567894D, 4901234567801D}, {0, 1}.Select(Function(r) CDec(frm.mrsMeisai(r, "JAN").Value)))
            Assert.Equal({6D, 5D}, {0, 1}.Select(Function(r) CDec(frm.mrsMeisai(r, "KOSU").Value)))
            Assert.Equal("1001", frm.txt顧客.Text)
            ' Once an order is loaded, its number box is locked.
            Assert.False(frm.txt受注SEQ.Enabled)
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub 変更のF11は伝票を選びキーを入れて読む()
        Using frm = HeaderTests.OpenWithHeader()
            Sql("INSERT INTO bumon (kaisya, cd, nm, genkaritu, taxno1) VALUES (1, 10, '雑貨', 60, 1);" &
                "INSERT INTO urtzt (kaisya, s_date, tenpo, regno, kubn, kyaku, ccd, ddate, denp, gyo, dkubn, data2, data3, data10) VALUES (1, 20261214, 1, 905, 1, 1001, 1001, 20261214, 3, 1, 0, 2, 2200, 200);" &
                "INSERT INTO urtzm (kaisya, s_date, tenpo, regno, kubn, kyaku, ccd, ddate, denp, gyo, bgyo, mkubn, bumon, kosu, urkin, urkei, taxno, taxrate) VALUES (1, 20261214, 1, 905, 1, 1001, 1001, 20261214, 3, 1, 0, 1, 10, 2, 1000, 2000, 1, 10);")
            ' F7 switches to change mode, where F11 searches sales slips and fills the slip key
            ' fields instead of an order.
            PressKey(frm, 7)
            PressF11(frm)
            Assert.Equal({"3", "905", "2026/12/14", "1001"}, {frm.txtDenp.Text, frm.txtRegi.Text, frm.txtDDate.Text, frm.txt顧客.Text})
            Assert.Equal(2, frm.mrsMeisai.RowCount)
            Assert.Equal(2D, CDec(frm.mrsMeisai(0, "KOSU").Value))
            ' The total label shows data3 of the dkubn 0 row with thousands separators.
            Assert.Equal("2,200", frm.lblTotal.Text)
            Assert.False(frm.txtDenp.Enabled)
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub 予約番号のEnterは一件なら読み無いか複数なら断る()
        Using frm = OpenWithOrder()
            frm.txt受注SEQ.Text = "77"
            PressEnter(frm, "txt受注SEQ_KeyDown", frm.txt受注SEQ)
            ' A second open order with number 50 in store 2 makes the number ambiguous, so Enter
            ' refuses and leaves the grid empty.
            Sql("INSERT INTO jytzm (kaisya, s_date, tenpo, seq, gyo, kyaku, kosu) VALUES (1, 20261202, 2, 50, 1, 1001, 1);")
            frm.txt受注SEQ.Text = "50"
            PressEnter(frm, "txt受注SEQ_KeyDown", frm.txt受注SEQ)
            Assert.Equal({"この受注伝票はありません。", "この予約番号の受注伝票は複数あります。     F.11 検索で選択して下さい"}, Messages)
            Assert.Equal(0, frm.mrsMeisai.RowCount)
            ' Giving the second order a completion date leaves one open match, and Enter loads it
            ' without a new message, so the count stays 2.
            Sql("UPDATE jytzm SET udate = 20261203 WHERE s_date = 20261202;")
            PressEnter(frm, "txt受注SEQ_KeyDown", frm.txt受注SEQ)
            Assert.Equal(3, frm.mrsMeisai.RowCount)
            Assert.Equal(6D, CDec(frm.mrsMeisai(0, "KOSU").Value))
            Assert.Equal(2, Messages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub 受注からF12で登録すると納品数が入り納め切った行は完了する()
        Using frm = RegisterFromOrder()
            Assert.Equal("10,3,2", Jytzm("dekosu"))
            Assert.Equal("20261215,20261210,0", Jytzm("udate"))
            Assert.Equal("1,0,1", Jytzm("sonota1"))
            ' Both written sale lines keep the order number, and the grid is cleared after
            ' registration.
            Assert.Equal(2L, CLng(Scalar("SELECT COUNT(*) FROM urtzm WHERE denp = 1 AND jytzm_seq = 50")))
            Assert.Equal(0, frm.mrsMeisai.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub F8で伝票を削除すると受注の納品数を戻し完了を解く()
        Using frm = RegisterFromOrder()
            PressKey(frm, 8)
            frm.txt顧客.Text = "1001"
            frm.txtDDate.Text = "2026/12/15"
            frm.txtDenp.Text = "1"
            PressEnter(frm, "txtDenp_KeyDown", frm.txtDenp)
            ' Loading the slip for deletion brings back its order number.
            Assert.Equal("50", frm.txt受注SEQ.Text)
            PressKey(frm, 12)
            Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM urtzt WHERE denp = 1")))
            Assert.Equal("4,3,0", Jytzm("dekosu"))
            Assert.Equal("0,20261210,0", Jytzm("udate"))
        End Using
    End Sub

End Class
