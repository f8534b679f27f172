' Fills and recalculates detail rows of the multi-row grid mrsMeisai, keeping each grid row
' intMRow in step with slot intMRow + 1 of the gudtMeisai line array and the gudtMeisaiMemo side
' array. A row starts either from a JAN or from a department code alone. The JAN path uses the
' product master, the department master, the tax info and a price taken from the customer price
' table, the product rate table or the master. The department path builds a product record out of
' the department. Both paths store the tax info in gudtMeisaiMemo before calling
' subSet_MeisaiArray, which reads it back to fill the line record and its totals. Later edits of
' quantity, unit price or sale price recompute the totals in place, subDisp_MeisaiArray writes the
' line back to the cells, and every lookup replaces the one-element buffers of the shared
' gobjSYOHN and gobjBumon objects.
Option Explicit On

Imports GrapeCity.Win.MultiRow
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Extensibility
Partial Public Class frmH0501YS
    Inherits System.Windows.Forms.Form

#Region "クラス変数宣言"
#End Region

#Region "コントロール"
#End Region

#Region ""
    ''' <summary>
    ''' セルへ値設定（JAN）
    ''' </summary>
    ''' <param name="intMRow">マルチロー</param>
    ''' <param name="lngJan">セルへ設定値</param>
    ''' <returns>エラーメッセージ</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function fncCell_JAN(ByVal intMRow As Integer,
                                 ByVal lngJan As Long) As String

        ' Rate (sale price as a percent of list price), pre-tax sale unit price and tax-included
        ' sale unit price; one of the pricing branches below decides all three, and they are
        ' written to the line record at the end.
        Dim decRITU As Decimal
        Dim decURKIN As Decimal
        Dim decURKINS As Decimal

        Dim strMsg As String = ""

        Dim intTENPO As Integer     '店舗
        Dim intDATE As Integer      '作成日付

        Dim decWaribiki As Decimal  '割引計算用

        ' The shop code keys the product and customer price lookups, and the creation date is
        ' passed to GetTaxInfo with each tax number.
        intTENPO = fncCheck_CInt(Me.txtTenpo.Text)      '店舗ｺｰﾄﾞ
        intDATE = fncCheck_CInt(Me.txtDDate.Text)       '作成日付

        '商品マスター検索
        gobjSYOHN.mudtSYOHN = New clsSYOHN.mclsSYOHN.Data(0) {}
        ' The product buffer is reset to a single record keyed by company, shop and JAN, which
        ' fnc商品_get fills when it finds the product.
        With gobjSYOHN.mudtSYOHN(0)
            .mintKAISYA = gintIni会社
            .mintTENPO = intTENPO
            .mlngCD = lngJan
        End With
        ' A product that is not found, or that has a non-zero deletion date, is rejected with the
        ' not-registered message before any cell of the row is written.
        If gobjSYOHN.fnc商品_get = True And gobjSYOHN.mudtSYOHN(0).mintDELDATE = 0 Then
        Else
            Return gstrMsg商品未登録
        End If

        '表示["JAN_NM"]
        Me.mrsMeisai(intMRow, "JAN_NM").Value = gobjSYOHN.mudtSYOHN(0).mstrNM

        '表示["バラセット(JAN)"]
        If gobjSYOHN.mudtSYOHN(0).mintSETKUB = 1 Then
            ' Set products (SETKUB 1) go through fncCheck_Bara; any message it returns stops the
            ' setup after the name has already been shown.
            strMsg = fncCheck_Bara(intTENPO, lngJan)
            If strMsg <> "" Then Return strMsg
        End If

        '部門より取得した課税区分不一致の確認
        Dim udtTAXFrom1 As clsTAXMF.TaxInfo
        ' TaxInfo1 supplies the rate used for prices and the tax label, TaxInfoD is stored as the
        ' line's second tax number and rate, and TaxInfo2 is only carried in the memo.
        Dim udtTAXFrom2 As clsTAXMF.TaxInfo
        Dim udtTAXFromD As clsTAXMF.TaxInfo

        '部門マスター検索
        gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
        ' The department is looked up from the product's department code; its code and name are
        ' shown, and a missing department ends the setup.
        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
        gobjBumon.mudtBUMON(0).mintCD = gobjSYOHN.mudtSYOHN(0).mintBUMON

        If gobjBumon.fnc部門_get = True Then
            '表示["部門コード"]
            Me.mrsMeisai(intMRow, "BUMON").Value = gobjBumon.mudtBUMON(0).mintCD
            '表示["部門名"]
            Me.mrsMeisai(intMRow, "BUMON_NM").Value = gobjBumon.mudtBUMON(0).mstrNM
        Else
            Return gstrMsg部門未登録
        End If

        'Hidden[部門コード]
        'Hidden[大中分類]

        'Hidden["原価処理区分"]
        mrsMeisai(intMRow, "WARIBIKI").Value = 0

        ' Kind 9 on the product means the tax kind comes from the department; the product record
        ' is changed in place, as is HINKUBN2 just below, so later steps and the copy stored in
        ' gudtMeisaiMemo see the department values.
        If gobjSYOHN.mudtSYOHN(0).mintURITAX = 9 Then
            'マスターが9(部門)の場合
            gobjSYOHN.mudtSYOHN(0).mintURITAX = gobjBumon.mudtBUMON(0).mintURITAX
        End If

        'Hidden[販売区分2]
        gobjSYOHN.mudtSYOHN(0).mintHINKUBN2 = gobjBumon.mudtBUMON(0).mintNKUBN2

        '税率取得
        udtTAXFrom1 = gobjTaxmf.GetTaxInfo(gobjSYOHN.mudtSYOHN(0).EffectiveTaxNo1, intDATE)
        udtTAXFrom2 = gobjTaxmf.GetTaxInfo(gobjSYOHN.mudtSYOHN(0).EffectiveTaxNo2, intDATE)
        udtTAXFromD = gobjTaxmf.GetTaxInfo(gobjSYOHN.mudtSYOHN(0).EffectiveTaxNoD, intDATE)
        ' TaxInfo2 is not checked, so a product may lack a second tax number, while TaxInfo1 and
        ' TaxInfoD must both resolve for the creation date.
        If udtTAXFrom1 Is Nothing OrElse udtTAXFromD Is Nothing Then
            Return "税率の取得失敗"
        End If

        ' Only kinds 0, 1 and 2 pass; after a kind 9 substitution this also rejects a department
        ' whose own kind is outside that range.
        Select Case gobjSYOHN.mudtSYOHN(0).mintURITAX
            Case 0, 1, 2
                '表示["課税区分"]
                Me.mrsMeisai(intMRow, "TAX").Value = fncGetTaxName(gobjSYOHN.mudtSYOHN(0).mintURITAX, udtTAXFrom1.RITU)
            Case Else
                Return "税区分 不正"
        End Select

        Dim lngKYAKU_CD As Long '顧客コード
        ' A customer code above zero tries the customer price table first; zero or an unreadable
        ' code goes straight to the master prices.
        lngKYAKU_CD = fncCheck_CLng(Me.txt顧客.Text)

        '掛率
        decRITU = 0
        '単価マスター検索
        If lngKYAKU_CD > 0 Then
            Dim lstTanka As List(Of clsTANKA.mclsTANKA.DataM)
            ' Only the first matching row is used if the query returns several.
            lstTanka = gobjCommDB.QueryStructure(Of clsTANKA.mclsTANKA.DataM)(String.Format("select * from tanka where kaisya={0} and tenpo={1} and kyaku={2} and jan={3}", gintIni会社, intTENPO, lngKYAKU_CD, lngJan))
            If lstTanka.Count > 0 Then
                With lstTanka(0)

                    ' BTanka1 is taken as the pre-tax sale price. Rate example: price 800 and list
                    ' price 1000 give 800 * 100 / 1000 = 80; for kind 1 the tax-included price is
                    ' divided instead, and a list price of zero leaves the rate at 0.
                    decURKIN = .mdecBTanka1

                    Dim objTAX_U As New cls共通.mclsTAX
                    ' The customer price is taken as pre-tax, and the tax-included price is worked
                    ' out from it; a tax-exempt item (kind 2) keeps the same price.
                    decURKINS = objTAX_U.GetPriceWithTax(decURKIN, udtTAXFrom1.RITU, 0, gint端数処理)
                    If gobjSYOHN.mudtSYOHN(0).mintURITAX = 2 Then decURKINS = decURKIN

                    With gobjSYOHN.mudtSYOHN(0)
                        If .mdecTEIKA <> 0 Then
                            Select Case .mintURITAX
                                Case 1
                                    decRITU = decURKINS * 100 / .mdecTEIKA
                                Case Else
                                    decRITU = decURKIN * 100 / .mdecTEIKA
                            End Select
                        End If
                    End With
                End With
            Else
                ' Without a customer price the product rate table is tried, keyed by JAN and
                ' gintBKKUBN; a gintBKKUBN of zero skips it, because AndAlso then never calls
                ' fnc商品掛率_get.
                gobjSyRitu.mudtSYRITU = New clsSYRITU.mclsSYRITU.Data(0) {}
                With gobjSyRitu.mudtSYRITU(0)
                    .mintKAISYA = gintIni会社
                    .mlngMAIN = lngJan
                    .mlngSUB = gintBKKUBN
                End With

                If gintBKKUBN <> 0 AndAlso gobjSyRitu.fnc商品掛率_get() Then
                    ' The stored rate is applied to the list price and rounded to whole units with
                    ' gint端数処理. Example: list price 980 at rate 75 gives 735, which is the pre-tax
                    ' price for kind 0 (tax-included derived) and the tax-included price for kind
                    ' 1 (pre-tax derived).
                    decRITU = gobjSyRitu.mudtSYRITU(0).mdecRITU

                    With gobjSYOHN.mudtSYOHN(0)
                        '本体金額セット
                        Select Case .mintURITAX
                            Case 0  '内税
                                decURKIN = fncRound(.mdecTEIKA * decRITU / 100, 0, gint端数処理)

                                Dim objTAX_U As New cls共通.mclsTAX
                                decURKINS = objTAX_U.GetPriceWithTax(decURKIN, udtTAXFrom1.RITU, 0, gint端数処理)
                            Case 1  '外税
                                decURKINS = fncRound(.mdecTEIKA * decRITU / 100, 0, gint端数処理)

                                Dim objTAX_U As New cls共通.mclsTAX
                                decURKIN = objTAX_U.GetPriceWithoutTax(decURKINS, udtTAXFrom1.RITU, 0, gint端数処理)
                            Case 2  '非課税
                                decURKIN = fncRound(.mdecTEIKA * decRITU / 100, 0, gint端数処理)
                                decURKINS = decURKIN
                            Case Else
                                Return "税区分 不正"
                        End Select
                    End With
                Else
                    With gobjSYOHN.mudtSYOHN(0)
                        ' With no rate record the master sale prices are used and the rate is
                        ' worked back from them, the same way as for a customer price.
                        decURKIN = .mdecUKIN
                        decURKINS = .mdecUKINS
                        If .mdecTEIKA <> 0 Then
                            Select Case .mintURITAX
                                Case 1
                                    decRITU = decURKINS * 100 / .mdecTEIKA
                                Case Else
                                    decRITU = decURKIN * 100 / .mdecTEIKA
                            End Select
                        End If
                    End With

                End If
            End If
        Else
            With gobjSYOHN.mudtSYOHN(0)
                ' Without a customer the master prices are used unchanged and the rate is derived
                ' from them.
                decURKIN = .mdecUKIN
                decURKINS = .mdecUKINS
                If .mdecTEIKA <> 0 Then
                    Select Case .mintURITAX
                        Case 1
                            decRITU = decURKINS * 100 / .mdecTEIKA
                        Case Else
                            decRITU = decURKIN * 100 / .mdecTEIKA
                    End Select
                End If
            End With

        End If

        '表示["定価"]
        Me.mrsMeisai(intMRow, "TEIKA").Value = gobjSYOHN.mudtSYOHN(0).mdecTEIKA

        '２行分必要なので次の行にも同じデータをセット
        gudtMeisai(intMRow + 1).decRITU = decRITU         '掛率
        ' Grid row intMRow maps to slot intMRow + 1. These sale values must be stored before
        ' subSet_MeisaiArray, which multiplies decURKIN and decURKINS by the quantity but does not
        ' overwrite them.
        gudtMeisai(intMRow + 1).decURKIN = decURKIN       '売上単価
        gudtMeisai(intMRow + 1).decURKINS = decURKINS     '売上単価（税込）

        ' The memo must hold the product and tax infos before subSet_MeisaiArray runs, because it
        ' reads TaxInfo1 and TaxInfoD from this slot for the tax numbers and rates.
        gudtMeisaiMemo(intMRow + 1).syohn = gobjSYOHN.mudtSYOHN(0)
        gudtMeisaiMemo(intMRow + 1).TaxInfo1 = udtTAXFrom1
        gudtMeisaiMemo(intMRow + 1).TaxInfo2 = udtTAXFrom2
        gudtMeisaiMemo(intMRow + 1).TaxInfoD = udtTAXFromD
        '税区分の違う商品が追加される不具合対応

        Call subSet_MeisaiArray(intMRow, gobjSYOHN.mudtSYOHN(0))

        'セル無効設定
        If (gudtMeisai(intMRow + 1).decUKIN = 0 Or gudtMeisai(intMRow + 1).decUKINS = 0) Then
            ' If either master unit price is zero, the unit price cell is made selectable so a
            ' price can be keyed; otherwise it is locked.
            mrsMeisai(intMRow, "HKIN").Selectable = True
        Else
            If mrsMeisai(intMRow, "HKIN").Selectable = True Then
                mrsMeisai(intMRow, "HKIN").Selectable = False
            End If
        End If
        '値引き率
        With gudtMeisai(intMRow + 1)
            ' The discount percent uses the tax-included totals for kind 1 and the pre-tax totals
            ' otherwise. Example: discount 200 on a list total of 1000 gives 20. Convert.ToInt32
            ' rounds half to even, so 12.5 shows as 12; a zero total leaves the 0 set earlier.
            If .intTAXKUBN = 1 Then
                If 0 <> .decUKEIS Then
                    decWaribiki = .decNEBKS * 100 / .decUKEIS
                    mrsMeisai(intMRow, "WARIBIKI").Value = Convert.ToInt32(decWaribiki)
                End If
            Else
                If 0 <> .decUKEI Then
                    decWaribiki = .decNEBK * 100 / .decUKEI
                    mrsMeisai(intMRow, "WARIBIKI").Value = Convert.ToInt32(decWaribiki)
                End If
            End If
        End With


        ' An empty string means success; every failure path above returns its message instead of
        ' showing it.
        Return ""

    End Function
