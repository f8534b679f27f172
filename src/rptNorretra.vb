Option Explicit On

''' <summary>
''' 納品書（納品書・納品書（控）・受領書）
''' DataSource : gdtbPrintToNorretra の結果（伝票・種類・行の順に並んだ明細行）
''' STaxDt     : 消費税率別データ（KUBN, DDATE, DENP, TAXRATE, STaxedAmount, UTaxedAmount, STax, UTax, HTaxedAmount）
''' </summary>
Public Class rptNorretra
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Per-rate tax breakdown, read only by sub合計印字. Each slip's rows are picked by KUBN, DDATE and
    ''' DENP and shown highest TAXRATE first. When it is Nothing, only the breakdown caption and
    ''' column headings are printed.
    ''' </summary>
    Public STaxDt As DataTable

    ''' <summary>
    ''' Sets both the page count in sub伝票印字 and the height of the ruled detail box. 18 rows of
    ''' LINE_H 7 mm make a 126 mm box that starts at 75 mm and ends at 201 mm.
    ''' </summary>
    Private Const LINE_MAX As Integer = 18      '1ページの明細行数
    Private Const LINE_H As Single = 7.0!       '明細行の高さ(mm)
    Private Const FONT_NAME As String = "ＭＳ ゴシック"

    ''' <summary>
    ''' The fonts and pens are created at the start of MakePages and disposed in its Finally, so the
    ''' drawing helpers may use them only during a MakePages call.
    ''' </summary>
    Private mfntTitle As Font
    Private mfntLarge As Font
    Private mfntNormal As Font
    Private mfntSmall As Font
    Private mfntBold As Font
    Private mpenLine As Pen
    Private mpenThin As Pen

#Region "ページ作成"
    ''' <summary>
    ''' Groups consecutive detail rows into slips and prints each group. Rows are not sorted here,
    ''' so the input must already keep each slip's rows together; otherwise one slip is printed as
    ''' several separate page sets.
    ''' </summary>
    Protected Overrides Sub MakePages()
        Dim dtbPrint As DataTable = TryCast(DataSource, DataTable)
        Dim lstSlip As New List(Of DataRow)
        Dim strKey As String = Nothing

        ' A DataSource that is not a DataTable prints no page. This exit comes before the fonts
        ' are created and outside the Try, so the Finally never sees Nothing.
        If dtbPrint Is Nothing Then Exit Sub
        mfntTitle = fncFont(20.0!, FontStyle.Bold)
        mfntLarge = fncFont(14.0!, FontStyle.Regular)
        mfntNormal = fncFont(10.0!, FontStyle.Regular)
        mfntSmall = fncFont(8.5!, FontStyle.Regular)
        mfntBold = fncFont(11.0!, FontStyle.Bold)
        mpenLine = New Pen(Color.Black, 0.25!)
        mpenThin = New Pen(Color.Silver, 0.15!)

        Try
            ' 伝票＋種類（納品書／控／受領書）ごとにまとめて印字する
            For Each dtr As DataRow In dtbPrint.Rows
                ' A change in any of these six columns closes the current group. For example, the
                ' same slip going from DENP_TYPE 0 to 2 starts a new page set. A missing column
                ' throws, because each column is read by name.
                Dim strRowKey As String = String.Join("|", dtr("KUBN"), dtr("TENPO"), dtr("KYAKU"), dtr("DDATE"), dtr("DENP"), dtr("DENP_TYPE"))
                ' strKey is Nothing only before the first row, so the first row never flushes an
                ' empty list.
                If strKey IsNot Nothing AndAlso strRowKey <> strKey Then
                    sub伝票印字(lstSlip)
                    lstSlip.Clear()
                End If
                strKey = strRowKey
                lstSlip.Add(dtr)
            Next
            ' Flushes the last group. An empty table prints no page at all.
            If lstSlip.Count > 0 Then sub伝票印字(lstSlip)
        Finally
            ' Runs even when a drawing call throws. The fields then keep disposed objects until
            ' the next MakePages creates new ones.
            For Each obj As IDisposable In New IDisposable() {mfntTitle, mfntLarge, mfntNormal, mfntSmall, mfntBold, mpenLine, mpenThin}
                obj.Dispose()
            Next
        End Try
    End Sub

    ''' <summary>
    ''' 1伝票1種類分（明細が多ければ複数ページ）
    ''' </summary>
    Private Sub sub伝票印字(ByVal lstRows As List(Of DataRow))
        ' Ceiling division with a floor of 1: 18 rows give 1 page, 19 rows give 2 and 37 rows give
        ' 3.
        Dim intPageMax As Integer = Math.Max(1, (lstRows.Count + LINE_MAX - 1) \ LINE_MAX)
        Dim intPage As Integer
        Dim g As Graphics
        Dim sngY As Single

        For intPage = 1 To intPageMax
            g = AddPage()
            ' Every page repeats the header from the group's first row, so slip-level values are
            ' taken from lstRows(0) only.
            sngY = fncヘッダー印字(g, lstRows(0), intPage, intPageMax)
            ' The start index is (intPage - 1) * LINE_MAX, so page 2 prints list items 18 to 35.
            sngY = fnc明細印字(g, lstRows, (intPage - 1) * LINE_MAX, sngY)
            ' Totals, tax breakdown, memo and stamp box appear only on the last page. Earlier
            ' pages get the continuation notice just below the detail box, right-aligned to x =
            ' 195 mm.
            If intPage = intPageMax Then
                sub合計印字(g, lstRows, sngY)
            Else
                subText(g, "次頁へ続く", mfntNormal, 145, sngY + 2, 50, StringAlignment.Far)
            End If
        Next
    End Sub
