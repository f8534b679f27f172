' Loads one sales slip into this form and keeps its amounts consistent. fncGet_1伝票 checks the key
' entered on screen through fncGetDenpCount and fetches the slip into gobjURTZ. sub表示_1伝票 then
' copies the lines into gudtMeisai, links any order lines, shows the totals and records
' mudtReadKey, which ChangeKeyValue later compares against. ReSetURKEI, ReSetBara and GetTaxKin
' adjust line amounts and compute tax. They share gudtMeisai, whose slots 1 to mrsMeisai.RowCount
' - 1 hold the grid lines. The search helpers fill key fields from the slip and master lookup
' dialogs.
Option Strict On
Option Explicit On

Imports MILEVIAModule86
Imports NnsHdy
Imports GrapeCity.ActiveReports
Imports System.Runtime.InteropServices
Imports GrapeCity.Win.MultiRow

Partial Public Class frmH0501YS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pushes rounding differences for one tax group back into the lines so that, summed over the
    ''' group, decURKES - decURKEN reaches the target carried on the total row. Tax-kind 1 lines are
    ''' corrected through decURKEN, and tax-kind 0 lines through decURKES.
    ''' </summary>
    Private Sub ReSetURKEI(udtGoukei As clsURTZ.ClsURTZ.Data_T)

        ' The total row carries the group key (rate in DecDATA1, tax number in DecDATA2) and two
        ' pairs of values: DecDATA4 with DecDATA6 drive the tax-kind 1 pass, and DecDATA3 with
        ' DecDATA5 drive the tax-kind 0 pass.
        Dim decTaxRate As Decimal = udtGoukei.DecDATA1
        Dim intTaxNo As Integer = CInt(udtGoukei.DecDATA2)
        Dim decGankin As Decimal = udtGoukei.DecDATA4
        Dim decTen As Decimal = udtGoukei.DecDATA6

        Dim decGankinS As Decimal = udtGoukei.DecDATA3
        Dim decTenS As Decimal = udtGoukei.DecDATA5

        Dim sum As Decimal = 0
        Dim cnt As Integer = 0
        ' The arrays are sized to the grid row count so that an index equals a gudtMeisai line
        ' number; slot 0 holds no line and is marked -1.
        Dim arrChk() As Decimal = New Decimal(mrsMeisai.RowCount - 1) {}
        Dim arrIdx() As Integer = New Integer(mrsMeisai.RowCount - 1) {}
        '明細の返品総数を求める
        Dim idx As Integer
        ' A zero DecDATA4 skips the tax-kind 1 pass even when DecDATA6 is nonzero.
        If decGankin <> 0 Then
            'アレイの０番目に管理用データ格納
            arrIdx(0) = -1
            For i As Integer = 0 To mrsMeisai.RowCount - 2
                idx = i + 1
                With gudtMeisai(idx)
                    If .intTAXKUBN = 1 _
                    AndAlso .intchkDelete = 0 _
                    AndAlso .intTAXNO = intTaxNo _
                    AndAlso .decTAXRATE = decTaxRate Then
                        ' Only lines matching both tax kind and the total row's tax number and
                        ' rate count toward the sum; each other slot stays at key 0 with index -1.
                        sum += .decURKES - .decURKEN
                        '売上金額をアレイに格納
                        arrChk(idx) = .decURKEN
                        '行を格納
                        arrIdx(idx) = idx
                    Else
                        arrIdx(idx) = -1
                    End If
                End With
            Next
            '売上金額順にアレイをソート
            Array.Sort(arrChk, arrIdx)
            '調整金額をセット
            cnt = CInt(decTen - sum)
            ' Example: DecDATA6 5 and a line sum of 3 give cnt 2. The two qualifying lines with
            ' the largest decURKEN each lose 1, or a single qualifying line loses 2 over two
            ' passes. A negative cnt adds instead. Each pass walks from the largest amount down,
            ' and passes repeat until cnt is 0. With no qualifying line no pass is made.
            Do Until cnt = 0 OrElse arrIdx.Max() < 0
                ' Sorting puts the -1 slots, whose key is 0, among the low amounts, so they are
                ' met last and skipped; the order among lines with equal amounts is not fixed by
                ' Array.Sort.
                For j As Integer = arrIdx.Length - 1 To 0 Step -1
                    '調整終わり
                    If cnt = 0 Then Exit For
                    idx = arrIdx(j)
                    If idx >= 0 Then
                        With gudtMeisai(idx)
                            ' The tax-kind and delete flags are checked again here, although only
                            ' lines that passed the fuller test above have an index of 0 or more.
                            If .intTAXKUBN = 1 And .intchkDelete = 0 Then
                                If cnt > 0 Then
                                    .decURKEN -= 1
                                    cnt -= 1
                                Else
                                    .decURKEN += 1
                                    cnt += 1
                                End If
                                ' The line discount is recomputed after every step, so it stays
                                ' equal to decUKEI - decURKEN.
                                .decNEBK = .decUKEI - .decURKEN
                            End If
                        End With
                    End If
                Next
            Loop
        End If
        '小計別返品金額
        If decGankinS <> 0 Then
            ' ReDim gives fresh zeroed arrays, so no key or index from the tax-kind 1 pass
            ' survives into this one.
            ReDim arrChk(mrsMeisai.RowCount - 1)
            ReDim arrIdx(mrsMeisai.RowCount - 1)
            sum = 0
            'アレイの０番目に管理用データ格納
            arrIdx(0) = -1
            For i As Integer = 0 To mrsMeisai.RowCount - 2
                '明細行
                idx = i + 1
                With gudtMeisai(idx)
                    ' This pass selects tax-kind 0 lines and orders them by decURKES, not by
                    ' decURKEN.
                    If .intTAXKUBN = 0 _
                    AndAlso .intchkDelete = 0 _
                    AndAlso .intTAXNO = intTaxNo _
                    AndAlso .decTAXRATE = decTaxRate Then
                        sum += .decURKES - .decURKEN

                        '売上金額をアレイに格納
                        arrChk(idx) = .decURKES

                        '行を格納
                        arrIdx(idx) = idx
                    Else
                        arrIdx(idx) = -1
                    End If
                End With
            Next
            '売上金額順にアレイをソート
            Array.Sort(arrChk, arrIdx)
            '調整金額をセット
            cnt = CInt(decTenS - sum)
            Do Until cnt = 0 OrElse arrIdx.Max() < 0
                For j As Integer = arrIdx.Length - 1 To 0 Step -1
                    '調整終わり
                    If cnt = 0 Then Exit For
                    idx = arrIdx(j)
                    If idx >= 0 Then
                        With gudtMeisai(idx)
                            If .intTAXKUBN = 0 And .intchkDelete = 0 Then
                                If cnt > 0 Then
                                    ' Raising decURKES here moves the group's sum of decURKES -
                                    ' decURKEN one step toward DecDATA5, just as lowering decURKEN
                                    ' does in the first pass; a negative cnt moves it the other
                                    ' way.
                                    .decURKES += 1
                                    cnt -= 1
                                Else
                                    .decURKES -= 1
                                    cnt += 1
                                End If
                                ' decNEBKS stays equal to decUKEIS - decURKES for every adjusted
                                ' line.
                                .decNEBKS = .decUKEIS - .decURKES
                            End If
                        End With
                    End If
                Next
            Loop
        End If
    End Sub
    '    '31--- 税込額の計算を行う ------------------------------------------------
    '    '   引数: dec小計値引き額     小計値引き額
    '    '       : dec売価計         売価計

    Public Function GetTaxKin(ByVal dec小計値引額 As Decimal, ByVal dec売価計 As Decimal) As Decimal

        ' Apportions the subtotal discount over the lines, groups the taxable base by tax rate and
        ' returns the summed tax of all groups. Only tax-kind 0 lines add to a group's base, but
        ' lines of either kind take a share of the discount.
        GetTaxKin = 0
        Dim tax As cls共通.mclsTAX
        Dim decUrkei As Decimal = 0     '返品金額の総数
        Dim decUrkeiZei As Decimal = 0 '返品金額の総数
        Dim decSVal_m As Decimal = 0 '小計値引きの各明細金額
        Dim lastMr As Integer = 0

        Dim dtTaxInput As DataTable
        Dim drTaxKei As DataRow
        Dim lastDr As DataRow = Nothing

        ' ##### 税込額の計算 #####
        dtTaxInput = CreateUrtzt101DataTable()
        For intLop As Integer = 1 To mrsMeisai.RowCount - 1
            ' 行削除チェック
            If gudtMeisai(intLop).intchkDelete = 1 Then
                Continue For
            End If
            'tax rateをキーに合計行を探す
            drTaxKei = dtTaxInput.Rows.Find(New Object() {gudtMeisai(intLop).decTAXRATE, 0})
            ' 戻しデータに合計行がなければ作成
            If drTaxKei Is Nothing Then
                ' Rows.Find needs the table's primary key to be (TaxRate, TaxNo). Every group row
                ' is created with TaxNo 0, so there is one row per rate, and the later additions
                ' assume STaxedAmount starts as a number.
                drTaxKei = dtTaxInput.NewRow
                drTaxKei("TaxRate") = gudtMeisai(intLop).decTAXRATE
                drTaxKei("TaxNo") = 0 '戻しデータはTaxNoが0なのでキーにする
                ' データテーブルに戻しデータ合計行を追加
                dtTaxInput.Rows.Add(drTaxKei)

            End If


            ' Lines with intHINKUBN2 above 0 take no share of the subtotal discount; their
            ' tax-kind 0 amount goes into the base in full.
            If gudtMeisai(intLop).intHINKUBN2 > 0 Then
                '商品区分２が「＞０」の行
                If gudtMeisai(intLop).intTAXKUBN = 0 Then
                    drTaxKei("STaxedAmount") = CDec(drTaxKei("STaxedAmount")) + gudtMeisai(intLop).decURKEN
                End If
            Else

                ' Each share is the discount times the line's share of dec売価計, floored by Int.
                ' Tax-kind 1 lines are weighted by decURKES and others by decURKEN. Example:
                ' discount 100, dec売価計 300 and a line amount of 100 give Int(33.33) = 33. A zero
                ' dec売価計 gives a share of 0 instead of dividing.
                If dec売価計 = 0 Then
                    decSVal_m = 0
                ElseIf gudtMeisai(intLop).intTAXKUBN = 1 Then
                    decSVal_m = Int(dec小計値引額 * gudtMeisai(intLop).decURKES / dec売価計)
                Else
                    decSVal_m = Int(dec小計値引額 * gudtMeisai(intLop).decURKEN / dec売価計)
                End If
                decUrkei += decSVal_m
                ' lastMr and lastDr remember the last line that took a share and its rate group,
                ' which is where any flooring remainder goes.
                lastMr = intLop
                lastDr = drTaxKei
                If gudtMeisai(intLop).intTAXKUBN = 0 Then
                    drTaxKei("STaxedAmount") = CDec(drTaxKei("STaxedAmount")) + (gudtMeisai(intLop).decURKEN - decSVal_m)
                End If
            End If
        Next intLop
        ' Example: three tax-kind 0 lines of 100 with discount 100 each take 33, so decUrkei is
        ' 99. The remaining 1 is taken off the last line's group base. No remainder is applied
        ' when that last line is tax-kind 1.
        If lastMr > 0 AndAlso gudtMeisai(lastMr).intTAXKUBN = 0 Then
            If lastDr IsNot Nothing Then
                lastDr("STaxedAmount") = CDec(lastDr("STaxedAmount")) - (dec小計値引額 - decUrkei)
            End If
        End If

        tax = New cls共通.mclsTAX

        ' ★100924
        For Each dr As DataRow In dtTaxInput.Rows
            Dim decTaxRate As Decimal = CType(dr("TaxRate"), Decimal)
            Dim decSTaxedAmount As Decimal = CType(dr("STaxedAmount"), Decimal)

            ' The tax for a group is the price with tax from mclsTAX, using the rounding mode in
            ' gint端数処理, minus the base, so rounding is applied once per rate rather than per line.
            Dim decTax As Decimal = tax.GetPriceWithTax(decSTaxedAmount _
                                                    , decTaxRate _
                                                    , 0 _
                                                    , gint端数処理) _
                                  - decSTaxedAmount
            decUrkeiZei += decTax
        Next

        ' 各行の消費税をdecUrkeiZeiに加算し、消費税の総数にする
        ' ***** 課税対象額、消費税の総数にする
        Return decUrkeiZei


    End Function

    '   画面項目での伝票Key変更チェック ------------------------------------------
    '   戻り値: Boolean  True  = キー変更
    '                    False = 同一キー

    Private Function ChangeKeyValue() As Boolean

        ' Returns False only when the six fields compared (store, lngCCD, register, slip date,
        ' category and slip number) all equal mudtReadKey, which sub表示_1伝票 records after a slip is
        ' shown.
        ChangeKeyValue = True
        With gobjURTZ.mudtKey
            If .intTENPO = mudtReadKey.intTENPO _
            AndAlso .lngCCD = mudtReadKey.lngCCD _
            AndAlso .intREGNO = mudtReadKey.intREGNO _
            AndAlso .intDDATE = mudtReadKey.intDDATE _
            AndAlso .intKUBN = mudtReadKey.intKUBN _
            AndAlso .intDENP = mudtReadKey.intDENP Then
                ChangeKeyValue = False
            End If
        End With

    End Function
    '   商品マスタのチェック(定番区分>0 の時)  -----------------------------------
    '   戻り値: 0     = 正常
    '           0以外 = 行
    '   備 考( 商品分の一括チェックの為、店舗・部門は変更後ですがOKとする )
    Private Function Check_JanBumon() As Integer

        Dim blnRc As Boolean
        Dim intLoop As Integer
        Dim intTENPO As Integer

        ' Returns 0 when every non-deleted line passes, otherwise the line number of the first
        ' failing line. The store comes from txtTenpo, so an edited store is used for the lookups.
        Check_JanBumon = 0
        'キー項目は見ない
        intTENPO = fncCheck_CInt(txtTenpo.Text)

        ' Both arrays are reset to a single slot, and every lookup below reuses slot 0 as its
        ' input and output.
        ReDim gobjSYOHN.mudtSYOHN(0)
        ReDim gobjBumon.mudtBUMON(0)

        For intLoop = 1 To mrsMeisai.RowCount - 1
            With gudtMeisai(intLoop)
                '削除行は見ない
                If .intchkDelete = 0 Then
                    ' A line with a positive JAN must exist in the product master and have a zero
                    ' mintDELDATE.
                    If 0 < .lngJAN Then
                        gobjSYOHN.mudtSYOHN(0).mintKAISYA = gintIni会社
                        gobjSYOHN.mudtSYOHN(0).mintTENPO = intTENPO
                        gobjSYOHN.mudtSYOHN(0).mlngCD = .lngJAN
                        '商品マスタ存在チェック
                        blnRc = gobjSYOHN.fnc商品_get()
                        If blnRc = True Then
                            '在庫、中止商品もＯＫとする
                            If gobjSYOHN.mudtSYOHN(0).mintDELDATE <> 0 Then
                                blnRc = False
                            End If
                        End If
                    Else
                        ' A line with no positive JAN skips the product check but still goes on to
                        ' the department check.
                        blnRc = True
                    End If
                    If blnRc = True Then
                        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
                        gobjBumon.mudtBUMON(0).mintCD = .intBUMON
                        '部門マスタ存在チェック
                        blnRc = gobjBumon.fnc部門_get()
                    End If
                    ' A failing department lookup also stops the scan here.
                    If blnRc = False Then
                        Check_JanBumon = intLoop
                        Exit Function
                    End If
                End If
            End With
        Next

    End Function
    '   売価計、粗利額、粗利率を再計算する  ---------------------------------------
    '   備 考( 値引き額の按分の後に呼ぶ )
    Private Sub ReSetBara()

        '小計毎の値引き額の合計
        Dim intLoop As Integer
        ' For each non-deleted item line with nonzero quantity, compares the line amounts with the
        ' totals of its entries in gobjURTZ.mudtMB and spreads the difference over those entries
        ' as discounts.
        Dim decNEBIKI As Decimal
        Dim decNEBIKIS As Decimal
        Dim decBaraKEI As Decimal
        Dim decBaraKEIS As Decimal
        Dim decURkenKEI As Decimal = 0
        Dim decURkesKEI As Decimal = 0
        Dim intSetIdx As Integer = 0
        Dim decWork As Decimal = 0
        Dim udtMB As clsURTZ.ClsURTZ.Data_M


        For intLoop = 1 To mrsMeisai.RowCount - 1
            'コメント行は見ない
            With gudtMeisai(intLoop)
                If .intMKUBN = 1 AndAlso .intchkDelete = 0 AndAlso .decKOSU <> 0 Then
                    '各現品の再設定    売価、按分率、値引き額再計算
                    '１行の現品が複数の時
                    decBaraKEI = 0
                    decBaraKEIS = 0

                    ' The totals include mudtMB entry 0 when its intLine matches.
                    For i As Integer = 0 To gobjURTZ.mudtMB.Length - 1
                        If .intLine = gobjURTZ.mudtMB(i).intLine Then
                            decBaraKEI += gobjURTZ.mudtMB(i).decURKEN
                            decBaraKEIS += gobjURTZ.mudtMB(i).decURKES
                        End If
                    Next

                    '鑑賞の増減数
                    decNEBIKI = decBaraKEI - .decURKEN
                    decNEBIKIS = decBaraKEIS - .decURKES

                    ' A line whose amounts already equal its entry totals is left untouched.
                    If decNEBIKI = 0 And decNEBIKIS = 0 Then Continue For
                    '按分済みの値引き額
                    decURkenKEI = 0
                    decURkesKEI = 0
                    decWork = 0
                    intSetIdx = 0

                    ' The spread starts at entry 1, so entry 0 takes part only through the totals
                    ' above and, possibly, the remainder below.
                    For i As Integer = 1 To gobjURTZ.mudtMB.Length - 1
                        If .intLine = gobjURTZ.mudtMB(i).intLine Then
                            udtMB = gobjURTZ.mudtMB(i)
                            With udtMB
                                '値引き内税
                                If decNEBIKI <> 0 AndAlso decBaraKEI <> 0 Then
                                    ' Example: entries of 200 and 100 (decBaraKEI 300) under a
                                    ' line amount of 200 give decNEBIKI 100 and shares Int(66.67)
                                    ' = 66 and Int(33.33) = 33. That leaves 1 for the remainder
                                    ' step.
                                    .decNEBK = Int(decNEBIKI * .decURKEN / decBaraKEI)
                                    .decURKEN -= .decNEBK
                                    .intNKUBN = 1
                                    decURkenKEI += .decNEBK
                                End If
                                '値引き外税
                                If decNEBIKIS <> 0 AndAlso decBaraKEIS <> 0 Then
                                    .decNEBKS = Int(decNEBIKIS * .decURKES / decBaraKEIS)
                                    .decURKES -= .decNEBKS
                                    .intNKUBN = 1
                                    decURkesKEI += .decNEBKS
                                End If
                                ' The changed entry is written back into mudtMB before the loop
                                ' moves on.
                                gobjURTZ.mudtMB(i) = udtMB

                                '新
                                If decWork < .decURKES Then
                                    decWork = .decURKES
                                    intSetIdx = i
                                End If

                            End With
                        End If
                    Next
                    ' Adding the remainder makes the spread discounts total exactly decNEBIKI.
                    If decURkenKEI <> decNEBIKI Then
                        '按分の端数を売価の最も大きい現品で調整する
                        With gobjURTZ.mudtMB(intSetIdx)
                            ' The same entry takes the remainders of both the tax-kind 1 and
                            ' tax-kind 0 spreads.
                            .decNEBK += decNEBIKI - decURkenKEI
                            .decURKEN -= decNEBIKI - decURkenKEI
                        End With
                    End If
                    If decURkesKEI <> decNEBIKIS Then
                        '按分の端数を売価の最も大きい現品で調整する
                        With gobjURTZ.mudtMB(intSetIdx)
                            .decNEBKS += decNEBIKIS - decURkesKEI
                            .decURKES -= decNEBIKIS - decURkesKEI
                        End With
                    End If
                End If
            End With
        Next
    End Sub

    '   表示  -------------------------------------------------------------------
    '   戻り値: True  = 正常終了(Falseの時、表示無しで終了)
    Private Function fncGet_1伝票() As Boolean

        ' A negative count means the key check failed and zero means no such slip; either case
        ' shows a warning and returns False without fetching. Any positive count goes on to
        ' FncURTZ_DATA_Get.
        Dim strMsg As String = ""
        Dim intCnt As Integer
        fncGet_1伝票 = False
        intCnt = fncGetDenpCount(True)
        If intCnt < 0 Then
            strMsg = "伝票番号のチェック エラー。"
        End If
        If intCnt = 0 Then
            strMsg = "この売上伝票はありません。"
        End If
        If strMsg <> "" Then
            strMsg &= vbCrLf & "処理を中止します"
            System.Windows.Forms.MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Function
        End If
        'データの検索
        fncGet_1伝票 = gobjURTZ.FncURTZ_DATA_Get()

    End Function

    Private Sub sub表示_1伝票()


        ' Shows the slip fetched by fncGet_1伝票. It rebuilds the line buffers, links order lines,
        ' shows the total row and sets up controls for the current mode. It then stores the key in
        ' mudtReadKey for ChangeKeyValue.
        gintReadMax = gobjURTZ.mintM_Raed_Max
        ' ReDim discards earlier contents, and the buffers get five spare slots beyond the lines
        ' read. The CopyTo below starts at slot 0 and needs mudtM to fit within that length.
        ReDim gudtMeisai(gintReadMax + 5)
        ReDim gudtMeisaiMemo(gintReadMax + 5)
        'ヘッダ部表示
        gobjURTZ.mudtM.CopyTo(gudtMeisai, 0)

        sub表示HeddaKey(gobjURTZ.mudtKey, gobjURTZ.mudtT(1))
        Dim intIdx As Integer
        Dim intMemoIdx As Integer
        If gudtMeisai(1).JYTZM_S_DATE <> 0 Then
            gobjJYTZM.mintKaisya = gintIni会社
            With gobjJYTZM
                .mudtKey.intKAISYA = gintIni会社
                .mudtKey.intS_DATE = gudtMeisai(1).JYTZM_S_DATE
                .mudtKey.intTENPO = gudtMeisai(1).JYTZM_TENPO
                .mudtKey.intSEQ = gudtMeisai(1).JYTZM_SEQ
                txt受注SEQ.Text = CStr(.mudtKey.intSEQ)
            End With
            If gobjJYTZM.FncJYTZM_DATA_Get_Main() Then
                For intIdx = 1 To gobjURTZ.mintM_Raed_Max
                    For intMemoIdx = 1 To gobjJYTZM.mintM_Raed_Max
                        If gudtMeisai(intIdx).JYTZM_GYO = gobjJYTZM.mudtM(intMemoIdx).intGYO Then
                            gudtMeisaiMemo(intIdx).JytzmKey = gobjJYTZM.mudtKey
                            gudtMeisaiMemo(intIdx).JytzmM = gobjJYTZM.mudtM(intMemoIdx)
                            gudtMeisaiMemo(intIdx).JYTZM_KOSU = gobjJYTZM.mudtM(intMemoIdx).decKOSU
                            ' The order's delivered quantity is stored minus this slip's own
                            ' quantity for the line.
                            gudtMeisaiMemo(intIdx).JYTZM_DEKOSU = gobjJYTZM.mudtM(intMemoIdx).decDEKOSU - gudtMeisai(intIdx).decKOSU
                            Exit For
                        End If
                    Next
                Next
            End If
        End If
        '明細部表示
        subDisp_MrsGrid(gobjURTZ.mudtKey.intTENPO, gintReadMax)

        '合計行をサーチ
        For intIdx = 1 To gobjURTZ.mudtT.Length - 1
            ' The total row is the first entry from index 1 with intDKUBN 0; intIdx keeps that
            ' index after Exit For.
            If gobjURTZ.mudtT(intIdx).intDKUBN = 0 Then
                Exit For
            End If
        Next

        '合計行の表示
        With gobjURTZ.mudtT(intIdx)
            lblTkosu.Text = Format(.DecDATA2, "##,###,###,##0")

            ' The net figure is DecDATA3 minus DecDATA10 minus DecDATA6. Example: 1100, 100 and 50
            ' display as 950. The two discount labels show their values negated.
            lblTURkei.Text = Format((.DecDATA3 - .DecDATA10) - (.DecDATA6), "##,###,###,##0")
            lblTtax.Text = Format(.DecDATA10, "##,###,###,##0")

            lblTotal.Text = Format(.DecDATA3, "##,###,###,##0")
            lblTNebiki.Text = Format((-1) * (.DecDATA4 - .DecDATA6), "##,###,###,##0")
            txt小計値引.Text = Format((-1) * (.DecDATA6), "##,###,###,##0")
            ' DecDATA13 is converted to Boolean, so any nonzero value checks the box.
            chkPrint.Checked = CType(.DecDATA13, Boolean)               '###2009/05/27
            gint小計値引区分 = CInt(.DecDATA5)
        End With

        subTotal_Mrs(True)

        ' The list is rebuilt from entries with intDKUBN above 20, excluding 101.
        glstData_T28.Clear()
        Dim udtx As clsURTZ.ClsURTZ.Data_T
        '付加金額行の表示
        For Each udtx In gobjURTZ.mudtT
            If udtx.intDKUBN > 20 AndAlso udtx.intDKUBN <> 101 Then
                glstData_T28.Add(udtx)
            End If
        Next

        '処理区分に感金するファンクションキーとコントロール選択
        sub処理区分Fkey設定(genmMode)
        With Me
            .txt受注SEQ.Enabled = False
            .cboKUBUN.Enabled = False
            .txtTenpo.Enabled = False
            .cboTenpo.Enabled = False               '###2009/05/27

            ' In other modes the customer box stays as it was unless gblnUpdateHedda is False.
            If genmMode = 処理Mode.削除 Or gblnUpdateHedda = False Then
                .txt顧客.Enabled = False
            End If
            .txtDDate.Enabled = False
            .txtDenp.Enabled = False
            .txtRegi.Enabled = False

            .txt小計値引.Enabled = True

        End With

        '更新時対応
        mudtReadKey = gobjURTZ.mudtKey

        '変更の時
        If genmMode = 処理Mode.変更 Then
            ' In change mode the stored print setting overrides the slip's own flag, and the box
            ' can be checked only while it is visible.
            chkPrint.Checked = CType(gudt項目Data(KeyCtrl.納品書印刷).strNewSet, Boolean) And chkPrint.Visible
            mrsMeisai.Focus()

            '削除の時
        ElseIf genmMode = 処理Mode.削除 Then
            'FP-->Pless
            CntFP.mcntFPstrMsg = " F12実行で、この伝票を削除します。"
            ' Delete mode shows the prompt on the function-key bar and moves focus to key 12.
            CntFP.cntsubFP_Disp(5)
            CntFP.cntsubFP_Focus(12)
        End If

    End Sub

    '   検索 ---------------------------------------------------------------------
    '   戻り値: True = 選択される
    Private Function fnc検索_FrmDENP_GET(ByRef jytzKey As DenpKey) As Boolean

        ' Opens the slip search dialog filtered by company, category and store, limited to rows
        ' with UDATE 0. The dialog number is 87 in new mode and 35 otherwise. On a selection it
        ' fills either the order key or the slip key boxes and returns True.
        fnc検索_FrmDENP_GET = False
        With mobjDENP_Get
            .mcnnMate = gobjCommDB.mcnnMate
            .gintInMode = 1
            .gintInDenpNo = CInt(IIf(genmMode = 処理Mode.新規, 87, 35))
            .gintInIKaisya = gintIni会社
            .gstrInWhere = " and A.UDATE = 0 "
            .gintIn区分 = cboKUBUN.SelectedIndex + 1
            .gintIn処理日付 = 0
            .gintIn伝票日付 = 0
            .gintIn店舗 = fncCheck_CInt(txtTenpo.Text)
            .glngIn担当者 = 0
            .gintIn伝票番号 = 0
            .glngIn顧客 = 0
        End With
        mobjDENP_Get.ShowDialog()
        Refresh()
        If mobjDENP_Get.gblnOutFlag = True Then
            With mobjDENP_Get
                ' Only new mode assigns jytzKey. In other modes the caller's key is left as
                ' passed, and the selected slip key goes into the text boxes instead.
                If genmMode = 処理Mode.新規 Then
                    jytzKey = New DenpKey

                    '受注伝票の区分="1"の時、定番区分をセット！
                    cboKUBUN.SelectedIndex = .gintOut区分 - 1
                    txt受注SEQ.Text = CStr(.gintOut連番)
                    jytzKey.s_date = .gintOut処理日付
                    jytzKey.tenpo = .gintOut店舗
                    jytzKey.seq = .gintOut連番

                Else
                    cboKUBUN.SelectedIndex = .gintOut区分 - 1
                    txtDDate.Text = Format(.gintOut伝票日付, "0000/00/00")
                    txtTenpo.Text = CStr(.gintOut店舗)
                    txtDenp.Text = CStr(.gintOut伝票番号)
                    txt顧客.Text = CStr(.glngOut顧客)
                    txtRegi.Text = CStr(.gintOutレジ番号)
                End If
            End With
            fnc検索_FrmDENP_GET = True
        End If

    End Function

    '   マスタ検索画面の起動  (戻り -1=ｷｬﾝｾﾙ / マスタコード) ---------------------
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer _
                                      , Optional ByVal lblNM As Label = Nothing _
                                       ) As Long

        ' Returns -1 when the dialog is cancelled, otherwise the chosen code. The sign of
        ' intMaster controls only the handling after selection.
        fnc検索ByMasterGet = -1
        With gFrmMs_Get
            ' The dialog object keeps its fields between calls, so both search conditions are
            ' cleared first.
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            ' The dialog receives the absolute value, so -14 opens master 14, while the Select
            ' Case below still sees -14.
            If intMaster < 0 Then
                .mintInMaster = intMaster * -1
            Else
                .mintInMaster = intMaster
            End If
            .mintInKaisya = gintIni会社

            Select Case .mintInMaster
                Case 3
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "店舗:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999
                Case 5
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "分類:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999

                Case 8
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "仕入先:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999999

                Case 13
                    .mblnInCond1_Flag = False
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999999999
                    .mstrInCond1_Name = "客層:"
                    .mintInMasterSub = 20

                Case 22 : .mblnInCond1_Flag = False
            End Select
            ' The dialog is heightened only when a search condition is shown.
            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then
                    .Height = 525
                End If
            End If
        End With

        ' mblnChk_Cancel is True only while the dialog is open.
        mblnChk_Cancel = True
        gFrmMs_Get.ShowDialog()
        mblnChk_Cancel = False
        With gFrmMs_Get
            If .mblnOutFlag = True Then
                Select Case intMaster
                    ' For -14 the code goes into slot 8 of CntHP and the staff lookup runs. Master
                    ' 5 changes no field and does not move focus.
                    Case -14
                        CntHP.mcntHP_NAME(8) = CStr(.mlngOutCD)
                        subTANTO_Get(True)
                    Case 5
                    Case 22 : txt顧客.Text = Format(.mlngOutCD, "0")
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Case Else
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select
                fnc検索ByMasterGet = .mlngOutCD
                ' The optional label receives the selected name with trailing spaces removed.
                If lblNM Is Nothing = False Then
                    lblNM.Text = .mstrOutNM.TrimEnd
                End If
            End If
        End With

        Return fnc検索ByMasterGet

    End Function

    ''' <summary>
    ''' 伝票のすべてのタイプを集計します。
    ''' </summary>
    ''' <param name="blnFullKey">センタープログラムの顧客キーに変換しないフルキー検索の時Trueにしてください<br/>
    ''' 値を省略すると、センタープログラムの顧客キーに変換してから検索するのデフォルト動作をします</param>
    Private Function fncGetDenpCount(Optional ByVal blnFullKey As Boolean = False) As Integer
        ' Fills gobjURTZ.mudtKey from the screen and returns the check result, where a negative
        ' value means an error and zero means no match.
        gobjURTZ.mintKaisya = gintIni会社
        With gobjURTZ
            .mudtKey.intKAISYA = gintIni会社
            ' intS_DATE and intDDATE are both taken from txtDDate.
            .mudtKey.intS_DATE = fncCheck_CInt(txtDDate.Text)
            .mudtKey.intTENPO = fncCheck_CInt(txtTenpo.Text)
            .mudtKey.intREGNO = fncCheck_CInt(txtRegi.Text)
            .mudtKey.intKUBN = cboKUBUN.SelectedIndex + 1

            gobjKmf.mintKaisya = gintIni会社
            ' A customer number found in the customer master is replaced by the master's mlngCD.
            ' An unknown number becomes 0, unless a full-key search keeps the typed value.
            If gobjKmf.fncGetByCCD(fncCheck_CLng(txt顧客.Text)) Then
                .mudtKey.lngKYAKU = gobjKmf.mudtKMF(0).mlngCD
            Else
                .mudtKey.lngKYAKU = 0
                If blnFullKey Then
                    .mudtKey.lngKYAKU = fncCheck_CLng(txt顧客.Text)
                End If
            End If

            .mudtKey.intDDATE = fncCheck_CInt(txtDDate.Text)
            .mudtKey.intDENP = fncCheck_CInt(txtDenp.Text)

            ' A full-key search is answered by CheckDenpByFullKey instead of FncURTZ_Check.
            If blnFullKey Then
                Return Me.CheckDenpByFullKey()
            End If
        End With
        Return gobjURTZ.FncURTZ_Check(False)
    End Function

End Class 'frmH0501YS
