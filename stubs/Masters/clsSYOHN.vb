' Stand-in for the maker's clsSYOHN library: the product master (SYOHN) read by company, store and code.
Imports Oracle.DataAccess.Client

Namespace clsSYOHN

    Public Class mclsSYOHN

#Region "構造体"
        ''' <summary>商品マスター</summary>
        Public Structure Data
            Public mintKAISYA As Integer        '会社コード
            Public mintTENPO As Integer         '店舗コード（0=全店共通）
            Public mlngCD As Long               'ＪＡＮ
            Public mstrNM As String             '商品名
            Public mintBUMON As Integer         '部門
            Public mintURITAX As Integer        '課税区分 0,1,2 / 9=部門に従う
            Public mintSETKUB As Integer        'セット区分 1=セット品
            Public mintHINKUBN2 As Integer      '販売区分2
            Public mdecTEIKA As Decimal         '定価
            Public mdecUKIN As Decimal          '売単価
            Public mdecUKINS As Decimal         '売単価（税込）
            Public mdecUKIN_K2 As Decimal       '税率切替時 売単価
            Public mdecUKINS_K2 As Decimal      '税率切替時 売単価（税込）
            Public mdecDKIN As Decimal          '原単価
            Public mdecDKINS As Decimal         '原単価（税込）
            Public mintSIIRE As Integer         '仕入先
            Public mintMAKER As Integer         'メーカー
            Public mintITAK As Integer          '委託区分
            Public mintKIKAKCD1 As Integer      '分類1～6
            Public mintKIKAKCD2 As Integer
            Public mintKIKAKCD3 As Integer
            Public mintKIKAKCD4 As Integer
            Public mintKIKAKCD5 As Integer
            Public mintKIKAKCD6 As Integer
            Public mintCLASS As Integer         'クラス
            Public mintDELDATE As Integer       '削除日（0=有効）
            ''' <summary>税番号1（商品の税番号、0なら部門の税番号）</summary>
            Public EffectiveTaxNo1 As Integer
            ''' <summary>税番号2（切替先。0=なし）</summary>
            Public EffectiveTaxNo2 As Integer
            ''' <summary>部門の税番号（部門取消用）</summary>
            Public EffectiveTaxNoD As Integer
        End Structure
#End Region

#Region "クラス変数"
        Private mcnn As OracleConnection
        ''' <summary>(0) に キー（会社・店舗・ＪＡＮ）をセットして fnc商品_get</summary>
        Public mudtSYOHN() As Data = New Data(0) {}
#End Region

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

#Region "商品取得"
        ''' <summary>
        ''' 商品マスター取得：mudtSYOHN(0) の会社・店舗・ＪＡＮで読む。
        ''' 店舗の行が無ければ店舗0（全店共通）の行。削除済みも返す（mintDELDATE で判断）
        ''' </summary>
        Public Function fnc商品_get() As Boolean
            Dim strSQL As String = "SELECT S.*" &
                ", CASE WHEN S.TAXNO1 <> 0 THEN S.TAXNO1 ELSE COALESCE(B.TAXNO1, 0) END AS EFF_TAXNO1" &
                ", CASE WHEN S.TAXNO1 <> 0 THEN S.TAXNO2 ELSE COALESCE(B.TAXNO2, 0) END AS EFF_TAXNO2" &
                ", COALESCE(B.TAXNO1, S.TAXNO1) AS EFF_TAXNOD" &
                " FROM SYOHN S LEFT JOIN BUMON B ON B.KAISYA = S.KAISYA AND B.CD = S.BUMON" &
                " WHERE S.KAISYA = :KAISYA AND S.CD = :CD AND S.TENPO IN (:TENPO, 0)" &
                " ORDER BY S.TENPO DESC"
            Dim dtb As DataTable
            With mudtSYOHN(0)
                dtb = fncSelect(mcnn, strSQL, "KAISYA", .mintKAISYA, "CD", .mlngCD, "TENPO", .mintTENPO)
            End With
            If dtb.Rows.Count = 0 Then Return False

            Dim dtr As DataRow = dtb.Rows(0)
            Dim udt As Data = fncToData(Of Data)(dtr)
            udt.EffectiveTaxNo1 = CInt(dtr("EFF_TAXNO1"))
            udt.EffectiveTaxNo2 = CInt(dtr("EFF_TAXNO2"))
            udt.EffectiveTaxNoD = CInt(dtr("EFF_TAXNOD"))
            mudtSYOHN(0) = udt
            Return True
        End Function

        ''' <summary>商品データ 全クリア（要素1件）</summary>
        Public Sub sub商品_Clear_All()
            mudtSYOHN = New Data(0) {}
        End Sub
#End Region

    End Class

End Namespace
