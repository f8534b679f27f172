' Builds the Oracle queries behind delivery-slip printing and carries out the immediate print of
' one slip. There are two query pairs. One pair selects every slip for a processing-date range at
' this terminal and store. The other selects the single slip named by gobjURTZ.mudtKey and the
' register box. Each pair returns slip detail lines joined to their URTZT header, plus
' per-tax-rate totals that fit the keyed table from CreateSTaxDataTable. QuickPrint runs the
' single-slip pair, fills the shared gdtbPrint and hands both tables to the rptNorretra report,
' reporting progress through CntFP. The remaining code sets up the header panel and control tags,
' looks up names and opens the emergency product form.
Option Explicit On

Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports System.Windows.Forms
Imports GrapeCity.Win.MultiRow
Imports System.Xml.Serialization

Partial Public Class frmH0501YS
    Inherits System.Windows.Forms.Form

#Region " 機能：納品書印刷　"
    '機能：納品書印刷　
#End Region

    'コントロール配列

    ' XMLマッピング用データクラス

    ''' <summary>
    ''' 納品書印刷SQL
    ''' </summary>
    ''' <param name="intS_DATE_From"></param>
    ''' <param name="intS_DATE_To"></param>
    ''' <returns></returns>
    ''' <remarks></remarks> 
    Private Function fncMakePrintSQL(ByVal intS_DATE_From As Integer, ByVal intS_DATE_To As Integer) As String
        ' The query joins each URTZM detail line (A) to its URTZT header (G) on eight key columns
        ' and outer-joins the product, store, customer, staff and department masters, so a line
        ' whose master row is missing still prints, with blanks or zeros from NVL.
        Dim strSQL As String = ""
        strSQL += " SELECT "
        strSQL += "   NVL(A.KUBN    ,0 ) AS KUBN    " '区分
        ' DECODE maps only KUBN 1 to '売上'; any other value, e.g. 2, yields '返品'.
        strSQL += "  ,DECODE(A.KUBN ,1 ,'売上', '返品') AS KUBN_NM " '区分名
        strSQL += "  ,NVL(A.TENPO   ,0 ) AS TENPO   " '店舗ｺｰﾄﾞ
        strSQL += "  ,NVL(C.NM   ,' '  ) AS TENPO_NM " '店舗名
        strSQL += "  ,NVL(D.NM   ,' '  ) AS KMF_NM " '客層名
        ' The fixed placeholder columns keep this column list identical to fncMakeNowSQL's, so
        ' either query yields the same set of columns.
        strSQL += "  ,' ' AS TITLE    "  'TITLE
        strSQL += "  ,0 AS DENP_TYPE    " '伝票ﾀｲﾌﾟ
        ' Numbers the lines of each slip from 1 in GYO order, e.g. GYO 10, 20, 30 become 1, 2,
        ' 3; the slip is the key of the ORDER BY below, so the same slip number on another
        ' kind, customer or date starts again at 1.
        strSQL += "  ,ROW_NUMBER() OVER (PARTITION BY A.KUBN, A.TENPO, A.KYAKU, A.DDATE, A.DENP ORDER BY A.GYO) AS RNUM"  '明細行
        strSQL += "  ,NVL(D.ZIPCD,' '  ) AS KMF_ZIPCD " '郵便番号
        ' Oracle treats a NULL operand of || as empty, so a customer with only ADDR1 still gets
        ' that address; NVL substitutes a space only when both parts are NULL.
        strSQL += "  ,NVL(D.ADDR1 || D.ADDR2,' '  ) AS KMF_ADDR " '住所
        strSQL += "  ,NVL(D.TEL  ,' '  ) AS KMF_TEL " '電話番号
        strSQL += "  ,NVL(A.UKINS   ,0 ) AS UKINS  "  '売上金計 名入無し(税))'ヘッダーに移行20100314
        strSQL += "  ,NVL(A.URKEIS  ,0 ) AS URKEIS "  '売上計(税))
        strSQL += "  ,NVL(A.NEBKS   ,0 ) AS NEBKS  "  '値引計 (税))
        strSQL += "  ,NVL(D.SKUBN1  ,0 ) AS SKUBN1 "  'SKUBN1
        strSQL += "  ,NVL(D.SKUBN2  ,0 ) AS SKUBN2 "  'SKUBN2
        strSQL += "  ,NVL(D.SKUBN3  ,0 ) AS SKUBN3 "  'SKUBN3
        strSQL += "  ,NVL(A.DDATE   ,0 ) AS DDATE  "  '伝票日付
        strSQL += "  ,NVL(A.DENP    ,0 ) AS DENP   "  '伝票番号
        strSQL += "  ,NVL(A.KYAKU   ,0 ) AS KYAKU  "  '取引先
        strSQL += "  ,NVL(A.GYO     ,0 ) AS GYO    "  '行
        strSQL += "  ,NVL(A.TANTO   ,0 ) AS TANTO  "  '担当者
        strSQL += "  ,NVL(E.NM   ,' '  ) AS TANTO_NM " '担当者名
        strSQL += "  ,NVL(A.JAN     ,0 ) AS JAN    "  'ＪＡＮ
        strSQL += "  ,NVL(B.NM     ,' ') AS JAN_NM   "  '商品名
        strSQL += "  ,NVL(B.TANI   ,0  ) AS TANI     "  '単位
        strSQL += "  ,NVL(F.NM     ,' ') AS BUMON_NM "  '部門名
        strSQL += "  ,NVL(A.KOSU    ,0 ) AS KOSU   "  'CS
        ' TAXKUBN 0 takes the URKIN/URKEI amounts; any other value takes the S-suffixed ones, e.g.
        ' TAXKUBN 1 returns URKINS.
        strSQL += "  ,DECODE(A.TAXKUBN, 0, A.URKIN ,A.URKINS) AS URKIN_N "  '売上金（名入れ無し））A.TAXKUBN=1(本体）
        strSQL += "  ,DECODE(A.TAXKUBN, 0, A.URKEI, A.URKEIS) AS URKEI_N "  '売上計(内税)）
        strSQL += "  ,NVL(A.SKEIANBN ,0 ) AS SKEIANBN "  '締め計上 1:売上 2:締め
        strSQL += "  ,NVL(A.MIXANBN  ,0 ) AS MIXANBN  "  '名入れ区分(0:名入れ無し 1:名入れ)
        ' Lines with JAN 0 get FLG_NM 0, and any other JAN value gets 1.
        strSQL += "  ,DECODE(A.JAN, 0, 0, 1) AS FLG_NM " '商品名有り無しフラグ
        strSQL += "  ,NVL(G.DATA2   ,0 ) AS TKOSU   "  '対象個数
        strSQL += "  ,NVL(G.DATA3   ,0 ) AS TURIAGE  "  '売上金
        strSQL += "  ,NVL(G.DATA6   ,0 ) AS S_NEBK  "  '値引金額
        strSQL += "  ,NVL(G.DATA10  ,0 ) AS TAX " '消費税計
        strSQL += "  ,NVL(G.DATA11  ,0 ) AS UTIZEI" 'うち税（軽減対象仮課税消費税額）
        strSQL += "  ,NVL(G.MEMO1 , ' ') AS MEMO1 "  'メモ１
        strSQL += "  ,NVL(A.S_DATE  ,0 ) AS S_DATE  "  '処理日
        strSQL += "  ,NVL(A.UTIME   ,0 ) AS UTIME  "  '時間
        ' TAXKUBN 2 forces the registration number to 0; other values keep TAXNO, or 0 when it is
        ' NULL.
        strSQL += "  ,DECODE(A.TAXKUBN, 2, 0 , NVL(A.TAXNO, 0)) AS TAXNO "  'インボイス登録番号
        strSQL += "  ,NVL(A.TAXRATE ,0 ) AS TAXRATE  " '消費税率
        strSQL += "  ,0 AS TANTO_INI    "  '推奨担当者コード
        strSQL += "  ,' ' AS TANTO_INI_NM    "  '推奨担当者名
        strSQL += " FROM URTZM A, SYOHN B, TENPO C, KMF D, TANTO E, BUMON F, URTZT G"
        strSQL += " WHERE "
        strSQL += "      A.KAISYA  = G.KAISYA "
        strSQL += "  AND A.S_DATE  = G.S_DATE "
        strSQL += "  AND A.TENPO  = G.TENPO "
        strSQL += "  AND A.REGNO  = G.REGNO"
        strSQL += "  AND A.KUBN  = G.KUBN "
        strSQL += "  AND A.KYAKU  = G.KYAKU "
        strSQL += "  AND A.DDATE  = G.DDATE "
        strSQL += "  AND A.DENP  = G.DENP "
        ' BGYO 0 and DELDATE 0 restrict A to undeleted lines with BGYO 0; G is held to the same
        ' DELDATE rule below.
        strSQL += "  AND A.BGYO = 0 "
        strSQL += "  AND A.DELDATE = 0 "
        ' Header rows are narrowed to this company, this terminal, the inclusive processing-date
        ' range, the store typed in txtTenpo, DKUBN 0 and DATA13 1; the detail side follows
        ' through the join.
        strSQL += "  AND G.KAISYA = " & gintIni会社
        strSQL += "  AND G.TNMTNO = " & gintIni端末.ToString 'IDX追加
        strSQL += "  AND G.S_DATE BETWEEN " & intS_DATE_From.ToString & " AND " & intS_DATE_To.ToString
        strSQL += "  AND G.TENPO = " & fncCheck_CInt(Me.txtTenpo.Text)
        strSQL += "  AND G.DKUBN = 0 "
        strSQL += "  AND G.DATA13 = 1 "
        strSQL += "  AND G.DELDATE = 0 "
        strSQL += "  AND A.KAISYA = B.KAISYA(+)"
        ' When the product lock flag is 1, products are looked up under store 0 for every slip;
        ' otherwise they are looked up under the slip's own store.
        If gintSyohnTenpoLock = 1 Then
            strSQL += "  AND 0 = B.TENPO(+)"
        Else
            strSQL += "  AND A.TENPO  = B.TENPO(+)"
        End If
        strSQL += "  AND A.JAN    = B.CD(+)"
        strSQL += "  AND A.KAISYA = C.KAISYA(+)"
        strSQL += "  AND A.TENPO = C.CD(+)"
        strSQL += "  AND A.KAISYA = D.KAISYA(+)"
        strSQL += "  AND A.CCD = D.CCD(+)"
        strSQL += "  AND A.KAISYA = E.KAISYA(+)"
        strSQL += "  AND A.TANTO = E.CD(+)"
        strSQL += "  AND A.KAISYA = F.KAISYA(+)"
        strSQL += "  AND A.BUMON  = F.CD(+)"
        ' The ORDER BY uses the RNUM partition columns followed by GYO, so each slip's lines come
        ' out together and already in numbered order.
        strSQL += " ORDER BY A.KUBN, A.TENPO, A.KYAKU, A.DDATE, A.DENP, A.GYO "

        ' As a side effect, the store number used in the query is kept in mintPrintTenpo, read
        ' from the same text box so the two agree.
        mintPrintTenpo = fncCheck_CInt(Me.txtTenpo.Text)

        Return strSQL
    End Function

    ''' <summary>
    ''' 軽減税率対応消費税率別印刷SQL（消費税データ取得）
    ''' </summary>
    ''' <param name="intS_DATE_From"></param>
    ''' <param name="intS_DATE_To"></param>
    ''' <returns></returns>
    ''' <remarks></remarks> 
    Private Function fncMakePrintTaxSQL(ByVal intS_DATE_From As Integer, ByVal intS_DATE_To As Integer) As String
        ' Sums the DKUBN 101 rows of URTZT per kind, slip date, slip number and tax rate (DATA1),
        ' for the same company, terminal, date range and store as fncMakePrintSQL; rate 0 rows are
        ' dropped by DATA1 > 0. For example, two rows for slip 5 at rate 10 with DATA5 of 30 and
        ' 20 give one row with STax 50.
        Dim strSQL As String = " SELECT "
        strSQL &= "   A.KUBN "
        strSQL &= "  ,A.DDATE "
        strSQL &= "  ,A.DENP "
        strSQL &= "  ,A.DATA1 AS TAXRATE "
        strSQL &= "  ,SUM(A.DATA3) AS STaxedAmount "
        strSQL &= "  ,SUM(A.DATA4) AS UTaxedAmount "
        strSQL &= "  ,SUM(A.DATA5) AS STax "
        strSQL &= "  ,SUM(A.DATA6) AS UTax "
        strSQL &= "  ,SUM(A.DATA7) AS HTaxedAmount "
        strSQL &= " FROM URTZT A "
        strSQL &= " WHERE "
        strSQL &= "      A.KAISYA = " & gintIni会社
        strSQL += "  AND A.TNMTNO = " & gintIni端末.ToString
        strSQL += "  AND A.S_DATE BETWEEN " & intS_DATE_From.ToString & " AND " & intS_DATE_To.ToString
        strSQL += "  AND A.TENPO = " & fncCheck_CInt(Me.txtTenpo.Text)
        strSQL += "  AND A.DKUBN = 101 "
        strSQL += "  AND A.DATA1 > 0 "
        strSQL += "  AND A.DELDATE = 0 "
        strSQL &= " GROUP BY A.KUBN, A.DDATE, A.DENP, A.DATA1 "
        Return strSQL
    End Function

    ''' <summary>
    ''' 印刷フラグを更新する（無効化）
    ''' </summary>
    ''' <param name="intS_DATE_From"></param>
    ''' <param name="intS_DATE_To"></param>
    ''' <returns></returns>
    ''' <remarks></remarks> 
    Private Function fncUpdatePrintFlg(ByVal intS_DATE_From As Integer, ByVal intS_DATE_To As Integer) As Boolean

        ' The progress message is shown and repainted before the update, so the user sees it while
        ' the call runs.
        CntFP.mcntFPstrMsg = " 印刷済フラグ更新中・・・"
        CntFP.cntsubFP_Disp(5) ''メッセージ更新
        CntFP.Refresh()

        'URTZMオブジェクト初期化
        With gobjURTZ
            ' Company, program ID and store must be set on the shared gobjURTZ before Update_DENPR
            ' runs; the store comes from txtTenpo, as in the print queries, and the date range is
            ' passed straight through.
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
            .mudtKey.intTENPO = fncCheck_CInt(Me.txtTenpo.Text)
        End With
        Return gobjURTZ.Update_DENPR(intS_DATE_From, intS_DATE_To)
    End Function

#Region "[　参照　]    　印刷時の表示の内容と同じSQL文を実行する「現在の内容」"

    ''' <summary>
    ''' 納品書印刷SQL
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks> 
    Private Function fncMakeNowSQL() As String
        ' Uses the same columns, joins and order as fncMakePrintSQL, but picks rows by the single
        ' slip in gobjURTZ.mudtKey (processing date, store, slip date, slip number) plus the
        ' register in txtRegi, with no terminal or DATA13 condition; mudtKey must be filled before
        ' calling.
        Dim strSQL As String = ""
        strSQL += " SELECT "
        strSQL += "   NVL(A.KUBN    ,0 ) AS KUBN    " '区分
        strSQL += "  ,DECODE(A.KUBN ,1 ,'売上', '返品') AS KUBN_NM " '区分名
        strSQL += "  ,NVL(A.TENPO   ,0 ) AS TENPO   " '店舗ｺｰﾄﾞ
        strSQL += "  ,NVL(C.NM   ,' '  ) AS TENPO_NM " '店舗名
        strSQL += "  ,NVL(D.NM   ,' '  ) AS KMF_NM " '客層名
        strSQL += "  ,' ' AS TITLE    "  'TITLE
        strSQL += "  ,0 AS DENP_TYPE    " '伝票ﾀｲﾌﾟ
        strSQL += "  ,ROW_NUMBER() OVER (PARTITION BY A.DENP ORDER BY A.GYO) AS RNUM"  '明細行
        strSQL += "  ,NVL(D.ZIPCD,' '  ) AS KMF_ZIPCD " '郵便番号
        strSQL += "  ,NVL(D.ADDR1 || D.ADDR2,' '  ) AS KMF_ADDR " '住所
        strSQL += "  ,NVL(D.TEL  ,' '  ) AS KMF_TEL " '電話番号
        strSQL += "  ,NVL(A.UKINS   ,0 ) AS UKINS  "  '売上金計 名入無し(税))'ヘッダーに移行20100314
        strSQL += "  ,NVL(A.URKEIS  ,0 ) AS URKEIS "  '売上計(税))
        strSQL += "  ,NVL(A.NEBKS   ,0 ) AS NEBKS  "  '値引計 (税))
        strSQL += "  ,NVL(D.SKUBN1  ,0 ) AS SKUBN1 "  'SKUBN1
        strSQL += "  ,NVL(D.SKUBN2  ,0 ) AS SKUBN2 "  'SKUBN2
        strSQL += "  ,NVL(D.SKUBN3  ,0 ) AS SKUBN3 "  'SKUBN3
        strSQL += "  ,NVL(A.DDATE   ,0 ) AS DDATE  "  '伝票日付
        strSQL += "  ,NVL(A.DENP    ,0 ) AS DENP   "  '伝票番号
        strSQL += "  ,NVL(A.KYAKU   ,0 ) AS KYAKU  "  '取引先
        strSQL += "  ,NVL(A.GYO     ,0 ) AS GYO    "  '行
        strSQL += "  ,NVL(A.TANTO   ,0 ) AS TANTO  "  '担当者
        strSQL += "  ,NVL(E.NM   ,' '  ) AS TANTO_NM " '担当者名
        strSQL += "  ,NVL(A.JAN     ,0 ) AS JAN    "  'ＪＡＮ
        strSQL += "  ,NVL(B.NM     ,' ') AS JAN_NM   "  '商品名
        strSQL += "  ,NVL(B.TANI   ,0  ) AS TANI     "  '単位
        strSQL += "  ,NVL(F.NM     ,' ') AS BUMON_NM "  '部門名
        strSQL += "  ,NVL(A.KOSU    ,0 ) AS KOSU   "  'CS
        strSQL += "  ,DECODE(A.TAXKUBN, 0, A.URKIN ,A.URKINS) AS URKIN_N "  '売上金（名入れ無し）
        strSQL += "  ,DECODE(A.TAXKUBN, 0, A.URKEI, A.URKEIS) AS URKEI_N "  '売上計(内税)）
        strSQL += "  ,NVL(A.SKEIANBN ,0 ) AS SKEIANBN "  '締め計上 1:売上 2:締め
        strSQL += "  ,NVL(A.MIXANBN  ,0 ) AS MIXANBN  "  '名入れ区分(0:名入れ無し 1:名入れ)
        strSQL += "  ,DECODE(A.JAN, 0, 0, 1) AS FLG_NM " '商品名有り無しフラグ
        strSQL += "  ,NVL(G.DATA2    ,0 ) AS TKOSU   "  '対象個数
        strSQL += "  ,NVL(G.DATA3   ,0 ) AS TURIAGE  "  '売上金
        strSQL += "  ,NVL(G.DATA6   ,0 ) AS S_NEBK  "  '値引金額
        strSQL += "  ,NVL(G.DATA10  ,0 ) AS TAX " '消費税計
        strSQL += "  ,NVL(G.DATA11  ,0 ) AS UTIZEI" 'うち税（軽減対象仮課税消費税額）
        strSQL += "  ,NVL(G.MEMO1 , ' ') AS MEMO1 "  'メモ１
        strSQL += "  ,NVL(A.S_DATE  ,0 ) AS S_DATE  "  '処理日
        strSQL += "  ,NVL(A.UTIME   ,0 ) AS UTIME  "  '時間
        strSQL += "  ,DECODE(A.TAXKUBN, 2, 0 , NVL(A.TAXNO, 0)) AS TAXNO "  'インボイス登録番号
        strSQL += "  ,NVL(A.TAXRATE ,0 ) AS TAXRATE  " '消費税率
        strSQL += "  ,0 AS TANTO_INI    "  '推奨担当者コード
        strSQL += "  ,' ' AS TANTO_INI_NM    "  '推奨担当者名
        strSQL += " FROM URTZM A, SYOHN B, TENPO C, KMF D, TANTO E, BUMON F, URTZT G"
        strSQL += " WHERE "
        strSQL += "      A.KAISYA  = G.KAISYA "
        strSQL += "  AND A.S_DATE  = G.S_DATE "
        strSQL += "  AND A.TENPO  = G.TENPO "
        strSQL += "  AND A.REGNO  = G.REGNO"
        strSQL += "  AND A.KUBN  = G.KUBN "
        strSQL += "  AND A.KYAKU  = G.KYAKU "
        strSQL += "  AND A.DDATE  = G.DDATE "
        strSQL += "  AND A.DENP  = G.DENP "
        strSQL += "  AND A.REGNO = " & fncCheck_CInt(Me.txtRegi.Text)
        strSQL += "  AND A.BGYO = 0 "
        strSQL += "  AND A.DELDATE = 0 "
        strSQL += "  AND G.KAISYA = " & gintIni会社
        strSQL += "  AND G.DKUBN = 0 "
        strSQL += "  AND G.DELDATE = 0 "
        With gobjURTZ
            strSQL += "  AND G.S_DATE   = " & .mudtKey.intS_DATE
            strSQL += "  AND G.TENPO   = " & .mudtKey.intTENPO
            strSQL += "  AND G.DDATE   = " & .mudtKey.intDDATE
            strSQL += "  AND G.DENP   = " & .mudtKey.intDENP
        End With
        strSQL += "  AND A.KAISYA = B.KAISYA(+)"
        If gintSyohnTenpoLock = 1 Then
            strSQL += "  AND 0 = B.TENPO(+)"
        Else
            strSQL += "  AND A.TENPO  = B.TENPO(+)"
        End If
        strSQL += "  AND A.JAN    = B.CD(+)"
        strSQL += "  AND A.KAISYA = C.KAISYA(+)"
        strSQL += "  AND A.TENPO = C.CD(+)"
        strSQL += "  AND A.KAISYA = D.KAISYA(+)"
        strSQL += "  AND A.CCD = D.CCD(+)"
        strSQL += "  AND A.KAISYA = E.KAISYA(+)"
        strSQL += "  AND A.TANTO = E.CD(+)"
        strSQL += "  AND A.KAISYA = F.KAISYA(+)"
        strSQL += "  AND A.BUMON  = F.CD(+)"
        strSQL += " ORDER BY A.KUBN, A.TENPO, A.KYAKU, A.DDATE, A.DENP, A.GYO "

        ' Here mintPrintTenpo follows the key's store rather than txtTenpo.
        mintPrintTenpo = gobjURTZ.mudtKey.intTENPO

        Return strSQL
    End Function

    ''' <summary>
    ''' 軽減税率対応消費税率別印刷SQL（消費税データ取得）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks> 
    Private Function fncMakeNowTaxSQL() As String
        ' Gets per-rate tax totals for the one slip in gobjURTZ.mudtKey and register txtRegi,
        ' grouped the same way as fncMakePrintTaxSQL so the rows fit CreateSTaxDataTable's key.
        Dim strSQL As String = " SELECT "
        strSQL &= "   A.KUBN "
        strSQL &= "  ,A.DDATE "
        strSQL &= "  ,A.DENP "
        strSQL &= "  ,A.DATA1 AS TAXRATE "
        strSQL &= "  ,SUM(A.DATA3) AS STaxedAmount "
        strSQL &= "  ,SUM(A.DATA4) AS UTaxedAmount "
        strSQL &= "  ,SUM(A.DATA5) AS STax "
        strSQL &= "  ,SUM(A.DATA6) AS UTax "
        strSQL &= "  ,SUM(A.DATA7) AS HTaxedAmount "
        strSQL &= " FROM URTZT A "
        strSQL &= " WHERE "
        strSQL &= "      A.KAISYA = " & gintIni会社
        With gobjURTZ
            strSQL &= "  AND A.S_DATE   = " & .mudtKey.intS_DATE
            strSQL &= "  AND A.TENPO   = " & .mudtKey.intTENPO
            strSQL &= "  AND A.DDATE   = " & .mudtKey.intDDATE
            strSQL &= "  AND A.DENP   = " & .mudtKey.intDENP
        End With
        strSQL += "  AND A.REGNO = " & fncCheck_CInt(Me.txtRegi.Text)
        strSQL += "  AND A.DKUBN = 101 "
        strSQL += "  AND A.DATA1 > 0 "
        strSQL += "  AND A.DELDATE = 0 "
        strSQL &= " GROUP BY A.KUBN, A.DDATE, A.DENP, A.DATA1 "
        Return strSQL
    End Function

    ''' <summary>
    ''' 消費税データテーブル作成
    ''' </summary>
    ''' <returns>消費税データテーブル</returns>
    ''' <remarks></remarks>
    Private Function CreateSTaxDataTable() As DataTable

        ' Creates an empty table shaped for the tax queries' result columns.
        Dim dtbSTax As New DataTable
        Dim dtcKUBN As DataColumn = dtbSTax.Columns.Add("KUBN", GetType(Integer))
        Dim dtcDDATE As DataColumn = dtbSTax.Columns.Add("DDATE", GetType(Integer))
        Dim dtcDENP As DataColumn = dtbSTax.Columns.Add("DENP", GetType(Integer))
        Dim dtcTAXRATE As DataColumn = dtbSTax.Columns.Add("TAXRATE", GetType(Integer))
        ' The four-column key matches the GROUP BY of both tax queries, so each kind, date, slip
        ' and rate appears once; the primary key does not allow a second row with the same four
        ' values.
        dtbSTax.PrimaryKey = {dtcKUBN, dtcDDATE, dtcDENP, dtcTAXRATE}
        ' Amount columns default to 0, so a row created without them holds 0 rather than DBNull.
        dtbSTax.Columns.Add("STaxedAmount", GetType(Decimal)).DefaultValue = 0 'S外税対象取引金額
        dtbSTax.Columns.Add("UTaxedAmount", GetType(Decimal)).DefaultValue = 0 'U外税対象取引金額
        dtbSTax.Columns.Add("STax", GetType(Decimal)).DefaultValue = 0 'S消費税額等
        dtbSTax.Columns.Add("UTax", GetType(Decimal)).DefaultValue = 0 'U消費税額等
        dtbSTax.Columns.Add("HTaxedAmount", GetType(Decimal)).DefaultValue = 0 '課税対象額

        Return dtbSTax

    End Function