#End Region

#Region ""
    ''' <summary>
    ''' セルへ値設定（DoubleClick_部門）
    ''' </summary>
    ''' <param name="intMRow">マルチロー</param>
    ''' <param name="intBUMON">セルへ設定値</param>
    ''' <returns>エラーメッセージ</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function fncSet_CellBUMON(ByVal intMRow As Integer, _
                                      ByVal intBUMON As Integer) As Boolean


        Dim blnFind As Boolean
        Dim strMsg As String = ""
        Dim intDATE As Integer          '作成日付

        ' Only the department is looked up here, and the tax infos come from the department's own
        ' tax numbers for the creation date.
        intDATE = fncCheck_CInt(Me.txtDDate.Text)       '作成日付

        Dim udtTAXFrom1 As clsTAXMF.TaxInfo = Nothing
        Dim udtTAXFrom2 As clsTAXMF.TaxInfo = Nothing
        Dim udtTAXFromD As clsTAXMF.TaxInfo = Nothing

        '部門マスター検索
        gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
        gobjBumon.mudtBUMON(0).mintCD = intBUMON

        blnFind = gobjBumon.fnc部門_get

        If blnFind = True Then
            '表示["部門名"]
            Me.mrsMeisai(intMRow, "BUMON_NM").Value = gobjBumon.mudtBUMON(0).mstrNM

            '税区分,税率取得
            udtTAXFrom1 = gobjTaxmf.GetTaxInfo(gobjBumon.mudtBUMON(0).EffectiveTaxNo1, intDATE)
            udtTAXFrom2 = gobjTaxmf.GetTaxInfo(gobjBumon.mudtBUMON(0).EffectiveTaxNo2, intDATE)
            udtTAXFromD = gobjTaxmf.GetTaxInfo(gobjBumon.mudtBUMON(0).EffectiveTaxNoD, intDATE)
            ' As in fncCell_JAN, TaxInfo1 and TaxInfoD must both resolve, while TaxInfo2 may be
            ' Nothing and is stored as it is.
            If udtTAXFrom1 Is Nothing OrElse udtTAXFromD Is Nothing Then
                strMsg = "税率の取得失敗"
            Else
                Select Case gobjBumon.mudtBUMON(0).mintURITAX
                    Case 0, 1, 2
                        '表示["課税区分"]
                        Me.mrsMeisai(intMRow, "TAX").Value = fncGetTaxName(gobjBumon.mudtBUMON(0).mintURITAX, udtTAXFrom1.RITU)
                    Case Else
                        strMsg = "税区分 不正"
                End Select
            End If
        Else
            strMsg = gstrMsg部門未登録
        End If

        ' Unlike fncCell_JAN, errors are shown here rather than returned, unless mblnChk_Cancel is
        ' set, and the caller only sees False.
        If strMsg <> "" Then
            If mblnChk_Cancel = False Then  '[ｷｬﾝｾﾙﾎﾞﾀﾝ]押下後 コメント表示をしない為 追加
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        End If


        '商品マスター検索
        gobjSYOHN.mudtSYOHN = New clsSYOHN.mclsSYOHN.Data(0) {}
        ' A fresh product record is built from the department alone: tax kind, department code,
        ' consignment kind, HINKUBN2 and the three tax numbers. Its JAN, list price and prices
        ' stay at their default values, and subSet_MeisaiArray copies them into the line.
        With gobjSYOHN.mudtSYOHN(0)
            '[課税区分]
            .mintURITAX = gobjBumon.mudtBUMON(0).mintURITAX

            .mintBUMON = gobjBumon.mudtBUMON(0).mintCD

            .mintITAK = gobjBumon.mudtBUMON(0).mintIKUBN
            .mintHINKUBN2 = gobjBumon.mudtBUMON(0).mintNKUBN2

            .EffectiveTaxNo1 = gobjBumon.mudtBUMON(0).EffectiveTaxNo1
            .EffectiveTaxNo2 = gobjBumon.mudtBUMON(0).EffectiveTaxNo2
            .EffectiveTaxNoD = gobjBumon.mudtBUMON(0).EffectiveTaxNoD

        End With

        ' The memo is filled before subSet_MeisaiArray for the same reason as in fncCell_JAN. The
        ' slot's decURKIN and decURKINS are not set here, so the totals use whatever sale prices
        ' the slot already holds.
        gudtMeisaiMemo(intMRow + 1).syohn = gobjSYOHN.mudtSYOHN(0)

        gudtMeisaiMemo(intMRow + 1).TaxInfo1 = udtTAXFrom1
        gudtMeisaiMemo(intMRow + 1).TaxInfo2 = udtTAXFrom2
        gudtMeisaiMemo(intMRow + 1).TaxInfoD = udtTAXFromD

        Call subSet_MeisaiArray(intMRow, gobjSYOHN.mudtSYOHN(0))


        ' True only when the department and its tax info were found; every earlier failure has
        ' already returned False.
        fncSet_CellBUMON = True

    End Function
