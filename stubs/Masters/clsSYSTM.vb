' Stand-in for the maker's clsSYSTM library: the system master (SYSTM) of a company.
Imports Oracle.DataAccess.Client

Namespace clsSYSTM

    Public Class mclsSYSTM

        ''' <summary>システムマスター</summary>
        Public Structure Data
            Public mintKAISYA As Integer    '会社コード
            Public mintHASU As Integer      '消費税端数処理 0:切捨て 1:四捨五入 2:切上げ
            Public mintROUND_URI As Integer     '売価の端数処理
            Public mintROUND_GEN As Integer     '原価の端数処理
            Public mintNEBIKI_HASU As Integer   '値引の端数処理
            Public mdecGENKARITU As Decimal     '原価率の初期値
            Public mintFURIKAE As Integer       '1:原価率の計算に振替を加味する
            Public mintMAXGYO As Integer        '明細の最大行数
            Public mintTENPO_LOCK As Integer    '1:商品は店舗0で共通
            Public mintKYAKU_LABEL_CD As Integer '顧客ラベルの先頭コード（0:なし）
            Public mintJAN_HEAD As Integer      '緊急登録JANの先頭
            Public mintKMF_URIZAN As Integer    '1:顧客の売掛残を更新する
            Public mintKMFSUB As Integer        '1:顧客SUBの売上個数を更新する
            Public mintHENKO_PASS As Integer    '1:伝票変更にパスワード
            Public mintSAKUJO_PASS As Integer   '1:伝票削除にパスワード
            Public mintJIKKO_CHK As Integer     '1:登録前に確認する
            Public mintUPDATE_HEDDA As Integer  '1:変更時にヘッダーキーを変えられる
        End Structure

        Private mcnn As OracleConnection
        Public mintKaisya As Integer        '会社コード
        Public mudtSYSTM() As Data = New Data(0) {}

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        ''' <summary>システムマスター取得：mintKaisya の行を mudtSYSTM(0) へ</summary>
        Public Function fncSystem_get() As Boolean
            Dim dtb As DataTable = fncSelect(mcnn, "SELECT * FROM SYSTM WHERE KAISYA = :KAISYA", "KAISYA", mintKaisya)
            If dtb.Rows.Count = 0 Then Return False
            mudtSYSTM(0) = fncToData(Of Data)(dtb.Rows(0))
            Return True
        End Function

    End Class

End Namespace
