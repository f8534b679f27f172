Option Explicit On

''' <summary>
''' 売上入力 共通定義（列挙・構造体・グローバル変数・起動処理）
''' </summary>
Public Module modH0501YS

#Region "列挙"
    ''' <summary>処理モード</summary>
    Public Enum 処理Mode
        新規 = 1
        変更 = 2
        削除 = 3
    End Enum

    ''' <summary>ヘッダー部キー項目（subInit_HeadPanel の並び）</summary>
    Public Enum KeyCtrl
        区分 = 1
        納品書印刷 = 2
        予約番号 = 3
        店舗 = 4
        顧客 = 5
        客層 = 6
        担当者 = 7
        備考 = 8
        レジ番号 = 9
        売上日付 = 10
        伝票番号 = 11
    End Enum
#End Region

#Region "構造体"
    ''' <summary>画面項目定義（XML の1行）</summary>
    Public Structure 項目
        ''' <summary>
        ''' Items 1 to 11 are edited in the settings dialog. There, row n holds gudt項目Data(n), and n
        ''' equals the KeyCtrl value.
        ''' </summary>
        Public strName As String        '項目名
        Public intLevel As Integer      '表示レベル（0以下:非表示）
        Public intInit As Integer       '初期化
        Public intIndex As Integer      'タブインデックス
        Public intTabStop As Integer    'タブストップ
        Public intFocus As Integer      '初期フォーカス
        Public strNewSet As String      '新規時の初期値
        Public strMemo1 As String       'ガイド
        ''' <summary>
        ''' The settings dialog neither shows nor writes this field.
        ''' </summary>
        Public strMemo2 As String       '予備
    End Structure

    ''' <summary>取引（入金）行</summary>
    Public Structure T_取引行
        ''' <summary>
        ''' subAdd売上合計 copies these three values into DecDATA1 to DecDATA3 of a new total row.
        ''' </summary>
        Public dec取引金額 As Decimal
        Public intCredit区分 As Integer
        Public intCredit回数 As Integer
    End Structure
#End Region

#Region "定数"
    ''' <summary>
    ''' Passed to psb共通開始 when the program starts.
    ''' </summary>
    Public Const gstrPGMID As String = "H0501YS"
    Public Const gstr新規処理 As String = "新規"
    Public Const gstr変更処理 As String = "変更"
    Public Const gstr削除処理 As String = "削除"
    Public Const gstrMsg商品未登録 As String = "商品が未登録です"
    Public Const gstrMsg部門未登録 As String = "部門が未登録です"
    Public Const gstrMsg部門扱い As String = "部門扱い"
    Public Const gstrMsg担当者未登録 As String = "担当者未登録"
    Public Const gstrFunc12Nm As String = "登録"
    Public Const gintFunc12 As Integer = 1             '登録時の入金行（画面行：現金）

    ''' <summary>
    ''' Colour pairs for the 新規, 変更 and 削除 modes and for 会計 and 印字. They are variables, not
    ''' constants, so they can be changed at run time.
    ''' </summary>
    Public gcolB新規 As Color = Color.FromArgb(&HE0, &HFF, &HE0)
    Public gcolF新規 As Color = Color.DarkGreen
    Public gcolB変更 As Color = Color.FromArgb(&HFF, &HFF, &HC0)
    Public gcolF変更 As Color = Color.DarkGoldenrod
    Public gcolB削除 As Color = Color.FromArgb(&HFF, &HE0, &HE0)
    Public gcolF削除 As Color = Color.DarkRed
    Public gcolB会計 As Color = Color.LightSkyBlue
    Public gcolF会計 As Color = Color.Black
    Public gcolB印字 As Color = Color.Plum
    Public gcolF印字 As Color = Color.Black
#End Region