#End Region

#Region ""
    ''' <summary>
    '''値変換（明細行）
    ''' </summary>
    ''' <param name="intMRow">マルチロー</param>
    ''' <param name="udtSYOHN">商品マスター</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub subSet_MeisaiArray(ByVal intMRow As Integer, ByVal udtSYOHN As clsSYOHN.mclsSYOHN.Data)

        Dim decKOSU As Decimal

        ' A quantity of zero is treated as one, so a row with no quantity yet still gets totals
        ' for a single piece.
        decKOSU = mrsMeisai(intMRow, "KOSU").Value
        If 0 = decKOSU Then
            decKOSU = 1
        End If
        ' Fills slot intMRow + 1 from the product record; the rate and sale prices are not set
        ' here and keep what the caller stored.
        With gudtMeisai(intMRow + 1)
            .intLine = intMRow + 1                    '明細行数
            .intMKUBN = udtSYOHN.mintSETKUB           'マスター区分
            .intBGYO = 0                              'バラセット行数
            .lngTANTO = Me.txtTanto.Text             '担当者ID

            .intSIIRE = udtSYOHN.mintSIIRE                '仕入先コード
            .intMAKER = udtSYOHN.mintMAKER           'メーカーコード
            .intBUMON = udtSYOHN.mintBUMON            '部門

            '--------------------------------------------------------------
            '値変換
            If .intGYO = 0 Then
                '初回データセット時
                .intKYKSU = 1              '客数
                ' These defaults apply only while intGYO is zero; this method never sets intGYO,
                ' so once it is non-zero, entering a JAN again keeps the existing counts and
                ' flags.
                .intMIX = 0                'MIX品
                .intTOKUBAI = 0            '特売品
                .intNKUBN = 0              '入数区分
                .intKYKSO1 = 0             '客数1
                .intZKOSIN = 0             '在庫数
            End If

            'マスター
            .lngJAN = udtSYOHN.mlngCD               'ＪＡＮ
            .intITAK = udtSYOHN.mintITAK              '委託区分
            .intTAXKUBN = udtSYOHN.mintURITAX           '課税区分
            .decTEIKA = udtSYOHN.mdecTEIKA      '定価　　　　　　'計算処理があるため、ここで可変数をセットする
            .decKOSU = decKOSU  '個数 　          '以降の処理で '1'の場合は計算に含めないため、ここでも数値は更新する
            .decDKIN = udtSYOHN.mdecDKIN      '原単価　'計算処理があるため、ここで可変数をセットする
            .decDKINS = udtSYOHN.mdecDKINS     '原単価（税込）
            ' The master unit prices replace any hand-keyed unit price, while the sale prices
            ' decURKIN and decURKINS are left alone.
            .decUKIN = udtSYOHN.mdecUKIN     '売上単価
            .decUKINS = udtSYOHN.mdecUKINS     '売上単価(税込)

            '計算
            .decDKEI = fncRound(.decDKIN * .decKOSU, 0, gintRound原価)      '原価計
            ' Cost and list totals are rounded to whole units with the cost and sales rounding
            ' settings; the sale totals are not rounded. The discount is the list total minus the
            ' sale total: list price 1000, sale price 800 and quantity 3 give 3000 - 2400 = 600.
            .decDKEIS = fncRound(.decDKINS * .decKOSU, 0, gintRound原価)    '原価計（税込）
            .decUKEI = fncRound(.decUKIN * .decKOSU, 0, gintRound売価)      '売価計
            .decUKEIS = fncRound(.decUKINS * .decKOSU, 0, gintRound売価)    '売価計(税込)
            .decURKEN = .decURKIN * .decKOSU        '売上原価
            .decURKES = .decURKINS * .decKOSU   '売上原価（税込）
            .decNEBK = .decUKEI - .decURKEN
            .decNEBKS = .decUKEIS - .decURKES

            '上記計算で設定していなかった項目の設定
            If genmMode = 処理Mode.新規 Then
                ' Apportionment amounts are cleared only in new-entry mode; in other modes the
                ' slot keeps its stored values.
                .decSKEIANBN = 0       '純計案分
                .decMIXANBN = 0        'MIX案分
                .decTAXANBN = 0        '税案分
            End If

            '顧客データがある場合
            .intKYKSO = fncCheck_CInt(Me.txt客層.Text)   '客層
            .intKIKAKCD1 = udtSYOHN.mintKIKAKCD1
            .intKIKAKCD2 = udtSYOHN.mintKIKAKCD2
            .intKIKAKCD3 = udtSYOHN.mintKIKAKCD3
            .intKIKAKCD4 = udtSYOHN.mintKIKAKCD4
            .intKIKAKCD5 = udtSYOHN.mintKIKAKCD5
            .intKIKAKCD6 = udtSYOHN.mintKIKAKCD6
            .intCLASS = udtSYOHN.mintCLASS
            .intHINKUBN2 = udtSYOHN.mintHINKUBN2

            '税率 to 数値
            .intTAXNO = gudtMeisaiMemo(intMRow + 1).TaxInfo1.CD     '税区分の違う商品が追加される不具合対応
            ' TaxInfo1 and TaxInfoD in the memo slot must not be Nothing here; both callers check
            ' them before getting this far.
            .intTAXNO_D = gudtMeisaiMemo(intMRow + 1).TaxInfoD.CD   '部門取消データ作成様

            '非課税用に対応
            If .intTAXKUBN = 2 Then
                ' Tax-exempt lines store zero rates even when the tax infos carry a rate, so later
                ' price conversions on the line use zero.
                .decTAXRATE = 0
                .decTAXRATE_D = 0
            Else
                .decTAXRATE = gudtMeisaiMemo(intMRow + 1).TaxInfo1.RITU
                .decTAXRATE_D = gudtMeisaiMemo(intMRow + 1).TaxInfoD.RITU
            End If

            .intTAXSWITCHFLAG = 0


        End With
    End Sub
#End Region

#Region "****  個数変換 セットされている明細の値（累計等をセット）  ****"
    ''' <summary>
    ''' 個数【変換】（明細行）
    ''' </summary>
    ''' <param name="intMRow">マルチロー</param>
    ''' <param name="decKOSU">個数</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub subSet_CellKOSU(ByVal intMRow As Integer, _
                                ByVal decKOSU As Decimal)     '個数
        Dim intLINE As Integer

        intLINE = intMRow + 1
        With gudtMeisai(intLINE)
            ' Only the quantity changes; the unit prices stay, and the totals and discounts are
            ' recomputed with the same rounding as subSet_MeisaiArray. Unlike that method, a zero
            ' quantity is kept and gives zero totals.
            .decKOSU = decKOSU       '個数

            .decDKEI = fncRound(.decDKIN * .decKOSU, 0, gintRound原価)
            .decDKEIS = fncRound(.decDKINS * .decKOSU, 0, gintRound原価)
            .decUKEI = fncRound(.decUKIN * .decKOSU, 0, gintRound売価)
            .decUKEIS = fncRound(.decUKINS * .decKOSU, 0, gintRound売価)
            .decURKEN = .decURKIN * .decKOSU        '売上原価
            .decURKES = .decURKINS * .decKOSU   '売上原価（税込）
            .decNEBK = .decUKEI - .decURKEN
            .decNEBKS = .decUKEIS - .decURKES

        End With
    End Sub
