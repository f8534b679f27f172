' Loads sales slip detail lines from gudtMeisai into the mrsMeisai grid, fills the slip header
' from a key and header record, totals the lines, and turns the edited form back into the gobjURTZ
' sales record. subDisp_MrsGrid resolves product, department and tax data for each line and stores
' it in gudtMeisaiMemo next to the line. subTotal_Mrs sums quantities, sales, markdowns and tax,
' and writes the subtotal-discount base into lbl小計値引対象額. fncMake売上Data reads that label back, so
' the totals must be recomputed first or the discount is spread over an outdated base. Grid row r
' always maps to gudtMeisai(r + 1), and the grid keeps one trailing row beyond the data lines,
' which the loops skip by stopping at RowCount - 2; sub表示HeddaKey also sets gint端数処理, the rounding
' mode subTotal_Mrs passes to the tax calculation.
Partial Public Class frmH0501YS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds grid rows from gudtMeisai(1..intReadMax), using tenpo for the product lookup.
    ''' Besides filling cells, it writes back into each line its spec codes, department product
    ''' class, tax numbers and rates, and the adjusted markdown and sales figures, so running it
    ''' twice on the same lines would subtract the subtotal and mix shares a second time.
    ''' </summary>
    Private Sub subDisp_MrsGrid(ByVal tenpo As Integer, ByVal intReadMax As Integer)

        Dim intLine As Integer
        Dim intRow As Integer
        Dim strTmp As String = ""
        Dim intDDate As Integer  '伝票日付
        ' Entries 1 and 2 hold the lookups for the two effective tax numbers and D the one for
        ' intTAXNO_D; Tmp is only used to swap 1 and 2.
        Dim udtTaxInfo1 As clsTAXMF.TaxInfo
        Dim udtTaxInfo2 As clsTAXMF.TaxInfo
        Dim udtTaxInfoD As clsTAXMF.TaxInfo
        Dim udtTaxInfoTmp As clsTAXMF.TaxInfo

        '2015/08/04以降税率は税率回数。通常品の場合の税率回数は１,２が設定されているが検索用の税率回数は１固定
        intDDate = fncCheck_CInt(txtDDate.Text)

        '行数設定
        mrsMeisai.RowCount = intReadMax + 1

        'Row データ表示 
        For intLine = 1 To intReadMax
            ' Grid rows are zero-based while gudtMeisai lines start at 1; the extra row added by
            ' RowCount is not filled here.
            intRow = intLine - 1
            With gudtMeisai(intLine)
                .intLine = intLine

                ' A positive JAN marks a product line; any other value is treated as a department
                ' sale.
                If 0 < .lngJAN Then

                    ' The product lookup uses a one-element request buffer: company, store and
                    ' code go into element 0, and fnc商品_get leaves its result in that same
                    ' element.
                    ReDim gobjSYOHN.mudtSYOHN(0)
                    gobjSYOHN.mudtSYOHN(0).mintKAISYA = gintIni会社 'K	INTEGER	会社コード	0 固定
                    gobjSYOHN.mudtSYOHN(0).mintTENPO = tenpo 'T	INTEGER	店舗コード	入力された店舗
                    gobjSYOHN.mudtSYOHN(0).mlngCD = .lngJAN

                    ' A product that is found but has a nonzero mintDELDATE is shown as
                    ' unregistered, and the line's spec codes are left unchanged.
                    If gobjSYOHN.fnc商品_get() And gobjSYOHN.mudtSYOHN(0).mintDELDATE = 0 Then
                        mrsMeisai(intRow, "JAN_NM").Value = gobjSYOHN.mudtSYOHN(0).mstrNM
                        .intKIKAKCD1 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD1
                        .intKIKAKCD2 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD2
                        .intKIKAKCD3 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD3
                        .intKIKAKCD4 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD4
                        .intKIKAKCD5 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD5
                        .intKIKAKCD6 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD6
                    Else
                        mrsMeisai(intRow, "JAN_NM").Value = gstrMsg商品未登録
                    End If
                    ' The department and HKIN cells are locked for every line with a JAN, whether
                    ' or not the product was found.
                    mrsMeisai(intRow, "BUMON").Selectable = False
                    mrsMeisai(intRow, "HKIN").Selectable = False
                Else
                    mrsMeisai(intRow, "JAN_NM").Value = gstrMsg部門扱い
                End If
                ' fncGetNM_MyTable returns the literal 未登録 for a code missing from gdtbBUMON, and
                ' that literal is replaced by the screen's own message.
                strTmp = fncGetNM_MyTable(gdtbBUMON, .intBUMON)
                If strTmp <> "未登録" Then
                    mrsMeisai(intRow, "BUMON_NM").Value = strTmp
                Else
                    mrsMeisai(intRow, "BUMON_NM").Value = gstrMsg部門未登録
                End If
                mrsMeisai(intRow, "JAN").Value = .lngJAN
                mrsMeisai(intRow, "BUMON").Value = .intBUMON
                mrsMeisai(intRow, "KOSU").Value = .decKOSU
                '☆部門品区分取得
                ReDim gobjBumon.mudtBUMON(0)
                gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
                gobjBumon.mudtBUMON(0).mintCD = .intBUMON
                ' If the department lookup fails, intHINKUBN2 keeps whatever value the line
                ' already had.
                If gobjBumon.fnc部門_get() Then
                    .intHINKUBN2 = gobjBumon.mudtBUMON(0).mintNKUBN2
                End If
                ' Department lines have no product record, so a product buffer is built from the
                ' department's tax, class and effective tax numbers; the tax steps below and
                ' gudtMeisaiMemo read gobjSYOHN.mudtSYOHN(0) in both cases.
                If .lngJAN = 0 Then
                    ReDim gobjSYOHN.mudtSYOHN(0)
                    With gobjSYOHN.mudtSYOHN(0)
                        .mintURITAX = gobjBumon.mudtBUMON(0).mintURITAX
                        .mintBUMON = gobjBumon.mudtBUMON(0).mintCD
                        .mintITAK = gobjBumon.mudtBUMON(0).mintIKUBN
                        .mintHINKUBN2 = gobjBumon.mudtBUMON(0).mintNKUBN2

                        .EffectiveTaxNo1 = gobjBumon.mudtBUMON(0).EffectiveTaxNo1
                        .EffectiveTaxNo2 = gobjBumon.mudtBUMON(0).EffectiveTaxNo2
                        .EffectiveTaxNoD = gobjBumon.mudtBUMON(0).EffectiveTaxNoD
                    End With
                End If

                '801に変換時に、ない可能性がある
                If .intTAXNO = 0 Then
                    ' A line with no stored tax number takes the first effective number and is
                    ' marked unswitched; the D number is likewise filled only when it is zero.
                    .intTAXNO = gobjSYOHN.mudtSYOHN(0).EffectiveTaxNo1
                    .intTAXSWITCHFLAG = 0 '税変換（通常品税率１、軽減税率品税率２）
                End If
                If .intTAXNO_D = 0 Then
                    .intTAXNO_D = gobjSYOHN.mudtSYOHN(0).EffectiveTaxNoD
                End If

                ' Tax numbers are resolved together with the slip date; entry 2 comes from the
                ' product's second effective number, not from the line.
                udtTaxInfo1 = gobjTaxmf.GetTaxInfo(.intTAXNO, intDDate)
                udtTaxInfo2 = gobjTaxmf.GetTaxInfo(gobjSYOHN.mudtSYOHN(0).EffectiveTaxNo2, intDDate)
                udtTaxInfoD = gobjTaxmf.GetTaxInfo(.intTAXNO_D, intDDate)
                '税変換
                If .intTAXSWITCHFLAG = 1 Then
                    ' With the switch flag set, TaxInfo1 becomes the lookup for EffectiveTaxNo2
                    ' and TaxInfo2 becomes the lookup for the line's intTAXNO, so the line rate
                    ' below comes from the second number.
                    udtTaxInfoTmp = udtTaxInfo1
                    udtTaxInfo1 = udtTaxInfo2
                    udtTaxInfo2 = udtTaxInfoTmp
                End If

                ' Tax kind 2 stores zero for both rates; every other kind takes entry 1 (after any
                ' swap) and entry D.
                If .intTAXKUBN = 2 Then
                    .decTAXRATE = 0
                    .decTAXRATE_D = 0
                Else
                    .decTAXRATE = udtTaxInfo1.RITU
                    .decTAXRATE_D = udtTaxInfoD.RITU
                End If

                mrsMeisai(intRow, "TAX").Value = fncGetTaxName(.intTAXKUBN, .decTAXRATE)

                mrsMeisai(intRow, "CATALOG").Value = .strSYCATA_NM
                mrsMeisai(intRow, "TEIKA").Value = .decTEIKA

                ' Index intRow + 1 equals intLine, so the memo stays aligned with gudtMeisai and
                ' keeps this line's product buffer and resolved tax entries.
                gudtMeisaiMemo(intRow + 1).syohn = gobjSYOHN.mudtSYOHN(0)

                gudtMeisaiMemo(intRow + 1).TaxInfo1 = udtTaxInfo1
                gudtMeisaiMemo(intRow + 1).TaxInfo2 = udtTaxInfo2
                gudtMeisaiMemo(intRow + 1).TaxInfoD = udtTaxInfoD
                gudtMeisaiMemo(intRow + 1).TaxSwitchFlag = (.intTAXSWITCHFLAG = 1)

                ' Kind 1 works on the S-suffixed amount fields and every other kind on the plain
                ' ones; both branches compute the same way.
                Dim decWARIBIKI As Decimal = 0
                If .intTAXKUBN = 1 Then
                    ' The subtotal-discount share and mix share are taken out of the markdown and
                    ' added back to the line total, e.g. NEBKS 300 with shares 100 and 50 becomes
                    ' 150, and URKES 1,000 becomes 1,150.
                    .decNEBKS = .decNEBKS - .decSKEIANBN - .decMIXANBN
                    .decURKES = .decURKES + .decSKEIANBN + .decMIXANBN

                    ' Unit price is recomputed only for a nonzero quantity; otherwise the stored
                    ' price stays.
                    If .decKOSU <> 0 Then
                        .decURKINS = .decURKES / .decKOSU
                    End If
                    ' Discount percent is 0 for zero quantity, 100 for a zero base, otherwise
                    ' markdown*100/base, e.g. 150 over 1,000 gives 15; Int then floors it for
                    ' display, so 12.7 shows 12.
                    If .decKOSU = 0 Then
                        decWARIBIKI = 0
                    ElseIf .decUKEIS = 0 Then
                        decWARIBIKI = 100
                    Else
                        decWARIBIKI = (.decNEBKS * 100) / .decUKEIS
                    End If

                    mrsMeisai(intRow, "WARIBIKI").Value = Int(decWARIBIKI)
                    mrsMeisai(intRow, "HKIN").Value = .decUKINS
                    mrsMeisai(intRow, "URKIN").Value = .decURKINS
                    mrsMeisai(intRow, "NEBIKI").Value = .decNEBKS
                    mrsMeisai(intRow, "URKEI").Value = .decURKES
                Else
                    ' Same adjustment as the kind 1 branch, applied to the plain fields.
                    .decNEBK = .decNEBK - .decSKEIANBN - .decMIXANBN
                    .decURKEN = .decURKEN + .decSKEIANBN + .decMIXANBN

                    If .decKOSU <> 0 Then
                        .decURKIN = .decURKEN / .decKOSU
                    End If
                    If .decKOSU = 0 Then
                        decWARIBIKI = 0
                    ElseIf .decUKEI = 0 Then
                        decWARIBIKI = 100
                    Else
                        decWARIBIKI = (.decNEBK * 100) / .decUKEI
                    End If

                    mrsMeisai(intRow, "WARIBIKI").Value = Int(decWARIBIKI)
                    mrsMeisai(intRow, "HKIN").Value = .decUKIN
                    mrsMeisai(intRow, "URKIN").Value = .decURKIN
                    mrsMeisai(intRow, "NEBIKI").Value = .decNEBK
                    mrsMeisai(intRow, "URKEI").Value = .decURKEN
                End If

                'Jyoutozimセット
                If gudtMeisaiMemo(intLine).JytzmM.HasValue Then
                    '条件付き割引はKEY項目の修正ができない
                    mrsMeisai(intRow, Template_H0501YS1.RITU.CellIndex).Selectable = False
                    mrsMeisai(intRow, Template_H0501YS1.WARIBIKI.CellIndex).Selectable = False
                    mrsMeisai(intRow, "JAN").Selectable = False
                    mrsMeisai(intRow, Template_H0501YS1.CATALOG.CellIndex).Selectable = False

                    ' Net effect of the two passes: JAN and CATALOG stay locked, while RITU and
                    ' WARIBIKI are switched back on.
                    mrsMeisai(intRow, Template_H0501YS1.RITU.CellIndex).Selectable = True
                    mrsMeisai(intRow, Template_H0501YS1.WARIBIKI.CellIndex).Selectable = True
                End If
                mrsMeisai(intRow, Template_H0501YS1.JYTZM_KOSU.CellIndex).Value = gudtMeisaiMemo(intLine).JYTZM_KOSU

                Dim decZANSUU As Decimal
                ' Remaining conditional quantity is the allowed count minus the count already used
                ' minus this line's quantity, floored at zero: 10 - 3 - 4 shows 3, and 10 - 3 - 8
                ' shows 0.
                decZANSUU = gudtMeisaiMemo(intLine).JYTZM_KOSU - gudtMeisaiMemo(intLine).JYTZM_DEKOSU - .decKOSU
                If decZANSUU >= 0 Then
                    mrsMeisai(intRow, "ZANSUU").Value = decZANSUU
                Else
                    mrsMeisai(intRow, "ZANSUU").Value = 0
                End If

                mrsMeisai(intRow, "RITU").Value = .decRITU

                ' Snapshots of the values as displayed, kept on the line and in the memo (with
                ' rate and discount floored by Int).
                .lngJan_Old = .lngJAN
                .decZKOSU_Old = .decKOSU
                .decZDKEI_Old = .decDKEI
                .decZUKEI_Old = .decUKEI

                gudtMeisaiMemo(intRow + 1).RituOld = Int(.decRITU)
                gudtMeisaiMemo(intRow + 1).WaribikiOld = Int(decWARIBIKI)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Fills the header controls from a slip key and its header record and resolves the customer,
    ''' which also sets gint端数処理 (tax rounding) and gintBKKUBN.
    ''' </summary>
    Private Sub sub表示HeddaKey(ByVal udtKey As clsURTZ.ClsURTZ.Data_Key, ByVal udtT As clsURTZ.ClsURTZ.Data_T)
        Dim blnRet As Boolean
        blnRet = True
        With Me
            .txtTenpo.Text = udtKey.intTENPO.ToString
            .lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, udtKey.intTENPO)
            .txtTanto.Text = udtT.lngTANTO.ToString
            .lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, udtT.lngTANTO)
            .txt客層.Text = udtT.intKYKSO.ToString
            .lbl客層NM.Text = fncGetNM_MyTable(gdtbKYAKUSOU, udtT.intKYKSO)
            .txtRegi.Text = udtKey.intREGNO.ToString
            ' The 0000/00/00 pattern inserts slashes into the eight-digit integer date.
            .txtDDate.Text = Format(udtKey.intDDATE, ("0000/00/00"))
            .txtDenp.Text = udtKey.intDENP.ToString()

            ' Customer-dependent values are cleared first, so a slip with no customer or an
            ' unknown one does not keep the previous slip's class.
            gintBKKUBN = 0
            lblBKKUBN.Text = System.String.Empty
            lblBKKUBNNM.Text = System.String.Empty

            .txt顧客.Text = udtKey.lngCCD.ToString
            ' Customer code 0 means no customer, and the system-wide rounding setting applies.
            If udtKey.lngCCD = 0 Then
                lbl顧客NM.Text = ""

                gint端数処理 = gobjSystem.mudtSYSTM(0).mintHASU
            Else
                gobjKmf.mintKaisya = gintIni会社
                gobjKmf.mudtKMF(0).mintKAISYA = gintIni会社
                gobjKmf.mudtKMF(0).mlngCCD = udtKey.lngCCD
                ' A found customer supplies its own rounding setting and class; an unknown code
                ' shows 未登録 and falls back to the system setting, the same as code 0.
                blnRet = gobjKmf.fnc顧客_get2()
                If blnRet Then
                    lbl顧客NM.Text = gobjKmf.mudtKMF(0).mstrNM
                    gint端数処理 = gobjKmf.mudtKMF(0).mintTAXCOMP
                    gintBKKUBN = gobjKmf.mudtKMF(0).mintBKKUBN
                    lblBKKUBN.Text = gintBKKUBN.ToString
                    lblBKKUBNNM.Text = fncGetNM_MyTable(gdtbBKKUBN, gintBKKUBN)
                Else
                    lbl顧客NM.Text = "未登録"
                    gint端数処理 = gobjSystem.mudtSYSTM(0).mintHASU
                End If
            End If

            .txtBiko.Text = udtT.strMEMO1
        End With
    End Sub

    ''' <summary>
    ''' Builds the empty per-rate work table. TaxRate plus TaxNo form a composite key so Rows.Find
    ''' can locate a group, and every amount column defaults to 0 so a newly added row can be summed
    ''' into without a DBNull check.
    ''' </summary>
    Private Function CreateUrtzt101DataTable() As DataTable
        Dim dt As New DataTable

        Dim dcTAXRATE As DataColumn
        Dim dcTAXNO As DataColumn

        dcTAXRATE = dt.Columns.Add("TaxRate", GetType(Decimal))
        dcTAXNO = dt.Columns.Add("TaxNo", GetType(Decimal))
        dt.PrimaryKey = New DataColumn() {dcTAXRATE, dcTAXNO}
        dt.Columns.Add("STaxedAmount", GetType(Decimal)).DefaultValue = 0  '標準税率用課税対象額
        dt.Columns.Add("UTaxedAmount", GetType(Decimal)).DefaultValue = 0  '軽減税率用課税対象額
        dt.Columns.Add("HTaxedAmount", GetType(Decimal)).DefaultValue = 0  '非課税用課税対象額
        dt.Columns.Add("STax", GetType(Decimal)).DefaultValue = 0  '標準税率用消費税額
        dt.Columns.Add("UTax", GetType(Decimal)).DefaultValue = 0  '軽減税率用消費税額
        Return dt
    End Function

    ''' <summary>
    ''' Sums the non-deleted lines into footer totals and tax. When blnOnly小計値引対象額 is True, only the
    ''' subtotal-discount base label is refreshed.
    ''' </summary>
    Private Sub subTotal_Mrs(Optional ByVal blnOnly小計値引対象額 As Boolean = False)
        Dim decTsu As Decimal
        decTsu = 0
        Dim decTuriage As Decimal
        Dim decNebSho As Decimal
        Dim dec小計値引対象額 As Decimal
        Dim decS As Decimal
        Dim decU As Decimal
        Dim decD As Decimal
        Dim decSn As Decimal
        Dim decUn As Decimal
        Dim decDn As Decimal
        Dim decS課税対象額 As Decimal
        Dim intBiDate As Integer
        Dim decTaxKin As Decimal
        Dim i As Integer
        Dim intRowd As Integer
        Dim drUrtzt101 As DataRow
        Dim objTax As cls共通.mclsTAX
        Dim decTaxRate As Decimal
        Dim decTaxedAmount As Decimal
        Dim dt As DataTable
        Dim dr As DataRow

        decS = 0      'インボイス対応 - 値引対象額（+）
        decU = 0
        decD = 0
        decSn = 0     'インボイス対応 - 値引対象額（-）
        decUn = 0
        decDn = 0

        '割引符号
        dec小計値引対象額 = CDec(fncCheck_CLng(txt小計値引.Text))
        intBiDate = fncCheck_CInt(txtDDate.Text)      '伝票日付

        'インボイス対応 - 消費税額（商品税額）
        decS課税対象額 = 0
        ' dec小計値引対象額 holds the discount typed into txt小計値引, while decS課税対象額 collects the base it
        ' applies to; the table gets one row per distinct line rate, all with TaxNo 0.
        dt = CreateUrtzt101DataTable()
        ' Stops at RowCount - 2 to skip the trailing grid row.
        For i = 0 To mrsMeisai.RowCount - 2
            intRowd = i + 1

            With gudtMeisai(intRowd)
                'デリート行は、取除
                If .intchkDelete = 0 Then
                    ' Find-or-add: the first line at a rate creates the group and later lines
                    ' reuse it. Groups are created for every kind, but only kind 0 adds to
                    ' STaxedAmount, so kind 1 and 2 groups stay at 0 and add no tax.
                    drUrtzt101 = dt.Rows.Find(New Object() {.decTAXRATE, 0})
                    If drUrtzt101 Is Nothing Then
                        drUrtzt101 = dt.NewRow()
                        drUrtzt101("TaxRate") = .decTAXRATE
                        drUrtzt101("TaxNo") = 0
                        dt.Rows.Add(drUrtzt101)
                    End If

                    decTsu = decTsu + .decKOSU
                    ' Kind 1 sums the S-suffixed fields and kinds 0 and 2 the plain ones, while
                    ' other kinds count only toward quantity; only lines with intHINKUBN2 = 0
                    ' enter the discount base.
                    Select Case .intTAXKUBN
                        Case 0
                            decS = decS + .decURKEN   'インボイス対応 - 値引対象額（+）
                            decSn = decSn + .decNEBK      'インボイス対応 - 値引対象額（-）

                            'インボイス対応 - 消費税額（商品税額）
                            If .intHINKUBN2 = 0 Then
                                decS課税対象額 = decS課税対象額 + .decURKEN
                            End If
                            drUrtzt101("STaxedAmount") = CDec(drUrtzt101("STaxedAmount")) + .decURKEN
                        Case 1
                            decU = decU + .decURKES              'インボイス対応 - 値引対象額（+）
                            decUn = decUn + .decNEBKS

                            'インボイス対応 - 消費税額（商品税額）
                            If .intHINKUBN2 = 0 Then
                                decS課税対象額 = decS課税対象額 + .decURKES
                            End If
                        Case 2
                            decD = decD + .decURKEN        'インボイス対応 - 値引対象額（+）
                            decDn = decDn + .decNEBK         'インボイス対応 - 値引対象額（-）

                            'インボイス対応 - 消費税額（商品税額）
                            If .intHINKUBN2 = 0 Then
                                decS課税対象額 = decS課税対象額 + .decURKEN
                            End If
                    End Select
                End If
            End With
        Next

        decTuriage = decS + decU + decD
        decNebSho = decSn + decUn + decDn

        'インボイス対応 - 消費税額（商品税額）
        '小計値引対象額則、内消費税額
        If dec小計値引対象額 = 0 Then
            ' Without a subtotal discount, tax is computed once per rate group on the group's
            ' summed amount (price with tax minus the amount, rounded by gint端数処理), so rounding
            ' happens per rate and not per line.
            decTaxKin = 0
            objTax = New cls共通.mclsTAX

            For Each dr In dt.Rows
                decTaxRate = CDec(dr("TaxRate"))
                decTaxedAmount = CDec(dr("STaxedAmount"))

                decTaxKin = decTaxKin + (objTax.GetPriceWithTax(decTaxedAmount, decTaxRate, 0, gint端数処理) - decTaxedAmount)
            Next
        Else
            ' With a subtotal discount, tax comes from GetTaxKin, given the discount and the base,
            ' instead of from the rate groups.
            decTaxKin = GetTaxKin(dec小計値引対象額, decS課税対象額)
        End If

        With Me
            If Not blnOnly小計値引対象額 Then
                .lblTkosu.Text = Format(decTsu, "##,###,###,##0")
                .lblTURkei.Text = Format(decTuriage, "##,###,###,##0")
                'インボイス対応
                .lblTtax.Text = Format(decTaxKin, "##,###,###,##0")
                ' Grand total is sales plus tax minus subtotal discount, e.g. 10,000 + 1,000 - 500
                ' shows 10,500.
                .lblTotal.Text = Format(decTuriage + decTaxKin - dec小計値引対象額, "##,###,###,##0")
                .lblTNebiki.Text = Format(decNebSho, "##,###,###,##0")
            End If
            ' Written in both modes; fncMake売上Data reads this label as its allocation base.
            .lbl小計値引対象額.Text = decS課税対象額.ToString
        End With

    End Sub
    ''' <summary>
    ''' Copies header fields into gobjURTZ.mudtKey, spreads the subtotal discount over the lines,
    ''' finalises each line and collects the bara lines. Returns 0 when no bara line was written,
    ''' otherwise the last fncAdd売上バラ result; a negative value means the line loop stopped there.
    ''' </summary>
    Public Function fncMake売上Data() As Integer
        Dim decSswari As Decimal
        Dim decSW As Decimal
        '割引符号
        Dim dec小計値引対象額 As Decimal
        Dim decSwari As Decimal
        Dim dec小計値引額 As Decimal


        Dim intLine1 As Integer
        Dim intSIBI As Integer
        Dim i As Integer
        Dim intWrt1 As Integer = 0

        Dim udtURTZ_SC_Bara As New List(Of clsURTZ.ClsURTZ.Data_M)

        ' Discount and base are read back from the screen: the typed amount and the base label
        ' that subTotal_Mrs last wrote.
        dec小計値引額 = CDec(fncCheck_CInt(txt小計値引.Text))
        dec小計値引対象額 = CDec(fncCheck_CInt(lbl小計値引対象額.Text))
        decSwari = 0
        decSW = 0
        'インボイス対応
        decSswari = 0

        With gobjURTZ
            .mudtKey.intS_DATE = fncCheck_CInt(txtDDate.Text)   '売上日付
            .mudtKey.intTENPO = fncCheck_CInt(txtTenpo.Text)    '店舗
            'H0501TA,SC作成に付き
            .mudtKey.intREGNO = fncCheck_CInt(txtRegi.Text)    'レジ番号

            ' Key class is the combo index plus 1, so the first entry maps to 1.
            .mudtKey.intKUBN = cboKUBUN.SelectedIndex + 1       '区分

            'IDをセット
            gobjKmf.mintKaisya = gintIni会社
            ' If the typed customer code resolves in the master, lngKYAKU takes the master's
            ' mlngCD; otherwise it keeps the typed code, and lngCCD always holds the typed code.
            If gobjKmf.fncGetByCCD(fncCheck_CLng(txt顧客.Text)) Then
                .mudtKey.lngKYAKU = gobjKmf.mudtKMF(0).mlngCD          '顧客コード
            Else
                .mudtKey.lngKYAKU = fncCheck_CLng(txt顧客.Text)          '顧客コード
            End If

            .mudtKey.lngCCD = fncCheck_CLng(txt顧客.Text)          '顧客コード

            .mudtKey.intDDATE = fncCheck_CInt(txtDDate.Text)    '伝票日付
            .mudtKey.intDENP = fncCheck_CInt(txtDenp.Text)      '売上伝票番号

            intSIBI = 0

            For i = 0 To mrsMeisai.RowCount - 2
                intLine1 = i + 1
                ' Deleted lines and lines with intHINKUBN2 = 1 get no share, and their decSKEIANBN
                ' is left as it was.
                If Not gudtMeisai(intLine1).intchkDelete = 1 AndAlso Not gudtMeisai(intLine1).intHINKUBN2 = 1 Then

                    '小計値引対象額
                    If dec小計値引対象額 = 0 Then
                        ' A zero base gives every line a zero share, which also avoids a division
                        ' by zero.
                        decSwari = 0
                    Else
                        'インボイス対応
                        If gudtMeisai(intLine1).intTAXKUBN = 1 Then
                            ' Share is discount * line sales / base, rounded half away from zero:
                            ' 100 over a base of 300 with three lines of 100 gives 33.33, so each
                            ' line gets 33 and decSW reaches 99.
                            decSwari = Math.Round(((dec小計値引額 * gudtMeisai(intLine1).decURKES) / dec小計値引対象額), MidpointRounding.AwayFromZero)
                        Else
                            decSwari = Math.Round(((dec小計値引額 * gudtMeisai(intLine1).decURKEN) / dec小計値引対象額), MidpointRounding.AwayFromZero)
                        End If
                    End If

                    decSW = decSW + decSwari
                    gudtMeisai(intLine1).decSKEIANBN = decSwari

                    ' Strict > keeps the first line with the largest share, and only positive
                    ' shares qualify because the running maximum starts at 0.
                    If decSwari > decSswari Then

                        intSIBI = intLine1
                        decSswari = decSwari
                    End If
                End If
            Next

            ' The rounding remainder goes onto that line so the shares add up exactly to the
            ' discount; in the example the first line becomes 34. If no share was positive, no
            ' remainder is applied.
            If 0 < intSIBI Then
                '割引額=割引額＋値引額の剰余
                gudtMeisai(intSIBI).decSKEIANBN = gudtMeisai(intSIBI).decSKEIANBN + (dec小計値引額 - decSW)
            End If

            'インボイス対応
            For i = 0 To mrsMeisai.RowCount - 2
                intLine1 = i + 1

                If genmMode = 処理Mode.新規 Then
                    gudtMeisai(intLine1).intUTIME = CInt(Format(Now, "HHmmss"))
                Else
                    If gudtMeisai(intLine1).intUTIME = 0 Then
                        gudtMeisai(intLine1).intUTIME = gudtMeisai(1).intUTIME
                    End If
                End If

                ' Tax kind 1 is checked on decNEBKS and the other kinds on decNEBK, as for the
                ' markdown rate.
                If Not If(gudtMeisai(intLine1).intTAXKUBN = 1, gudtMeisai(intLine1).decNEBKS, gudtMeisai(intLine1).decNEBK) = 0 Then
                    ' A line with any markdown is flagged, and a line without one keeps its
                    ' previous flag.
                    gudtMeisai(intLine1).intNKUBN = 1
                End If

                '客層
                gudtMeisai(intLine1).intKYKSO = fncCheck_CInt(txt客層.Text)

                '店員
                gudtMeisai(intLine1).lngTANTO = fncCheck_CLng(txtTanto.Text)

                'インボイス対応
                If gudtMeisai(intLine1).intchkDelete = 0 Then
                    '再セット
                    Call subReSetMeisai(gudtMeisai(intLine1), gudtMeisai(intLine1).decSKEIANBN)
                End If

                'バラ売上ファイルセット
                If gudtMeisai(intLine1).intMKUBN = 1 AndAlso gudtMeisai(intLine1).intchkDelete = 0 AndAlso gudtMeisai(intLine1).decKOSU <> 0 Then
                    ' Only non-deleted bara lines with a nonzero quantity are added; a negative
                    ' result ends the loop, so the remaining lines skip the time stamp, flag,
                    ' header copies, re-set and class reset.
                    intWrt1 = fncAdd売上バラ(gudtMeisai(intLine1), udtURTZ_SC_Bara)
                    If intWrt1 < 0 Then Exit For
                End If

                '品区分２初期化
                gudtMeisai(intLine1).intHINKUBN2 = 0
            Next

            'バラ
            ReDim gobjURTZ.mudtMB(udtURTZ_SC_Bara.Count)


            gobjURTZ.mudtM = gudtMeisai
            ' mudtMB has Count + 1 elements and the list is copied from index 1, so element 0
            ' stays empty and bara entries start at 1 like the detail lines.
            udtURTZ_SC_Bara.CopyTo(gobjURTZ.mudtMB, 1)

        End With


        Return intWrt1

    End Function

End Class