#End Region

#Region "ヘッダー"
    ''' <summary>
    ''' Draws the fixed header at absolute mm positions. Returns 75 mm, the y just under the column
    ''' heading, where the detail rows start.
    ''' </summary>
    Private Function fncヘッダー印字(ByVal g As Graphics, ByVal dtr As DataRow, ByVal intPage As Integer, ByVal intPageMax As Integer) As Single
        Dim sngY As Single
        Dim strSName As String = ""
        Dim intI As Integer

        'タイトル
        subText(g, fncStr(dtr, "TITLE"), mfntTitle, 15, 12, 180, StringAlignment.Center)
        g.DrawLine(mpenLine, 70, 22, 140, 22)

        '伝票情報（右上）
        subText(g, "伝票日付 " & fncDate(fncDec(dtr, "DDATE")), mfntNormal, 130, 28, 65, StringAlignment.Far)
        ' Format "0" prints the whole number with no separators.
        subText(g, "伝票番号 " & fncDec(dtr, "DENP").ToString("0"), mfntNormal, 130, 33, 65, StringAlignment.Far)
        subText(g, "区分 " & fncStr(dtr, "KUBN_NM") & "   " & intPage & "/" & intPageMax & " 頁", mfntNormal, 130, 38, 65, StringAlignment.Far)

        '得意先（左）
        subText(g, "〒" & fncStr(dtr, "KMF_ZIPCD"), mfntNormal, 15, 30, 110, StringAlignment.Near)
        subText(g, fncStr(dtr, "KMF_ADDR"), mfntNormal, 15, 35, 110, StringAlignment.Near)
        subText(g, fncStr(dtr, "KMF_NM") & "  様", mfntLarge, 15, 42, 110, StringAlignment.Near)
        g.DrawLine(mpenLine, 15, 49, 120, 49)
        subText(g, "TEL " & fncStr(dtr, "KMF_TEL") & "   得意先ｺｰﾄﾞ " & fncDec(dtr, "KYAKU").ToString("0"), mfntSmall, 15, 51, 110, StringAlignment.Near)
        'その他名称（あれば）
        For intI = 1 To 3
            ' SNAME1_NM to SNAME3_NM are optional columns. Absent or blank ones are skipped; the
            ' rest are joined with full-width spaces, and Trim removes the trailing one.
            If dtr.Table.Columns.Contains("SNAME" & intI & "_NM") AndAlso fncStr(dtr, "SNAME" & intI & "_NM") <> "" Then
                strSName &= fncStr(dtr, "SNAME" & intI & "_NM") & "　"
            End If
        Next
        If strSName <> "" Then subText(g, strSName.Trim, mfntSmall, 15, 56, 110, StringAlignment.Near)

        '発行元（右）
        subText(g, fncStr(dtr, "TENPO_NM"), mfntLarge, 130, 45, 65, StringAlignment.Far)
        subText(g, "担当 " & fncStr(dtr, "TANTO_NM"), mfntNormal, 130, 52, 65, StringAlignment.Far)

        ' DENP_TYPE 2 selects the receipt wording here and the stamp box in sub合計印字. Any other
        ' value, including a null read as 0, gets the delivery wording.
        If fncDec(dtr, "DENP_TYPE") = 2 Then
            subText(g, "下記の通り受領いたしました。", mfntNormal, 15, 62, 110, StringAlignment.Near)
        Else
            subText(g, "下記の通り納品いたしました。", mfntNormal, 15, 62, 110, StringAlignment.Near)
        End If

        '明細見出し
        sngY = 68
        ' The fill is drawn before the text and the border so the grey band does not cover them.
        g.FillRectangle(Brushes.Gainsboro, 15, sngY, 180, LINE_H)
        sub明細行(g, sngY, "No", "商品名", "数量", "単価", "金額", "税率")
        g.DrawRectangle(mpenLine, 15, sngY, 180, LINE_H)
        Return sngY + LINE_H
    End Function