#End Region

#Region ""
    ''' <summary>
    ''' 変更処理（売単価）
    ''' </summary>
    ''' <param name="intMRow">マルチロー</param>
    ''' <param name="decUKIN_N">売上単価(入力値)</param>
    ''' <returns>変更有=True　変更無=False</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function fncCell_HKIN(ByVal intMRow As Integer, ByVal decUKIN_N As Decimal) As Boolean

        Dim intMCol As Integer
        Dim blnChange As Boolean = False
        Dim objTAX As cls共通.mclsTAX
        Dim strMsg As String

        intMCol = intMRow + 1

        ' The keyed value is read as pre-tax for kinds 0 and 2 and as tax-included for kind 1, and
        ' the other price is derived with the line's tax rate. Example: kind 1 with 1100 keyed
        ' stores 1100 as decUKINS and derives decUKIN with GetPriceWithoutTax.
        With gudtMeisai(intMCol)
            Select Case .intTAXKUBN
                Case 0  '内税
                    If .decUKIN <> decUKIN_N Then
                        blnChange = True
                        .decUKIN = decUKIN_N
                        objTAX = New cls共通.mclsTAX()
                        .decUKINS = objTAX.GetPriceWithTax(.decUKIN, .decTAXRATE, 0, gint端数処理)
                    End If
                Case 1  '外税
                    If .decUKINS <> decUKIN_N Then
                        blnChange = True
                        .decUKINS = decUKIN_N
                        objTAX = New cls共通.mclsTAX()
                        .decUKIN = objTAX.GetPriceWithoutTax(.decUKINS, .decTAXRATE, 0, gint端数処理)
                    End If
                Case 2  '非課税
                    If .decUKIN <> decUKIN_N Then
                        blnChange = True
                        .decUKIN = decUKIN_N
                        .decUKINS = decUKIN_N
                    End If
                Case Else
                    ' An unknown tax kind only shows a message; no price changes and False is
                    ' returned.
                    strMsg = "税区分データが不正です。  TAXKUBN = " & .intTAXKUBN.ToString
                    MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select

            ' A line with no sale price yet takes the unit price as its sale price, and its sale
            ' totals follow. This runs whether or not the unit price changed, but the discount is
            ' recomputed only on a change.
            If 0 = .decURKIN Then
                .decURKIN = .decUKIN
                .decURKINS = .decUKINS
                '計算項目も再計算
                .decURKEN = .decURKIN * .decKOSU  '売上原価
                .decURKES = .decURKINS * .decKOSU  '売上原価（税込）
            End If

            ' Totals are recomputed only when a price changed, and the return value reports
            ' whether it did.
            If blnChange = True Then
                .decUKEI = fncRound(.decUKIN * .decKOSU, 0, gintRound売価)
                .decUKEIS = fncRound(.decUKINS * .decKOSU, 0, gintRound売価)
                '計算項目も再計算
                .decNEBK = .decUKEI - .decURKEN
                .decNEBKS = .decUKEIS - .decURKES
            End If
        End With

        '戻り値
        fncCell_HKIN = blnChange

    End Function
