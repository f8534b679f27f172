' Stand-in for the maker's clsTANKA library: the row of the customer price master (TANKA), read by clsCommDB.QueryStructure.

Namespace clsTANKA

    Public Class mclsTANKA

        ''' <summary>顧客別単価（列名 = 項目名から接頭辞 mint/mlng/mdec を外した名前）</summary>
        Public Structure DataM
            Public mintKaisya As Integer    '会社コード
            Public mintTenpo As Integer     '店舗コード
            Public mlngKyaku As Long        '顧客コード
            Public mlngJan As Long          'ＪＡＮ
            Public mdecBTanka1 As Decimal   '売単価（税抜）
        End Structure

    End Class

End Namespace