#End Region

#Region "明細"
    ''' <summary>
    ''' Prints up to LINE_MAX rows from intStart but always returns sngTop + 126 mm. A short last
    ''' page therefore still gets a full-height empty box, and the totals start at the same height
    ''' on every slip.
    ''' </summary>
    Private Function fnc明細印字(ByVal g As Graphics, ByVal lstRows As List(Of DataRow), ByVal intStart As Integer, ByVal sngY As Single) As Single
        Dim intI As Integer
        Dim dtr As DataRow
        Dim strName As String
        Dim sngTop As Single = sngY

        ' The upper bound is clipped to the list size: with 20 rows, page 2 prints items 18 and
        ' 19.
        For intI = intStart To Math.Min(lstRows.Count, intStart + LINE_MAX) - 1
            dtr = lstRows(intI)
            ' JAN 0（部門売り）は部門名
            If fncDec(dtr, "FLG_NM") = 0 Then
                strName = fncStr(dtr, "BUMON_NM")
            Else
                strName = fncStr(dtr, "JAN_NM")
            End If
            ' The unit price is URKIN_N when there is no allocated discount or the quantity is
            ' zero, which also avoids dividing by zero. Otherwise it is the pre-discount amount
            ' divided by KOSU. Quantity and price keep up to two decimals; the amount keeps none.
            sub明細行(g, sngY, fncDec(dtr, "RNUM").ToString("0"), strName,
                     Format(fncDec(dtr, "KOSU"), "#,##0.##"),
                     Format(If(fncDec(dtr, "SKEIANBN") = 0 OrElse fncDec(dtr, "KOSU") = 0, fncDec(dtr, "URKIN_N"), fnc按分前金額(dtr) / fncDec(dtr, "KOSU")), "#,##0.##"),
                     Format(fnc按分前金額(dtr), "#,##0"),
                     fncDec(dtr, "TAXRATE").ToString("0.#") & "%")
            sngY += LINE_H
            ' The thin rule is drawn only under printed rows; empty rows in the box get none.
            g.DrawLine(mpenThin, 15, sngY, 195, sngY)
        Next
        '空行を含めて枠を描く
        sngY = sngTop + LINE_H * LINE_MAX
        g.DrawRectangle(mpenLine, 15, sngTop, 180, sngY - sngTop)
        Return sngY
    End Function

    ''' <summary>明細の金額は小計値引の按分前（画面と同じ。値引は合計欄に出す）</summary>
    Private Function fnc按分前金額(ByVal dtr As DataRow) As Decimal
        ' Adds the allocated discount back, e.g. URKEI_N 950 and SKEIANBN 50 give 1,000, so 1,000
        ' / KOSU 4 prints a unit price of 250. sub合計印字 sums this value over all rows to get 売上計.
        Return fncDec(dtr, "URKEI_N") + fncDec(dtr, "SKEIANBN")
    End Function

    ''' <summary>
    ''' The heading and every detail row share these column boxes. The 1 mm offset places the text
    ''' inside the 7 mm band.
    ''' </summary>
    Private Sub sub明細行(ByVal g As Graphics, ByVal sngY As Single, ByVal strNo As String, ByVal strName As String,
                         ByVal strKosu As String, ByVal strTanka As String, ByVal strKingaku As String, ByVal strRate As String)
        sngY += 1.0!
        subText(g, strNo, mfntNormal, 15, sngY, 10, StringAlignment.Center)
        subText(g, strName, mfntNormal, 27, sngY, 85, StringAlignment.Near)
        subText(g, strKosu, mfntNormal, 112, sngY, 18, StringAlignment.Far)
        subText(g, strTanka, mfntNormal, 131, sngY, 22, StringAlignment.Far)
        subText(g, strKingaku, mfntNormal, 154, sngY, 26, StringAlignment.Far)
        subText(g, strRate, mfntNormal, 181, sngY, 13, StringAlignment.Far)
    End Sub