#End Region

#Region ""
    ''' <summary>
    ''' 変更処理（売上原価）
    ''' </summary>
    ''' <param name="intMRow">マルチロー</param>
    ''' <param name="decURKIN_N">売上原価(入力値)</param>
    ''' <returns>変更有=True　変更無=False</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function fncCell_URKIN(ByVal intMRow As Integer, ByVal decURKIN_N As Decimal) As Boolean
        Dim intMCol As Integer
        Dim blnChange As Boolean = False
        Dim objTAX As cls共通.mclsTAX
        Dim strMsg As String

        intMCol = intMRow + 1

        With gudtMeisai(intMCol)
            ' Kinds 0 and 2 read the keyed sale price as pre-tax, kind 1 as tax-included. When it
            ' equals the unit price, the counterpart is copied from the unit price rather than
            ' recalculated, so the prices match exactly and no rounding gap turns into a discount.
            Select Case .intTAXKUBN
                Case 0  '内税
                    If .decURKIN <> decURKIN_N Then
                        blnChange = True

                        .decURKIN = decURKIN_N
                        If .decURKIN = .decUKIN Then
                            .decURKINS = .decUKINS
                        Else
                            objTAX = New cls共通.mclsTAX()
                            .decURKINS = objTAX.GetPriceWithTax(.decURKIN, .decTAXRATE, 0, gint端数処理)
                        End If
                    End If
                Case 1  '外税
                    If .decURKINS <> decURKIN_N Then
                        blnChange = True
                        .decURKINS = decURKIN_N
                        If .decURKINS = .decUKINS Then
                            .decURKIN = .decUKIN
                        Else
                            objTAX = New cls共通.mclsTAX()
                            .decURKIN = objTAX.GetPriceWithoutTax(.decURKINS, .decTAXRATE, 0, gint端数処理)
                        End If
                    End If
                Case 2  '非課税
                    If .decURKIN <> decURKIN_N Then
                        blnChange = True
                        .decURKIN = decURKIN_N
                        .decURKINS = decURKIN_N
                    End If
                Case Else
                    ' As in fncCell_HKIN, an unknown kind leaves the line unchanged and returns
                    ' False.
                    strMsg = "税区分データが不正です。  TAXKUBN = " & .intTAXKUBN.ToString
                    MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select

            ' On change the sale totals and discounts are recomputed and the list totals are kept.
            ' Example: list total 3000, new sale price 900 and quantity 3 give 2700 and a discount
            ' of 300.
            If blnChange = True Then

                '計算項目も再計算
                .decURKEN = .decURKIN * .decKOSU  '売上原価
                .decURKES = .decURKINS * .decKOSU  '売上原価（税込）
                .decNEBK = .decUKEI - .decURKEN
                .decNEBKS = .decUKEIS - .decURKES
            End If
        End With

        '戻り値
        fncCell_URKIN = blnChange

    End Function