#End Region

#Region "[　共通　]     その他名称マスタからの取得"
    ''相手先マスタから相手先名を設定
    Private Sub SetSNAME_NM(ByRef dtbPrint As DataTable)

        ' Adds name columns for the three customer classification codes and fills them row by row.
        Dim lngSNAME_CD As Long

        ' Only SNAME1_NM is checked, but the three columns are always added together, so calling
        ' this again on the same table does not add them twice.
        If dtbPrint.Columns("SNAME1_NM") Is Nothing Then
            dtbPrint.Columns.Add("SNAME1_NM", GetType(String))
            dtbPrint.Columns.Add("SNAME2_NM", GetType(String))
            dtbPrint.Columns.Add("SNAME3_NM", GetType(String))
        End If

        ' For each code, the shared gobjSName slot 0 is loaded with the company, a main code (91,
        ' 92 or 93 for SKUBN1, 2 or 3) and the code as sub key, and then looked up. The SKUBN
        ' values come through NVL(...,0) in the print queries, so they are never DBNull. For
        ' example, SKUBN1 0 gives SNAME1_NM "", and SKUBN2 4 with a found name gives that name.
        For Each dtrMeisai As DataRow In dtbPrint.Rows
            '相手先マスタ(SKUBN1)を取得
            lngSNAME_CD = dtrMeisai.Item("SKUBN1")
            With gobjSName.mudtSNAME(0)
                .mintKAISYA = gintIni会社
                .mintMAIN = 91
                .mlngSUB = lngSNAME_CD
            End With
            ' AndAlso skips the lookup for codes of 0 or less, and a failed lookup also yields an
            ' empty name, so every row ends with a string in all three columns.
            If 0 < lngSNAME_CD AndAlso gobjSName.fncその他名_get = True Then
                dtrMeisai.Item("SNAME1_NM") = gobjSName.mudtSNAME(0).mstrNM
            Else
                dtrMeisai.Item("SNAME1_NM") = ""
            End If
            '相手先マスタ(SKUBN2)を取得
            lngSNAME_CD = dtrMeisai.Item("SKUBN2")
            With gobjSName.mudtSNAME(0)
                .mintKAISYA = gintIni会社
                .mintMAIN = 92
                .mlngSUB = dtrMeisai.Item("SKUBN2")
            End With
            If 0 < lngSNAME_CD AndAlso gobjSName.fncその他名_get = True Then
                dtrMeisai.Item("SNAME2_NM") = gobjSName.mudtSNAME(0).mstrNM
            Else
                dtrMeisai.Item("SNAME2_NM") = ""
            End If
            '相手先マスタ(SKUBN3)を取得
            lngSNAME_CD = dtrMeisai.Item("SKUBN3")
            With gobjSName.mudtSNAME(0)
                .mintKAISYA = gintIni会社
                .mintMAIN = 93
                .mlngSUB = dtrMeisai.Item("SKUBN3")
            End With
            If 0 < lngSNAME_CD AndAlso gobjSName.fncその他名_get = True Then
                dtrMeisai.Item("SNAME3_NM") = gobjSName.mudtSNAME(0).mstrNM
            Else
                dtrMeisai.Item("SNAME3_NM") = ""
            End If
        Next

    End Sub