#End Region

#Region "合計・税率別内訳"
    ''' <summary>
    ''' The right side stacks the total rows from 3 mm below the detail box; the left side holds the
    ''' per-rate breakdown. Whichever side ends lower decides where the memo and stamp box go.
    ''' </summary>
    Private Sub sub合計印字(ByVal g As Graphics, ByVal lstRows As List(Of DataRow), ByVal sngY As Single)
        Dim dtr As DataRow = lstRows(0)
        ' 売上計 is summed from the rows, while 値引, 消費税, 内消費税 and 合計 are printed as stored in the
        ' first row.
        Dim dec売上計 As Decimal = 0
        Dim dec内税 As Decimal = fncDec(dtr, "UTIZEI")
        Dim sngT As Single = sngY + 3
        Dim sngR As Single = sngT

        For Each dtrLine As DataRow In lstRows
            dec売上計 += fnc按分前金額(dtrLine)
        Next

        '合計（右）: 合計 = 売上計 + 消費税 + 値引（値引は負で保持）
        sub合計行(g, sngR, "売上計", dec売上計) : sngR += LINE_H
        sub合計行(g, sngR, "値引", fncDec(dtr, "S_NEBK")) : sngR += LINE_H
        sub合計行(g, sngR, "消費税", fncDec(dtr, "TAX")) : sngR += LINE_H
        ' The increment after the colon belongs to the single-line If, so sngR advances only when
        ' the inclusive-tax row is drawn. Drawing it moves 合計 down one LINE_H.
        If dec内税 <> 0 Then sub合計行(g, sngR, "(内消費税)", dec内税) : sngR += LINE_H
        g.FillRectangle(Brushes.Gainsboro, 125, sngR, 70, LINE_H)
        sub合計行(g, sngR, "合計", fncDec(dtr, "TURIAGE"), True) : sngR += LINE_H
        ' The box encloses 4 or 5 rows, that is 28 or 35 mm.
        g.DrawRectangle(mpenLine, 125, sngT, 70, sngR - sngT)

        '税率別内訳（左）
        subText(g, "税率別内訳", mfntSmall, 15, sngT, 100, StringAlignment.Near)
        ' The layout is a 5 mm caption, a 5 mm column heading, then 4.5 mm per rate, plus 4.5 mm
        ' for each non-zero tax-exempt line.
        sngT += 5
        sub税率行(g, sngT, "税率", "外税対象額", "消費税", "内税対象額", "内消費税")
        g.DrawLine(mpenLine, 15, sngT + 4.5!, 110, sngT + 4.5!)
        sngT += 5
        If STaxDt IsNot Nothing Then
            ' The filter omits DENP_TYPE, so the delivery note, copy and receipt of one slip all
            ' print the same breakdown. The keys are formatted with "0", so they compare as
            ' numbers.
            For Each dtrTax As DataRow In STaxDt.Select("KUBN = " & fncDec(dtr, "KUBN").ToString("0") &
                                                       " AND DDATE = " & fncDec(dtr, "DDATE").ToString("0") &
                                                       " AND DENP = " & fncDec(dtr, "DENP").ToString("0"), "TAXRATE DESC")
                sub税率行(g, sngT, fncDec(dtrTax, "TAXRATE").ToString("0") & "%",
                         Format(fncDec(dtrTax, "STaxedAmount"), "#,##0"), Format(fncDec(dtrTax, "STax"), "#,##0"),
                         Format(fncDec(dtrTax, "UTaxedAmount"), "#,##0"), Format(fncDec(dtrTax, "UTax"), "#,##0"))
                sngT += 4.5!
                If fncDec(dtrTax, "HTaxedAmount") <> 0 Then
                    subText(g, "非課税 " & Format(fncDec(dtrTax, "HTaxedAmount"), "#,##0"), mfntSmall, 26, sngT, 60, StringAlignment.Near)
                    sngT += 4.5!
                End If
            Next
        End If

        '備考
        sngY = Math.Max(sngR, sngT) + 4
        ' The memo line is printed only when MEMO1 is non-blank after trimming, and it pushes the
        ' stamp box down 7 mm.
        If fncStr(dtr, "MEMO1") <> "" Then
            subText(g, "備考 " & fncStr(dtr, "MEMO1"), mfntNormal, 15, sngY, 180, StringAlignment.Near)
            sngY += 7
        End If

        '受領書は受領印欄
        If fncDec(dtr, "DENP_TYPE") = 2 Then
            ' A 30 mm square stamp box, right-aligned to the 195 mm edge.
            g.DrawRectangle(mpenLine, 165, sngY, 30, 30)
            subText(g, "受領印", mfntSmall, 165, sngY + 1, 30, StringAlignment.Center)
        End If
    End Sub

    Private Sub sub税率行(ByVal g As Graphics, ByVal sngY As Single, ByVal strRate As String, ByVal strSTaxed As String,
                         ByVal strSTax As String, ByVal strUTaxed As String, ByVal strUTax As String)
        subText(g, strRate, mfntSmall, 15, sngY, 10, StringAlignment.Far)
        subText(g, strSTaxed, mfntSmall, 26, sngY, 22, StringAlignment.Far)
        subText(g, strSTax, mfntSmall, 49, sngY, 18, StringAlignment.Far)
        subText(g, strUTaxed, mfntSmall, 68, sngY, 22, StringAlignment.Far)
        subText(g, strUTax, mfntSmall, 91, sngY, 18, StringAlignment.Far)
    End Sub

    Private Sub sub合計行(ByVal g As Graphics, ByVal sngY As Single, ByVal strName As String, ByVal decValue As Decimal,
                         Optional ByVal blnBold As Boolean = False)
        Dim fnt As Font = If(blnBold, mfntBold, mfntNormal)
        subText(g, strName, fnt, 127, sngY + 1, 30, StringAlignment.Near)
        subText(g, Format(decValue, "#,##0"), fnt, 155, sngY + 1, 38, StringAlignment.Far)
        g.DrawLine(mpenThin, 125, sngY + LINE_H, 195, sngY + LINE_H)
    End Sub