#Region "共通オブジェクト"
    ''' <summary>
    ''' fncStartMain calls psb共通開始 on this object first. Its mcnnMate connection is then handed to
    ''' every other master and slip object below.
    ''' </summary>
    Public gobjCommDB As clsCommDB.mclsCommDB
    Public gobjURTZ As clsURTZ.ClsURTZ
    Public gobjJYTZM As clsJYTZM.ClsJYTZM
    Public gobjSYOHN As clsSYOHN.mclsSYOHN
    Public gobjBumon As clsBUMON.mclsBUMON
    Public gobjTaxmf As clsTAXMF.mclsTAXMF
    Public gobjSyRitu As clsSYRITU.mclsSYRITU
    Public gobjKmf As clsKMF.mclsKMF
    Public gobjKmfSub As clsKMFSUB.mclsKMFSUB
    Public gobjSystem As clsSYSTM.mclsSYSTM
    Public gobjTanto As clsTANTO.mclsTANTO
    Public gobjSETMF As clsSETMF.mclsSETMF
    Public gobjSyCata As clsSYCATA.mclsSYCATA
    Public gobj共通JAN As cls共通JAN.mcls共通JAN
    Public gobjSName As clsSNAME.mclsSNAME
    ''' <summary>
    ''' Created in fncStartMain along with the search form object.
    ''' </summary>
    Public gobjPassWord As FrmPassWard.mfrmPassWord
    Public gFrmMs_Get As FrmMs_Get.mFrmMs_Get
#End Region

#Region "グローバル変数"
    Public gstrAPL_PATH As String                       '実行フォルダ
    Public genmMode As 処理Mode                         '処理モード

    '■共通設定
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gintIni端末 As Integer
    Public glngIni担当者 As Long
    Public gintIni担当Level As Integer
    ''' <summary>
    ''' The default 99999 is overwritten in fncStartMain. A blank or non-numeric setting becomes 0
    ''' there, not 99999.
    ''' </summary>
    Public gintIni処理店舗 As Integer = 99999           '99999:固定なし
    Public gstrIniCSV_WRITE_PATHLast As String = ""
    Public gintIni伝票変更Pass As Integer               '1:伝票変更にパスワード
    Public gintIni伝票削除Pass As Integer               '1:伝票削除にパスワード
    Public gblnIni実行chk As Boolean                    '登録前の確認
    Public gintPrintMode As Integer                     '10以上:登録時に即印刷

    '■システム設定
    Public gint端数処理 As Integer                      '消費税端数処理
    Public gintRound売価 As Integer
    Public gintRound原価 As Integer
    Public gint値引端数処理 As Integer
    Public gdec原価率初期値 As Decimal
    Public gint原価率計算に振替を加味する As Integer
    Public gintMaxGYO As Integer                   '明細最大行数
    ''' <summary>
    ''' Read by fncCheck_Bara to choose store 0 for set lookups.
    ''' </summary>
    Public gintSyohnTenpoLock As Integer                '1:商品は店舗0で共通
    Public gintKYAKU_Lable_CD As Integer                '顧客ラベルの先頭コード
    Public gintJAN_Head As Integer                      '緊急登録JANの先頭
    Public gblnUpdateHedda As Boolean            '変更時ヘッダーキーの変更可
    Public gblnKMF売掛残 As Boolean                     '顧客売掛残の更新
    Public gblnKMFSUB As Boolean                        '顧客SUB売上個数の更新
    ''' <summary>
    ''' The settings dialog stores 0 or 1 here. 1 matches its entry 売上売価・割引率を飛ばす.
    ''' </summary>
    Public gintCursorOrderType As Integer               'カーソル移動順

    '■画面・明細
    Public gudt項目Data(11) As 項目
    ''' <summary>
    ''' These are dynamic arrays with no size until they are allocated elsewhere.
    ''' </summary>
    Public gudtMeisai() As clsURTZ.ClsURTZ.Data_M
    Public gudtMeisaiMemo() As MeisaiMemo
    Public gudtGoukei() As clsURTZ.ClsURTZ.Data_T
    ''' <summary>
    ''' Created as an empty list, unlike the arrays above, so it can be added to straight away.
    ''' </summary>
    Public glstData_T28 As New List(Of clsURTZ.ClsURTZ.Data_T)
    Public gintReadMax As Integer
    Public gint小計値引区分 As Integer
    Public glngMrsJAN As Long
    Public gintBKKUBN As Integer
    Public gblnFlgGuidMsg残す As Boolean

    '■マスタ一覧
    Public gdtbTENPO As DataTable
    ''' <summary>
    ''' Filled by subMF_Index_Get_Tanto, which also loads the combo.
    ''' </summary>
    Public gdtbTANTO As DataTable
    Public gdtbBUMON As DataTable
    Public gdtbKYAKUSOU As DataTable
    Public gdtbBKKUBN As DataTable
    Public gdtbPrint As DataTable
#End Region

#Region "起動"
    ''' <summary>
    ''' プログラム開始
    ''' </summary>
    Public Sub Main()
        ' The startup folder is recorded before the main form is created.
        gstrAPL_PATH = Application.StartupPath
        ' Visual styles are enabled before any form or control is built, so they use the themed
        ' look.
        Application.EnableVisualStyles()
        ' Blocks until the main form closes, which ends the program.
        Application.Run(New frmH0501YS)
    End Sub
#End Region

#Region "合計"
    ''' <summary>
    ''' 取引（入金）行を合計データへ追加する
    ''' </summary>
    Public Sub subAdd売上合計(ByVal int画面行 As Integer, ByVal udt取引 As T_取引行)
        ' gudtGoukei must already be allocated, because Length on Nothing throws. The new row goes
        ' one past the current end.
        Dim intCol As Integer = gudtGoukei.Length
        ' Preserve keeps the existing rows. For example, three rows (0 to 2) become four, and the
        ' new one is index 3.
        ReDim Preserve gudtGoukei(intCol)
        With gudtGoukei(intCol)
            ' intGYO is set to the row's own array index.
            .intGYO = intCol
            .intDKUBN = int画面行
            .DecDATA1 = udt取引.dec取引金額
            ' The integer credit type and count are stored in Decimal fields.
            .DecDATA2 = udt取引.intCredit区分
            .DecDATA3 = udt取引.intCredit回数
            ' The memo fields are set to a single space rather than left as Nothing.
            .strMEMO1 = " "
            .strMEMO2 = " "
        End With
    End Sub
#End Region

End Module
