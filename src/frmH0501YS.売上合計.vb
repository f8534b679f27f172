' Builds sales figures for a sales slip form. It expands a set product into its component lines,
' totals the slip's detail lines by tax rate and tax number, spreads a subtotal discount over a
' line, and fills a line's cost from its department's cost ratio. The tax totals keep one figure
' per rate in dt1 and a finer split per rate and tax number in dt2, then adjust dt2 so each rate's
' parts add up to dt1. Most methods read and write shared module state such as gudtMeisai,
' gudtGoukei, gobjSETMF, gobjSYOHN and gobjBumon, so each call overwrites whatever those objects
' last held. When a department has no stored cost ratio, one is computed from the last two months
' of sales, plus transfers when gint原価率計算に振替を加味する is 1.
Option Strict Off
Option Explicit On

Imports GrapeCity.ActiveReports
Imports GrapeCity.Win.MultiRow

Partial Public Class frmH0501YS
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Looks up the set contents of udtM's JAN in gobjSETMF and appends one line to lstBara per
	''' component, each carrying udtM's line number and time stamp. Returns the component count on
	''' success, the fncGetAll result when it is below 1, or -1 as soon as a component is missing
	''' from the product master; lines added before that stop remain in lstBara.
	''' </summary>
	Private Function fncAdd売上バラ(udtM As clsURTZ.ClsURTZ.Data_M, ByRef lstBara As List(Of clsURTZ.ClsURTZ.Data_M)) As Integer
		Dim blnRet As Boolean
		Dim intCNT As Integer
		Dim udtBara As clsURTZ.ClsURTZ.Data_M
		Dim intRET As Integer

		udtBara = New clsURTZ.ClsURTZ.Data_M
		intCNT = 0

		With gobjSETMF
			.mintKaisya = gintIni会社
			.mintTenpo = fncCheck_CInt(txtTenpo.Text)
			.mlngCd = udtM.lngJAN
			' With the store lock at 1 the set master is read at store 0, while the product lookup
			' below still uses the entered store.
			If gintSyohnTenpoLock = 1 Then
				.mintTenpo = 0
			End If

		End With

		' セット内容マスタ取得
		intRET = gobjSETMF.fncGetAll
		' A zero or negative result from fncGetAll is handed back unchanged and nothing is added
		' to the list.
		If 1 > intRET Then
			Return intRET
		End If

		For intCNT = 1 To intRET

			' Clearing first keeps fields of the previous component from carrying into this
			' lookup.
			gobjSYOHN.sub商品_Clear_All()

			With gobjSYOHN.mudtSYOHN(0)
				.mintKAISYA = gintIni会社
				.mintTENPO = fncCheck_CInt(txtTenpo.Text)
				.mlngCD = gobjSETMF.mudtSETMF(intCNT).mlngJAN

				' 商品マスタ取得 
				blnRet = gobjSYOHN.fnc商品_get

			End With

			If blnRet = True Then
				udtBara.intLine = udtM.intLine
				udtBara.intMKUBN = gobjSYOHN.mudtSYOHN(0).mintSETKUB
				udtBara.intBGYO = gobjSETMF.mudtSETMF(intCNT).mintGYO
				udtBara.lngTANTO = CLng(txtTanto.Text)
				udtBara.intSIIRE = gobjSYOHN.mudtSYOHN(0).mintSIIRE
				udtBara.intMAKER = gobjSYOHN.mudtSYOHN(0).mintMAKER
				udtBara.intBUMON = gobjSYOHN.mudtSYOHN(0).mintBUMON
				udtBara.intKYKSU = 1
				udtBara.lngJAN = gobjSETMF.mudtSETMF(intCNT).mlngJAN
				udtBara.intMIX = 0
				udtBara.intITAK = gobjSYOHN.mudtSYOHN(0).mintITAK
				udtBara.intTOKUBAI = 0
				' A sales tax class of 9 is replaced by the department's class; if the department
				' lookup fails, 9 stays on the line.
				udtBara.intTAXKUBN = gobjSYOHN.mudtSYOHN(0).mintURITAX

				'商品マスタが課税区分NULL(9)の場合は部門マスタ取得
				If udtBara.intTAXKUBN = 9 Then
					gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
					gobjBumon.mudtBUMON(0).mintCD = udtBara.intBUMON
					If gobjBumon.fnc部門_get Then
						udtBara.intTAXKUBN = gobjBumon.mudtBUMON(0).mintURITAX
					End If
				End If

				' Component quantity scales with the set quantity: 2 per set on a line of 3 sets
				' gives 6.
				udtBara.decKOSU = gobjSETMF.mudtSETMF(intCNT).mdecKOSU * udtM.decKOSU
				udtBara.decDKIN = gobjSETMF.mudtSETMF(intCNT).mdecDKIN
				udtBara.decDKINS = gobjSETMF.mudtSETMF(intCNT).mdecDKINS
				udtBara.decUKIN = gobjSETMF.mudtSETMF(intCNT).mdecUKIN
				udtBara.decUKINS = gobjSETMF.mudtSETMF(intCNT).mdecUKINS
				udtBara.decURKIN = udtBara.decUKIN   '売上金額
				udtBara.decURKINS = udtBara.decUKINS '売上金額内税
				' Cost and price totals are rounded to whole units with separate rounding modes,
				' but the sales totals a few lines below are left unrounded.
				udtBara.decDKEI = fncRound(udtBara.decDKIN * udtBara.decKOSU, 0, gintRound原価)
				udtBara.decDKEIS = fncRound(udtBara.decDKINS * udtBara.decKOSU, 0, gintRound原価)
				udtBara.decUKEI = fncRound(udtBara.decUKIN * udtBara.decKOSU, 0, gintRound売価)
				udtBara.decUKEIS = fncRound(udtBara.decUKINS * udtBara.decKOSU, 0, gintRound売価)
				udtBara.decURKEN = udtBara.decURKIN * udtBara.decKOSU
				udtBara.decURKES = udtBara.decURKINS * udtBara.decKOSU
				udtBara.intNKUBN = 0
				udtBara.decNEBK = 0
				udtBara.decNEBKS = 0
				udtBara.decSKEIANBN = 0
				udtBara.decMIXANBN = 0
				udtBara.decTAXANBN = 0
				udtBara.intKYKSO = fncCheck_CInt(txt客層.Text)
				udtBara.intKYKSO1 = 0
				udtBara.intUTIME = udtM.intUTIME
				udtBara.intZKOSIN = 0
				'売上明細に分類を追加
				udtBara.intKIKAKCD1 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD1
				udtBara.intKIKAKCD2 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD2
				udtBara.intKIKAKCD3 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD3
				udtBara.intKIKAKCD4 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD4
				udtBara.intKIKAKCD5 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD5
				udtBara.intKIKAKCD6 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD6
				udtBara.intCLASS = gobjSYOHN.mudtSYOHN(0).mintCLASS
				' Marks the line as live; the totalling method skips lines whose flag is not 0.
				udtBara.intchkDelete = 0
				lstBara.Add(udtBara)

			Else
				' マスタに登録がない場合処理を抜ける
				intRET = -1
				Exit For
			End If
		Next

		Return intRET

	End Function

	''' <summary>
	''' Totals the live detail lines into per-rate taxed amounts and taxes, writes the slip summary
	''' into gudtGoukei(1), and returns dt2, the per rate and tax number breakdown after
	''' reconciliation. dec小計値引額 is the subtotal discount as a positive amount; blnFlg初期化 True
	''' resets gudtGoukei before filling it.
	''' </summary>
	Public Function subAdd売上合計_区分0(ByVal dec小計値引額 As Decimal, ByVal blnFlg初期化 As Boolean) As DataTable
		Dim cntROW As Integer

		Dim decSTaxedAmount As Decimal
		Dim decUTaxedAmount As Decimal

		Dim decHTaxedAmount As Decimal
		Dim wTotal_STax As Decimal
		Dim wTotal_UTax As Decimal

		Dim dec印刷 As Decimal

		cntROW = 0
		decSTaxedAmount = 0
		decUTaxedAmount = 0
		decHTaxedAmount = 0
		wTotal_STax = 0
		wTotal_UTax = 0
		dec印刷 = 0

		' Rows.Find with two values needs these tables' primary key to be TaxRate plus TaxNo.
		Dim dt2 As DataTable = CreateUrtzt101DataTable()
		Dim dt1 As DataTable = CreateUrtzt101DataTable()

		If chkPrint.Checked AndAlso gintPrintMode < 10 Then
			dec印刷 = 1
		End If

		Dim wDataRow_Goukei1 As DataRow
		Dim wDataRow_Goukei2 As DataRow

		Dim dr As DataRow
		Dim Rate As Decimal
		Dim T As Decimal
		Dim U As Decimal

		Dim wSum_TaxedAmount_S As Decimal
		Dim wSum_TaxedAmount_U As Decimal

		Dim befS As Decimal
		Dim befU As Decimal
		Dim wST As Decimal
		Dim wUT As Decimal

		Dim vST As Decimal
		Dim vUT As Decimal

		Dim wG1 As DataRow
		Dim wG2 As DataRow
		Dim wG3 As DataRow

		' gudtMeisai is read from index 1 and the grid's last row is left out: with 4 grid rows,
		' entries 1 to 3 are summed.
		For cntROW = 0 To mrsMeisai.RowCount - 2
			With gudtMeisai(cntROW + 1)
				If .intchkDelete = 0 Then
					' dt1 always uses TaxNo 0, so it holds one row per rate, while dt2 splits the
					' same amounts by tax number.
					wDataRow_Goukei1 = dt1.Rows.Find(New Object() {.decTAXRATE, 0})
					If wDataRow_Goukei1 Is Nothing Then
						wDataRow_Goukei1 = dt1.NewRow
						wDataRow_Goukei1("TaxRate") = .decTAXRATE
						wDataRow_Goukei1("TaxNo") = 0
						dt1.Rows.Add(wDataRow_Goukei1)
					End If
					wDataRow_Goukei2 = dt2.Rows.Find(New Object() {.decTAXRATE, .intTAXNO})
					If wDataRow_Goukei2 Is Nothing Then
						wDataRow_Goukei2 = dt2.NewRow
						wDataRow_Goukei2("TaxRate") = .decTAXRATE
						wDataRow_Goukei2("TaxNo") = .intTAXNO
						dt2.Rows.Add(wDataRow_Goukei2)
					End If

					' Class 0 adds the pre-tax amount to S, class 1 the tax-included amount to U,
					' class 2 the pre-tax amount to H; any other class adds nothing, though its
					' rate rows have already been created above.
					Select Case .intTAXKUBN
						Case 0
							decSTaxedAmount += .decURKEN
							wDataRow_Goukei1("STaxedAmount") = CDec(wDataRow_Goukei1("STaxedAmount")) + .decURKEN
							wDataRow_Goukei2("STaxedAmount") = CDec(wDataRow_Goukei2("STaxedAmount")) + .decURKEN
						Case 1
							decUTaxedAmount += .decURKES
							wDataRow_Goukei1("UTaxedAmount") = CDec(wDataRow_Goukei1("UTaxedAmount")) + .decURKES
							wDataRow_Goukei2("UTaxedAmount") = CDec(wDataRow_Goukei2("UTaxedAmount")) + .decURKES
						Case 2
							decHTaxedAmount += .decURKEN
							wDataRow_Goukei1("HTaxedAmount") = CDec(wDataRow_Goukei1("HTaxedAmount")) + .decURKEN
							wDataRow_Goukei2("HTaxedAmount") = CDec(wDataRow_Goukei2("HTaxedAmount")) + .decURKEN
						Case Else : Continue For
					End Select

				End If

			End With
		Next

		Dim Fnc As New cls共通.mclsTAX
		For Each dr In dt1.Rows
			Rate = dr("TaxRate")
			wSum_TaxedAmount_S = dr("STaxedAmount")
			wSum_TaxedAmount_U = dr("UTaxedAmount")
			' Tax on S is computed on top of the sum, tax on U is extracted from the tax-included
			' sum; computing once on each rate's total gives the figures the slip header reports.
			T = Fnc.GetPriceWithTax(wSum_TaxedAmount_S, Rate, 0, gint端数処理) - wSum_TaxedAmount_S
			U = wSum_TaxedAmount_U - Fnc.GetPriceWithoutTax(wSum_TaxedAmount_U, Rate, 0, gint端数処理)
			dr("STax") = T
			dr("UTax") = U
			wTotal_STax += T
			wTotal_UTax += U
		Next

		' The same tax calculation per rate and tax number; rounding each part separately can
		' leave their sum off from the rate's figure in dt1.
		For Each wG1 In dt2.Rows
			Rate = wG1("TaxRate")
			vST = wG1("STaxedAmount")
			vUT = wG1("UTaxedAmount")

			T = Fnc.GetPriceWithTax(vST, Rate, 0, gint端数処理) - vST
			U = vUT - Fnc.GetPriceWithoutTax(vUT, Rate, 0, gint端数処理)
			wG1("STax") = T
			wG1("UTax") = U

		Next

		' Spreads each rate's rounding difference over its dt2 rows one unit at a time, in turn,
		' until the parts sum to the rate total. Example: rate total STax 15 with two parts of 8
		' gives wST 1, so the first part of that rate drops to 7.
		For Each dr In dt1.Rows
			Rate = dr("TaxRate")
			befS = 0
			befU = 0
			For Each wG1 In dt2.Rows
				If CDec(wG1("TaxRate")) = Rate Then
					befS += CDec(wG1("STax"))
					befU += CDec(wG1("UTax"))
				End If
			Next
			wST = befS - CDec(dr("STax"))
			wUT = befU - CDec(dr("UTax"))

			' Every dt1 rate has at least one dt2 row of the same rate, since both were created
			' together above, so each pass moves the difference by at least one unit.
			While (Not wST = 0)
				For Each wG2 In dt2.Rows
					If wST = 0 Then
						Exit For
					End If
					If CDec(wG2("TaxRate")) = Rate Then
						If wST > 0 Then
							wG2("STax") = CDec(wG2("STax")) - 1
							wST -= 1
						Else
							wG2("STax") = CDec(wG2("STax")) + 1
							wST += 1
						End If
					End If
				Next
			End While

			' The same adjustment for tax extracted from tax-included amounts.
			While (Not wUT = 0)
				For Each wG3 In dt2.Rows
					If wUT = 0 Then
						Exit For
					End If
					If CDec(wG3("TaxRate")) = Rate Then
						If wUT > 0 Then
							wG3("UTax") = CDec(wG3("UTax")) - 1
							wUT -= 1
						Else
							wG3("UTax") = CDec(wG3("UTax")) + 1
							wUT += 1
						End If
					End If
				Next
			End While

		Next

		' ReDim without Preserve clears gudtGoukei; when it is skipped, fields of entry 1 not set
		' below keep their earlier values.
		If blnFlg初期化 = True Then
			ReDim gudtGoukei(1)
		End If

		With gudtGoukei(1)
			.intGYO = 1
			.lngTANTO = fncCheck_CLng(txtTanto.Text)       '担当者ｺｰﾄﾞ
			.intKYKSO = fncCheck_CInt(txt客層.Text)     '客層ｺｰﾄﾞ
			' A new slip is stamped with the current time as HHmmss; an edited slip keeps its
			' stored time.
			If genmMode = 処理Mode.新規 Then
				.intUTIME = Format(Now, "HHmmss")                   '打刻時間
			Else
				.intUTIME = gobjURTZ.mudtT(1).intUTIME
			End If
			.intDKUBN = 0                       '伝票区分
			.DecDATA1 = 1                             '小計行明細数
			' Header figures are read back from the display labels with thousands separators
			' removed, so the labels must already be up to date.
			.DecDATA2 = Replace(lblTkosu.Text, ",", "")       'ヘッダー.個数
			.DecDATA3 = Replace(lblTotal.Text, ",", "")       'ヘッダー.金額
			' The discount is stored negative as the line discount label plus the subtotal
			' discount: 100 and 50 give -150.
			.DecDATA4 = -1 * CDec(Replace(lblTNebiki.Text, ",", ""))    '値引額
			.DecDATA4 += -1 * dec小計値引額
			' The discount class is set only for a positive subtotal discount.
			.DecDATA5 = IIf(0 < dec小計値引額, gint小計値引区分, 0) '値引区分
			.DecDATA6 = -1 * dec小計値引額
			.DecDATA7 = decSTaxedAmount
			.DecDATA8 = decUTaxedAmount
			.DecDATA9 = decHTaxedAmount
			' Tax totals come from the per-rate figures in dt1; the reconciliation above makes the
			' returned dt2 parts agree with them per rate.
			.DecDATA10 = wTotal_STax
			.DecDATA11 = wTotal_UTax
			.DecDATA12 = 0
			' 1 only when printing is ticked and the print mode is below 10.
			.DecDATA13 = dec印刷
			.strMEMO1 = txtBiko.Text                  '備考
			.strMEMO2 = " " '最大消費税率
		End With

		Return dt2
	End Function

	''' <summary>
	''' Applies a line's share of the subtotal discount to udtM in place: records the share, sets
	''' discount class 6 when none was set, subtracts the share from the total matching the line's
	''' tax class, recomputes the other total through cls共通.mclsTAX, and re-derives unit prices from
	''' the totals.
	''' </summary>
	Private Sub subReSetMeisai(ByRef udtM As clsURTZ.ClsURTZ.Data_M,
							   ByVal dec小計値引_按分額 As Decimal)

		Dim Fnc As cls共通.mclsTAX

		udtM.decSKEIANBN = dec小計値引_按分額
		If (udtM.intNKUBN = 0) And (0 <> dec小計値引_按分額) Then
			udtM.intNKUBN = 6
		End If

		' A zero share still overwrites decSKEIANBN above but leaves the amounts untouched.
		If 0 = dec小計値引_按分額 Then Exit Sub

		' For class 1 the share comes off the tax-included total and the pre-tax total follows
		' from it; the discount is then measured against the original price total decUKEI, so any
		' earlier discount is included.
		If udtM.intTAXKUBN = 1 Then
			udtM.decNEBKS += dec小計値引_按分額
			udtM.decURKES -= dec小計値引_按分額
			Fnc = New cls共通.mclsTAX

			udtM.decURKEN = Fnc.GetPriceWithoutTax(udtM.decURKES, udtM.decTAXRATE, 0, gint端数処理)

			udtM.decNEBK = udtM.decUKEI - udtM.decURKEN

		ElseIf udtM.intTAXKUBN = 2 Then
			'内税の場合

			udtM.decNEBK += dec小計値引_按分額
			udtM.decURKEN -= dec小計値引_按分額

			' Class 2 keeps the pre-tax and tax-included figures identical.
			udtM.decURKES = udtM.decURKEN

			udtM.decNEBKS = udtM.decNEBK
		Else
			' Class 0 and any other value take the share off the pre-tax total and compute the
			' tax-included total from it.
			udtM.decNEBK += dec小計値引_按分額
			udtM.decURKEN -= dec小計値引_按分額
			Fnc = New cls共通.mclsTAX
			udtM.decURKES = Fnc.GetPriceWithTax(udtM.decURKEN, udtM.decTAXRATE, 0, gint端数処理)

			udtM.decNEBKS = udtM.decUKEIS - udtM.decURKES
		End If

		If udtM.decKOSU <> 0 Then
			' Int floors, so 1000 over 3 gives 333 and -1000 over 3 gives -334; a zero quantity
			' sets both unit prices to 0 instead of dividing.
			udtM.decURKINS = Int(udtM.decURKES / udtM.decKOSU)
			udtM.decURKIN = Int(udtM.decURKEN / udtM.decKOSU)
		Else
			udtM.decURKINS = 0
			udtM.decURKIN = 0
		End If

	End Sub

	''' <summary>
	''' Sets the cost of line intIndex from unit price decHKIN and its department's cost ratio: raw
	''' cost is decHKIN times the ratio over 100, rounded, so 1000 at 70 gives 700. The department's
	''' sales tax class decides whether that is the pre-tax or tax-included unit cost; the other is
	''' derived with the line's decTAXRATE_D. Nothing changes when the department is not found.
	''' </summary>
	Private Sub subSetDKIN(ByVal decHKIN As Decimal, ByVal intIndex As Integer)
		'部門払率を設定
		Dim intBumon As Integer

		intBumon = gudtMeisai(intIndex).intBUMON

		Dim decHKEI_DKIN As Decimal
		Dim decHKEI_DKINS As Decimal

		decHKEI_DKIN = 0
		decHKEI_DKINS = 0

		With gobjBumon

			' Replaces gobjBumon's data with a fresh one-element array, discarding whatever
			' department was loaded before.
			.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}

			.mudtBUMON(0).mintKAISYA = gintIni会社
			.mudtBUMON(0).mintCD = intBumon

			If .fnc部門_get Then

				Dim cdecGENKARITU As Decimal = gobjBumon.mudtBUMON(0).mdecGENKARITU

				' A stored ratio of 0 is treated as unset, so the ratio is computed from recent
				' sales instead.
				If cdecGENKARITU = 0 Then
					cdecGENKARITU = Get原価率(.mudtBUMON(0).mintCD)
				End If

				Dim decDKEI As Decimal

				decDKEI = (decHKIN * cdecGENKARITU) / 100
				decDKEI = fncRound(decDKEI, 0, gint端数処理)

				' Any class other than 0, 1 or 2 leaves both unit costs at 0.
				Select Case .mudtBUMON(0).mintURITAX

					Case 0
						decHKEI_DKIN = decDKEI

						Dim obj As New cls共通.mclsTAX
						decHKEI_DKINS = obj.GetPriceWithTax(decHKEI_DKIN, gudtMeisai(intIndex).decTAXRATE_D, 0, gint端数処理)

					Case 1
						decHKEI_DKINS = decDKEI

						Dim obj As New cls共通.mclsTAX
						decHKEI_DKIN = obj.GetPriceWithoutTax(decHKEI_DKINS, gudtMeisai(intIndex).decTAXRATE_D, 0, gint端数処理)

					Case 2
						decHKEI_DKINS = decDKEI
						decHKEI_DKIN = decDKEI
				End Select

				gudtMeisai(intIndex).decDKIN = decHKEI_DKIN
				gudtMeisai(intIndex).decDKINS = decHKEI_DKINS

				' Line cost totals are unit cost times quantity, rounded with the cost rounding
				' mode.
				gudtMeisai(intIndex).decDKEI = fncRound(gudtMeisai(intIndex).decDKIN * gudtMeisai(intIndex).decKOSU, 0, gintRound原価)
				gudtMeisai(intIndex).decDKEIS = fncRound(gudtMeisai(intIndex).decDKINS * gudtMeisai(intIndex).decKOSU, 0, gintRound原価)

			End If
		End With

	End Sub

	''' <summary>
	''' 部門の原価率を2か月前から伝票日付までの売上実績で算出する
	''' </summary>
	''' <param name="intBumon"></param>
	Public Function Get原価率(intBumon As Integer) As Decimal

		' Falls back to gdec原価率初期値 when sales in the period are zero or any exception occurs on
		' the way, since the exception is swallowed.
		Dim intTenpo As Integer = fncCheck_CInt(txtTenpo.Text)
		Dim intDDate As Integer = fncCheck_CInt(txtDDate.Text)
		Dim cdecGenkaritu As Decimal = gdec原価率初期値

		Dim cDEKI As Decimal = 0
		Dim cUEKI As Decimal = 0

		Try
			' txtDDate holds an eight-digit yyyyMMdd number; formatting it with slashes lets Date
			' parsing read it, and the range start is the same day two months earlier in the same
			' form.
			Dim cdateDDate As Date = DateTime.Parse(intDDate.ToString("0000/00/00"))
			Dim strDDateFrom As String = cdateDDate.AddMonths(-2).ToString("yyyyMMdd")

			Dim strSelectSITZM As String = String.Empty

			strSelectSITZM += " select"
			strSelectSITZM += " COALESCE(SUM(DKEI), 0 ) as SUM_DEKI"
			strSelectSITZM += ",COALESCE(SUM(UKEI), 0 ) as SUM_UEKI"
			strSelectSITZM += " from SITZM"
			strSelectSITZM += " where KAISYA = :KAISYA"
			strSelectSITZM += "  and TENPO = :TENPO"
			strSelectSITZM += "  and BUMON = :BUMON"
			strSelectSITZM += "  and S_DATE between :DDATE_FROM and :DDATE_TO"
			strSelectSITZM += "  and KUBN = 1"       '売上
			strSelectSITZM += "  and MKUBN = 0"      'DEFALTの取引区分
			strSelectSITZM += "  and BGYO = 0"       '総
			strSelectSITZM += "  and TOKUBAI = 0"    '特売区分
			strSelectSITZM += "  and DELDATE = 0"

			' BindByName makes the :NAME placeholders match the parameters by name rather than by
			' order.
			Using OraCmd As Oracle.DataAccess.Client.OracleCommand = gobjCommDB.mcnnMate.CreateCommand()
				OraCmd.CommandType = Data.CommandType.Text
				OraCmd.CommandText = strSelectSITZM
				OraCmd.BindByName = True
				OraCmd.Parameters.Add("KAISYA", gintIni会社)
				OraCmd.Parameters.Add("TENPO", intTenpo)
				OraCmd.Parameters.Add("BUMON", intBumon)
				OraCmd.Parameters.Add("DDATE_FROM", CInt(strDDateFrom))
				OraCmd.Parameters.Add("DDATE_TO", intDDate)
				Using reader As Oracle.DataAccess.Client.OracleDataReader = OraCmd.ExecuteReader()
					' An aggregate without grouping returns a single row, and COALESCE turns an
					' empty period into zeros.
					If reader.Read Then
						cDEKI = CDec(reader(0))
						cUEKI = CDec(reader(1))
					End If
				End Using
			End Using

			'2020/09/11 原価率の算出に振替を加味するかしないか
			If gint原価率計算に振替を加味する = 1 Then

				'+振替
				Dim furikaeSum = GetFurikaeUKEIDKEI(intBumon, intTenpo, intDDate, strDDateFrom)
				' Item1 is the transfer cost sum and Item2 the transfer sales sum.
				cDEKI += furikaeSum.Item1
				cUEKI += furikaeSum.Item2

			End If

			'ゼロ除算回避
			If 0 <> cUEKI Then
				' Cost over sales as a percentage kept to two decimals: cost 700 over sales 1000
				' gives 70; a negative result is clamped to 0.
				cdecGenkaritu = fncRound((cDEKI / cUEKI) * 100, 2, 0)

				If cdecGenkaritu < 0 Then
					cdecGenkaritu = 0
				End If
			End If

		Catch oExcept As Exception
		End Try

		Return cdecGenkaritu

	End Function


	''' <summary>
	''' 2020/09/11 振替分の売上金額、売上原価の移動
	''' </summary>
	''' <param name="intBumon"></param>
	''' <param name="intTenpo"></param>
	''' <returns></returns>
	Private Function GetFurikaeUKEIDKEI(intBumon As Integer, intTenpo As Integer, intDDate As Integer, strDDateFrom As String) As Tuple(Of Decimal, Decimal)

		' Sums cost and sales from IDOTZ for class 11 and 12 movements of one department and store
		' over the same date range; unlike the sales query it does not filter on TOKUBAI. Returns
		' (cost, sales), both 0 when the query fails, since the exception is swallowed.
		Dim cDEKI As Decimal = 0
		Dim cUEKI As Decimal = 0

		Dim strSelectIDOTZ As String = String.Empty

		strSelectIDOTZ += " select"
		strSelectIDOTZ += " COALESCE(SUM(DKEI), 0 ) as SUM_DEKI"
		strSelectIDOTZ += ",COALESCE(SUM(UKEI), 0 ) as SUM_UEKI"
		strSelectIDOTZ += " from IDOTZ"
		strSelectIDOTZ += " where KAISYA = :KAISYA"
		strSelectIDOTZ += "  and TENPO = :TENPO"
		strSelectIDOTZ += "  and BUMON = :BUMON"
		strSelectIDOTZ += "  and S_DATE between :DDATE_FROM and :DDATE_TO"
		strSelectIDOTZ += "  and KUBN IN (11, 12)"     '部門移動・振替
		strSelectIDOTZ += "  and MKUBN = 0"      'DEFALTの取引区分
		strSelectIDOTZ += "  and BGYO = 0"       '総
		strSelectIDOTZ += "  and DELDATE = 0"

		Try
			Using OraCmd As Oracle.DataAccess.Client.OracleCommand = gobjCommDB.mcnnMate.CreateCommand()
				OraCmd.CommandType = Data.CommandType.Text
				OraCmd.CommandText = strSelectIDOTZ
				OraCmd.BindByName = True
				OraCmd.Parameters.Add("KAISYA", gintIni会社)
				OraCmd.Parameters.Add("TENPO", intTenpo)
				OraCmd.Parameters.Add("BUMON", intBumon)
				OraCmd.Parameters.Add("DDATE_FROM", CInt(strDDateFrom))
				OraCmd.Parameters.Add("DDATE_TO", intDDate)
				Using reader As Oracle.DataAccess.Client.OracleDataReader = OraCmd.ExecuteReader()
					If reader.Read Then
						cDEKI = CDec(reader(0))
						cUEKI = CDec(reader(1))
					End If
				End Using
			End Using
		Catch oExcept As Exception
		End Try

		Return New Tuple(Of Decimal, Decimal)(cDEKI, cUEKI)

	End Function

End Class