#End Region

#Region "前行を引き継ぎ（明細行）"
    ''' <summary>
    ''' 前行を引き継ぎ（明細行）
    ''' </summary>
    ''' <param name="intMRow">マルチロー</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub subDisp_MeisaiArray(ByVal intMRow As Integer)

        ' Writes slot intMRow + 1 back to grid row intMRow; for kind 1 the price cells show
        ' tax-included values, for other kinds pre-tax ones.
        With gudtMeisai(intMRow + 1)

            '--ｾﾙ設定--
            If .intTAXKUBN = 1 Then
                mrsMeisai(intMRow, "HKIN").Value = .decUKINS          '売上単価(税込)
                mrsMeisai(intMRow, "URKIN").Value = .decURKINS       '売上原価(税込)
                mrsMeisai(intMRow, "NEBIKI").Value = .decNEBKS      '値引額(税込)
                mrsMeisai(intMRow, "URKEI").Value = .decURKES       '売上原価計(税込)
            Else
                mrsMeisai(intMRow, "HKIN").Value = .decUKIN       '売上単価 
                mrsMeisai(intMRow, "URKIN").Value = .decURKIN       '売上原価
                mrsMeisai(intMRow, "NEBIKI").Value = .decNEBK      '値引額
                mrsMeisai(intMRow, "URKEI").Value = .decURKEN       '売上原価計
            End If
            mrsMeisai(intMRow, "RITU").Value = .decRITU             '掛率
            mrsMeisai(intMRow, "KOSU").Value = .decKOSU        '個数
            mrsMeisai(intMRow, "BUMON").Value = .intBUMON            '部門
            mrsMeisai(intMRow, "JAN").Value = .lngJAN    'ＪＡＮ


            '----値引率項目、旧値設定----
            gudtMeisaiMemo(intMRow + 1).RituOld = mrsMeisai(intMRow, "RITU").Value            '掛率
            ' The rate and discount percent are read back from the cells after writing and kept in
            ' the memo as the old values; WARIBIKI is not written in this method, so it keeps what
            ' the cell already shows.
            gudtMeisaiMemo(intMRow + 1).WaribikiOld = mrsMeisai(intMRow, "WARIBIKI").Value    '値引率
        End With
    End Sub

#End Region
End Class
