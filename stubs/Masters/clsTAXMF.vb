' Stand-in for the maker's clsTAXMF library: the tax master (TAXMF), the rate of a tax number in force on a date.
Imports Oracle.DataAccess.Client

Namespace clsTAXMF

    ''' <summary>税情報</summary>
    Public Class TaxInfo
        Public CD As Integer        '税番号
        Public RITU As Decimal      '税率(%)
    End Class

    Public Class mclsTAXMF

        Private mcnn As OracleConnection

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        ''' <summary>
        ''' 税番号の、日付(yyyymmdd)時点で有効な税率（適用開始日が日付以前で最新の行）。無ければ Nothing
        ''' </summary>
        Public Function GetTaxInfo(ByVal intTaxNo As Integer, ByVal intDate As Integer) As TaxInfo
            Dim dtb As DataTable = fncSelect(mcnn, "SELECT CD, RITU FROM TAXMF WHERE CD = :CD AND SDATE <= :SDATE AND DELDATE = 0 ORDER BY SDATE DESC",
                                             "CD", intTaxNo, "SDATE", intDate)
            If dtb.Rows.Count = 0 Then Return Nothing
            Return New TaxInfo With {.CD = CInt(dtb.Rows(0)("CD")), .RITU = CDec(dtb.Rows(0)("RITU"))}
        End Function

    End Class

End Namespace
