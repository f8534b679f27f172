Imports GrapeCity.Win.MultiRow

''' <summary>
''' 3. 明細入力：JAN（顧客単価・掛率・商品マスタ）、部門行、数量、合計と税率別の税
''' </summary>
<Collection("画面")>
Public Class LineTests

    ''' <summary>明細のセルへ値を入れて Enter（次のセルへ）を押す</summary>
    Friend Shared Sub EnterCell(ByVal frm As frmH0501YS, ByVal intRow As Integer, ByVal strCell As String, ByVal strValue As String)
        frm.mrsMeisai.Focus()
        frm.mrsMeisai.CurrentCellPosition = New CellPosition(intRow, strCell)
        Pump()
        frm.mrsMeisai.EditingControl.Text = strValue
        SelectionActions.MoveToNextCell.Execute(frm.mrsMeisai)
        Pump()
    End Sub

    ''' <summary>部門 10（10%）・20（軽減 8%）と商品、顧客 1001 の単価・掛率区分 1 の掛率を入れて明細を開く</summary>
    Friend Shared Function OpenLines() As frmH0501YS
        Dim frm = HeaderTests.OpenWithHeader()
        Sql("INSERT INTO bumon (kaisya, cd, nm, genkaritu, taxno1) VALUES (1, 10, '雑貨', 60, 1), (1, 20, '食品', 70, 2);" &
            "INSERT INTO syohn (kaisya, tenpo, cd, nm, teika, bumon, uritax, ukin, ukins, dkin, dkins) VALUES " &
            "(1, 0, 4901234567894, '湯呑', 500, 10, 0, 400, 440, 200, 220), (1, 0, 4901234567801, '煎茶', 1000, 20, 0, 900, 972, 500, 540);" &
            "INSERT INTO tanka (kaisya, tenpo, kyaku, jan, btanka1) VALUES (1, 1, 1001, 4901234567894, 300);" &
            "INSERT INTO syritu (kaisya, main, sub, ritu) VALUES (1, 4901234567801, 1, 80);")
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
        EnterCell(frm, 2, "JAN", "0")
        EnterCell(frm, 2, "BUMON", "10")
        EnterCell(frm, 2, "HKIN", "1000")
        EnterCell(frm, 2, "KOSU", "1")
        Return frm
    End Function

    <Fact>
    Public Sub 顧客単価と掛率と部門の行で合計と税率別の税が出る()
        Dim frm = OpenThreeLines()
        Try
            '顧客単価 300（定価 500）、掛率 80%（定価 1000）、部門の売価 1000
            Assert.Equal({300D, 800D, 1000D}, {0, 1, 2}.Select(Function(r) CDec(frm.mrsMeisai(r, "URKIN").Value)))
            Assert.Equal({"外10%", "外8%", "外10%"}, {0, 1, 2}.Select(Function(r) CStr(frm.mrsMeisai(r, "TAX").Value)))
            Assert.Equal("部門扱い", frm.mrsMeisai(2, "JAN_NM").Value)
            Assert.Equal("2,100", frm.lblTURkei.Text)
            Assert.Equal("194", frm.lblTtax.Text)
            Assert.Equal("2,294", frm.lblTotal.Text)
            Dim dtbTax As DataTable = frm.subAdd売上合計_区分0(0, True)
            Assert.Equal(130D, CDec(dtbTax.Select("TaxRate = 10")(0)("STax")))
            Assert.Equal(64D, CDec(dtbTax.Select("TaxRate = 8")(0)("STax")))
            Assert.Empty(Messages)
        Finally
            frm.Dispose()
        End Try
    End Sub

End Class