#End Region

#Region "共通"
    Private Sub subText(ByVal g As Graphics, ByVal strText As String, ByVal fnt As Font,
                        ByVal sngX As Single, ByVal sngY As Single, ByVal sngW As Single, ByVal enmAlign As StringAlignment)
        ' NoWrap with ellipsis trimming keeps each value on one line inside its box. Text wider
        ' than sngW is cut with "…" instead of running into the next column.
        Using sf As New StringFormat(StringFormatFlags.NoWrap)
            sf.Alignment = enmAlign
            sf.Trimming = StringTrimming.EllipsisCharacter
            ' 高さは代替フォント（和文）の行間も入るよう文字サイズの2倍(mm)とする
            g.DrawString(strText, fnt, Brushes.Black, New RectangleF(sngX, sngY, sngW, fnt.Size * 2.0!), sf)
        End Using
    End Sub

    ''' <summary>ポイント指定のフォントを mm 単位で作る</summary>
    Private Function fncFont(ByVal sngPoint As Single, ByVal enmStyle As FontStyle) As Font
        ' Converts points to mm: 10 pt × 25.4 / 72 ≈ 3.53 mm. With GraphicsUnit.World the size
        ' follows the page's mm transform, and subText's box height, Size × 2, comes to about 7.06
        ' mm.
        Return New Font(FONT_NAME, sngPoint * 25.4! / 72.0!, enmStyle, GraphicsUnit.World)
    End Function

    Private Function fncStr(ByVal dtr As DataRow, ByVal strCol As String) As String
        ' DBNull becomes "" and other values are trimmed, so blank-padded columns compare equal to
        ' "" in the checks above.
        If IsDBNull(dtr(strCol)) Then Return ""
        Return CStr(dtr(strCol)).Trim
    End Function

    Private Function fncDec(ByVal dtr As DataRow, ByVal strCol As String) As Decimal
        ' DBNull reads as 0. A null SKEIANBN therefore counts as no discount, and a null UTIZEI
        ' hides the inclusive-tax row.
        If IsDBNull(dtr(strCol)) Then Return 0
        Return CDec(dtr(strCol))
    End Function

    ''' <summary>yyyyMMdd の数値を yyyy年MM月dd日 にする</summary>
    Private Function fncDate(ByVal decDate As Decimal) As String
        ' Padding to eight digits means a null date, read as 0, prints as 0000年00月00日 instead of
        ' failing in Substring.
        Dim strDate As String = decDate.ToString("00000000")
        Return strDate.Substring(0, 4) & "年" & strDate.Substring(4, 2) & "月" & strDate.Substring(6, 2) & "日"
    End Function
#End Region

End Class