#End Region

#Region "[クイックプリントをする]"
    ''' <summary>
    ''' Prints the slip currently keyed in gobjURTZ; strMsg is used as the prefix of the progress
    ''' messages.
    ''' </summary>
    Private Function QuickPrint(ByVal strMsg As String) As Boolean

        Dim intKensu As Integer  '件数
        Dim strSQL As String  '件数取得用SQL格納バッファー
        Dim strTaxSQL As String '消費税データ取得SQL
        Dim dtbSTax As DataTable

        ' Both queries read gobjURTZ.mudtKey and txtRegi at this point, so the key must already
        ' point at the slip.
        strSQL = fncMakeNowSQL()
        strTaxSQL = fncMakeNowTaxSQL()

        'はじめにＧＯＯＤなら印字処理を行う。
        CntFP.mcntFPstrMsg = strMsg & " 印刷中・・・"
        CntFP.cntsubFP_Disp(5) ''メッセージ更新
        CntFP.Refresh()

        ' The progress bar runs on a 0 to 100 scale; it is stepped to 30 and 50 and then reset to
        ' 0.
        CntFP.mcntFPintPbar(0) = 100
        CntFP.mcntFPintPbar(1) = 0

        ''現在の内容で印刷している
        'データ取得
        If gdtbPrint Is Nothing Then
            gdtbPrint = New DataTable
        End If
        intKensu = gobjURTZ.FncSQL_DataTable_EXEC(strSQL, gdtbPrint)
        ' Zero rows do not stop the process; only the final message becomes the no-slip text. A
        ' negative count leaves at once, before the tax query, the progress updates or printing.
        If intKensu = 0 Then
            'エラーメセージ（0件　警告）
            strMsg = "印刷する伝票はありません。"
        ElseIf intKensu < 0 Then
            Exit Function
        End If

        '消費税率別データ取得
        dtbSTax = CreateSTaxDataTable()
        ' A negative result from the tax query also ends the method before anything is printed.
        If gobjURTZ.FncSQL_DataTable_EXEC(strTaxSQL, dtbSTax) < 0 Then
            Exit Function
        End If

        CntFP.mcntFPintPbar(1) = 30
        CntFP.cntsubFP_Disp(6) ''ﾌﾟﾛｸﾞﾚｽﾊﾞｰ初期化

        ''ＡｃｔｉｖｅＲｅｐｏｒｔｓ 帳票フォーム対応
        If chkPrint.Checked = True Then
            ' The detail table is converted by gdtbPrintToNorretra and stored back into gdtbPrint
            ' before binding; the per-rate tax table reaches the report separately through STaxDt.
            gdtbPrint = gdtbPrintToNorretra(gdtbPrint)
            Dim objReport As New rptNorretra
            objReport.STaxDt = dtbSTax
            objReport.DataSource = gdtbPrint
            ' Run renders the pages first; the printer named in lblPrinter is then set on the
            ' finished document before printing.
            objReport.Run()
            objReport.Document.Printer.PrinterName = Me.lblPrinter.Text

            ' Prints the rendered document; the first False flag suppresses the print dialog.
            Call GrapeCity.ActiveReports.PrintExtension.Print(objReport.Document, False, False, True)    '印字処理

        End If

        CntFP.mcntFPintPbar(1) = 50
        CntFP.cntsubFP_Disp(6) ''ﾌﾟﾛｸﾞﾚｽﾊﾞｰ初期化

        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6) ''ﾌﾟﾛｸﾞﾚｽﾊﾞｰ初期化

        ' strMsg may already hold the no-slip text at this point, so the completion message is
        ' appended to it.
        CntFP.mcntFPstrMsg = strMsg & " 印刷処理完了"
        CntFP.cntsubFP_Disp(5) ''メッセージ更新
        CntFP.Refresh()

    End Function

