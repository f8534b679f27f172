' Stand-in for the maker's clsSETMF library: the set master (SETMF), the component rows of a set product.
Imports Oracle.DataAccess.Client

Namespace clsSETMF

    Public Class mclsSETMF

        ''' <summary>セット内容マスター（1行 = 構成品1つ）</summary>
        Public Structure Data
            Public mintKAISYA As Integer    '会社コード
            Public mintTENPO As Integer     '店舗コード
            Public mlngCD As Long           'セット品ＪＡＮ
            Public mintGYO As Integer       '行
            Public mlngJAN As Long          '構成品ＪＡＮ
            Public mdecKOSU As Decimal      'セット1つ当たり個数
            Public mdecDKIN As Decimal      '原単価
            Public mdecDKINS As Decimal     '原単価（税込）
            Public mdecUKIN As Decimal      '売単価
            Public mdecUKINS As Decimal     '売単価（税込）
        End Structure

        Private mcnn As OracleConnection
        Public mintKaisya As Integer        '会社コード
        Public mintTenpo As Integer         '店舗コード
        Public mlngCd As Long               'セット品ＪＡＮ
        ''' <summary>構成品 (1)～(件数)</summary>
        Public mudtSETMF() As Data = New Data(0) {}

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        ''' <summary>
        ''' セット内容 全件取得：mintKaisya・mintTenpo・mlngCd の構成品を行順に mudtSETMF(1～) へ。件数を返す
        ''' 店舗の行が無ければ店舗0（全店共通）の行
        ''' </summary>
        Public Function fncGetAll() As Integer
            Dim dtb As DataTable = fncSelect(mcnn, "SELECT * FROM SETMF WHERE KAISYA = :KAISYA AND TENPO IN (:TENPO, 0) AND CD = :CD AND DELDATE = 0 ORDER BY TENPO DESC, GYO",
                                             "KAISYA", mintKaisya, "TENPO", mintTenpo, "CD", mlngCd)
            Dim lstData As New List(Of Data) From {New Data}    '(0) は未使用
            For Each dtr As DataRow In dtb.Rows
                If CInt(dtr("TENPO")) = CInt(dtb.Rows(0)("TENPO")) Then lstData.Add(fncToData(Of Data)(dtr))
            Next
            mudtSETMF = lstData.ToArray
            Return mudtSETMF.Length - 1
        End Function

    End Class

End Namespace
