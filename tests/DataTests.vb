''' <summary>
''' データベース：画面の SQL（納品書・税の問合せ、原価率、伝票のフルキー件数、予約番号の受注キー）が PostgreSQL で正しく動く
''' </summary>
<Collection("画面")>
Public Class DataTests

    ''' <summary>伝票ヘッダー（区分1・店舗1・顧客1001・2026/12/15）と税率別の税の行</summary>
    Private Shared Function SlipRows(ByVal intDenp As Integer, ByVal intRegi As Integer, ByVal intTnmt As Integer, ByVal intDel As Integer) As String
        ' The eight key values shared by all three rows; only regno and denp come from the
        ' arguments, so calls with different numbers give separate slips.
        Dim strKey As String = String.Format("1, 20261215, 1, {0}, 1, 1001, 20261215, {1}", intRegi, intDenp)
        ' Three rows per slip: dkubn 0 is the header, and the two dkubn 101 rows hold 10/1000/100
        ' and 8/500/40 in data1/data3/data5; tnmtno and deldate go on all three, so one deldate
        ' covers the whole slip.
        Return "INSERT INTO urtzt (kaisya, s_date, tenpo, regno, kubn, kyaku, ddate, denp, dkubn, data1, data3, data5, data13, tnmtno, deldate) VALUES " &
            String.Format("({0}, 0, 0, 0, 0, 1, {1}, {2}), ({0}, 101, 10, 1000, 100, 0, {1}, {2}), ({0}, 101, 8, 500, 40, 0, {1}, {2});", strKey, intTnmt, intDel)
    End Function

    ''' <summary>
    ''' Slip 1 (regno 905, tnmtno 5) has a known and an unknown JAN line, slip 2 (regno 906, tnmtno
    ''' 6) has one line; only slip 1's lines come back, so the query keeps to one terminal's slips.
    ''' </summary>
    <Fact>
    Public Sub 納品書と税の問合せは端末の伝票だけを返し商品の無い行は既定値になる()
        NewDatabase()
        Sql(SlipRows(1, 905, 5, 0) & SlipRows(2, 906, 6, 0) &
            "INSERT INTO syohn (kaisya, tenpo, cd, nm, tani) VALUES (1, 0, 4901234567894, '湯呑', 12);" &
            "INSERT INTO urtzm (kaisya, s_date, tenpo, regno, kubn, kyaku, ddate, denp, gyo, jan, kosu, urkin) VALUES " &
            "(1, 20261215, 1, 905, 1, 1001, 20261215, 1, 10, 4901234567894, 1, 300), (1, 20261215, 1, 905, 1, 1001, 20261215, 1, 20, 4909999999999, 2, 150)," &
            "(1, 20261215, 1, 906, 1, 1001, 20261215, 2, 10, 4901234567894, 1, 300);")
        WriteSettings()
        Using frm = OpenForm()
            Dim dtbPrint As DataTable = Nothing
            ' Two rows: gyo 10 and 20 of slip 1, with slip 2's line left out.
            Assert.Equal(2, gobjURTZ.FncSQL_DataTable_EXEC(CStr(CallPrivate(frm, "fncMakePrintSQL", 20261201, 20261231)), dtbPrint))
            Assert.Equal({1, 1}, dtbPrint.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("DENP"))))
            Assert.Equal({1, 2}, dtbPrint.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("RNUM"))))
            ' JAN 4909999999999 has no syohn row, so its name comes back as a single space and its
            ' tani as 0.
            Assert.Equal({"湯呑", " "}, dtbPrint.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("JAN_NM"))))
            Assert.Equal({12D, 0D}, dtbPrint.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("TANI"))))
            Assert.Equal({300D, 150D}, dtbPrint.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("URKIN_N"))))
            ' Rows.Find needs a primary key, so the table from CreateSTaxDataTable has one; its
            ' last value matches the data1 of slip 1's tax rows.
            Dim dtbTax As DataTable = CType(CallPrivate(frm, "CreateSTaxDataTable"), DataTable)
            ' Two rows: the 10 and 8 tax rows of slip 1 only, so the terminal filter applies here
            ' as well.
            Assert.Equal(2, gobjURTZ.FncSQL_DataTable_EXEC(CStr(CallPrivate(frm, "fncMakePrintTaxSQL", 20261201, 20261231)), dtbTax))
            Assert.Equal(100D, CDec(dtbTax.Rows.Find({1, 20261215, 1, 10})("STax")))
            Assert.Equal(500D, CDec(dtbTax.Rows.Find({1, 20261215, 1, 8})("STaxedAmount")))
        End Using
    End Sub

    <Fact>
    Public Sub 原価率は2か月の売上から出し振替の設定で移動を足し売上が無ければ初期値()
        Using frm = HeaderTests.OpenWithHeader()
            '期間内 600/1000、期間外（2か月より前）と別部門は入れない。移動 11・12 で 100/500
            Sql("UPDATE systm SET genkaritu = 65;" &
                "INSERT INTO sitzm (kaisya, s_date, tenpo, bumon, kubn, dkei, ukei) VALUES " &
                "(1, 20261015, 1, 10, 1, 600, 1000), (1, 20261014, 1, 10, 1, 900, 1000), (1, 20261215, 1, 20, 1, 900, 1000);" &
                "INSERT INTO idotz (kaisya, s_date, tenpo, bumon, kubn, dkei, ukei) VALUES (1, 20261201, 1, 10, 11, 100, 250), (1, 20261201, 1, 10, 12, 0, 250);")
            ' fncInitDB reads systm again, so the genkaritu 65 written above is in force; only the
            ' 20261015 row of department 10 counts, giving 600 / 1000 = 60.
            fncInitDB()
            Assert.Equal(60D, frm.Get原価率(10))
            ' Department 30 has no sitzm rows, so the rate falls back to the systm genkaritu 65.
            Assert.Equal(65D, frm.Get原価率(30))
            ' With furikae 1 the idotz rows of kubn 11 and 12 are added: dkei 600 + 100 + 0 = 700
            ' and ukei 1000 + 250 + 250 = 1500.
            Sql("UPDATE systm SET furikae = 1;")
            fncInitDB()
            Assert.Equal(46.66D, frm.Get原価率(10))  '700 / 1500 の小数2桁切捨て
        End Using
    End Sub

    <Fact>
    Public Sub フルキーの伝票件数は削除した伝票を数えない()
        Using frm = HeaderTests.OpenWithHeader("3")
            Sql(SlipRows(3, 905, 5, 20261216))
            ' The only slip 3 rows carry deldate 20261216, so nothing is counted.
            Assert.Equal(0, CInt(CallPrivate(frm, "fncGetDenpCount", True)))
            Sql(SlipRows(3, 905, 5, 0))
            ' The undeleted copy adds its three rows (header and two tax rows); the deleted copy
            ' still adds none, otherwise the count would be 6.
            Assert.Equal(3, CInt(CallPrivate(frm, "fncGetDenpCount", True)))
        End Using
    End Sub

    <Fact>
    Public Sub 予約番号の受注キーは受注ごとに1つで納品済みと削除した行は除く()
        NewDatabase()
        '予約 50：同じ受注の2行と、納品済み・削除の別受注。予約 51：2つの受注
        Sql("INSERT INTO jytzm (kaisya, s_date, tenpo, seq, gyo, udate, deldate) VALUES " &
            "(1, 20261201, 1, 50, 1, 0, 0), (1, 20261201, 1, 50, 2, 0, 0), (1, 20261202, 1, 50, 1, 20261210, 0), (1, 20261203, 2, 50, 1, 0, 20261210)," &
            "(1, 20261201, 1, 51, 1, 0, 0), (1, 20261202, 2, 51, 1, 0, 0);")
        WriteSettings()
        Using frm = OpenForm()
            ' Keys are s_date, tenpo and seq: the two lines of 20261201/1/50 give one key, and seq
            ' 50's delivered row (udate set) and deleted row are dropped.
            Dim lstKey = CType(CallPrivate(frm, "fncCheckSEQ", 50), List(Of frmH0501YS.DenpKey))
            Assert.Equal({"20261201/1/50"}, lstKey.Select(Function(k) k.s_date & "/" & k.tenpo & "/" & k.seq))
            ' Seq 51 has two distinct orders, 20261201/1 and 20261202/2, so two keys.
            Assert.Equal(2, CType(CallPrivate(frm, "fncCheckSEQ", 51), List(Of frmH0501YS.DenpKey)).Count)
            ' No row has seq 52; Assert.Empty also shows the result is an empty list and not
            ' Nothing.
            Assert.Empty(CType(CallPrivate(frm, "fncCheckSEQ", 52), List(Of frmH0501YS.DenpKey)))
        End Using
    End Sub

End Class