#End Region

    Private Sub mrsMeisai_LostFocus(sender As Object, e As System.EventArgs) Handles mrsMeisai.LostFocus
        ' When focus leaves the grid, the JAN of its current row is kept in the shared glngMrsJAN;
        ' an empty grid leaves it at 0.
        glngMrsJAN = 0
        If 0 < mrsMeisai.RowCount Then
            glngMrsJAN = Me.mrsMeisai.CurrentRow.Cells("JAN").Value
        End If
    End Sub

    ''' <summary>
    ''' 商品緊急登録を呼び出す
    ''' </summary>
    ''' <returns>商品コード</returns>
    ''' <remarks></remarks>
    Private Function 商品緊急登録Show() As Long?

        ' Opens the emergency product registration form modally, passing this program's settings,
        ' store and database, and Using disposes the form afterwards. SyohnCd is returned only on
        ' OK; any other result falls through and returns Nothing.
        Using objfrmKinkyu As New Frm商品緊急登録.Frm商品緊急登録

        With objfrmKinkyu
            .gstrInPGMID = gstrPGMID
            .gintIn端数処理 = gint端数処理
            .gintInKinkyu = 4 '呼出し元(1:在庫移動依頼書入力 2:発注入力 3:入荷入力 4:返品入力...
            .gintInSyohnTenpoLock = gintSyohnTenpoLock
            .gintJan_Head = gintJAN_Head
            .CommDB = gobjCommDB
            .gFrmMs_Get = gFrmMs_Get
            .gintInTenpo = fncCheck_CInt(Me.txtTenpo.Text)
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Return .SyohnCd
            End If
        End With
        End Using

    End Function

    ''' <summary>
    ''' ヘッダー設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInit_HeadPanel()
        ' After mcntHP_Init resets the layout, header panel slots 0 to 8 are filled with the
        ' title, program ID, version and label/value pairs for store, terminal and staff.
        With CntHP
            '初期レイアウト設定（左からセット)
            Call .mcntHP_Init()
            'ヘッダー情報セット
            .mcntHP_NAME(0) = mXml画面定義.Xmlタイトル
            .mcntHP_NAME(1) = gstrPGMID
            .mcntHP_NAME(2) = "Ver " & MyBase.ProductVersion
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者.ToString
        End With
        ''画面の初期設定
        With Me
            ' The form gets a fixed border, no control box and a centered start; KeyPreview lets
            ' the form see key presses before the focused control does.
            .MaximizeBox = False '最大化ボタン
            .MinimizeBox = False '最小化ボタン
            .ControlBox = False    'コントロールボックス
            .StartPosition = FormStartPosition.CenterScreen  '画面中央表示
            .KeyPreview = True   'キー取得
            .Text = " " 'タイトルバー
            .FormBorderStyle = FormBorderStyle.Fixed3D  'フォームの境界線
            '画面上の固定設定
            '       lblプリンターLABEL枠なし
            Me.lblPrnTitle.BorderStyle = BorderStyle.None
            Me.lblPrinter.BorderStyle = BorderStyle.None
            '       lbl処理区分LABEL枠なし
            Me.lbl処理区分.BorderStyle = BorderStyle.None
        End With
        ' Each input control's Tag holds its KeyCtrl value, and mctrlKey holds the control at that
        ' same index, so a control found by Tag maps back to its slot; a new control needs both
        ' set to the same value.
        With Me
            '画面コントロール
            '       cboKubunコンボ
            .cboKUBUN.Tag = KeyCtrl.区分
            .chkPrint.Tag = KeyCtrl.納品書印刷
            '       txt予約NOテキスト
            .txt受注SEQ.Tag = KeyCtrl.予約番号
            '       txtTenpoテキスト
            .txtTenpo.Tag = KeyCtrl.店舗
            '       txt顧客テキスト
            .txt顧客.Tag = KeyCtrl.顧客
            '       txt客層テキスト
            .txt客層.Tag = KeyCtrl.客層
            '       txtTantoテキスト
            .txtTanto.Tag = KeyCtrl.担当者
            '       txtBikoテキスト
            .txtBiko.Tag = KeyCtrl.備考
            '       txtレジ番号
            .txtRegi.Tag = KeyCtrl.レジ番号
            '       txtDateテキスト日付
            .txtDDate.Tag = KeyCtrl.売上日付
            '       txtDenpテキスト伝票NO
            .txtDenp.Tag = KeyCtrl.伝票番号
            '区分
            mctrlKey(KeyCtrl.区分) = .cboKUBUN
            mctrlKey(KeyCtrl.納品書印刷) = .chkPrint
            '予約番号
            mctrlKey(KeyCtrl.予約番号) = Me.txt受注SEQ
            '店舗
            mctrlKey(KeyCtrl.店舗) = Me.txtTenpo
            '顧客
            mctrlKey(KeyCtrl.顧客) = Me.txt顧客
            '客層
            mctrlKey(KeyCtrl.客層) = Me.txt客層
            '担当者
            mctrlKey(KeyCtrl.担当者) = .txtTanto
            '備考
            mctrlKey(KeyCtrl.備考) = .txtBiko
            'レジ番号
            mctrlKey(KeyCtrl.レジ番号) = .txtRegi
            '売上日付
            mctrlKey(KeyCtrl.売上日付) = .txtDDate
            '伝票番号
            mctrlKey(KeyCtrl.伝票番号) = .txtDenp
        End With
    End Sub


End Class
