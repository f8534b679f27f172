' Stand-in for the maker's clsSNAME library: the other-name master (SNAME), a name by kind (MAIN) and code (SUB).
Imports Oracle.DataAccess.Client

Namespace clsSNAME

    Public Class mclsSNAME

        ''' <summary>その他名称マスター</summary>
        Public Structure Data
            Public mintKAISYA As Integer    '会社コード
            Public mintMAIN As Integer      '名称種別（91～93:相手先区分1～3）
            Public mlngSUB As Long          'コード
            Public mstrNM As String         '名称
        End Structure

        Private mcnn As OracleConnection
        Public mudtSNAME() As Data = New Data(0) {}

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        ''' <summary>その他名取得：mudtSNAME(0) の会社・種別・コードで読む</summary>
        Public Function fncその他名_get() As Boolean
            Dim dtb As DataTable
            With mudtSNAME(0)
                dtb = fncSelect(mcnn, "SELECT * FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB AND DELDATE = 0",
                                "KAISYA", .mintKAISYA, "MAIN", .mintMAIN, "SUB", .mlngSUB)
            End With
            If dtb.Rows.Count = 0 Then Return False
            mudtSNAME(0) = fncToData(Of Data)(dtb.Rows(0))
            Return True
        End Function

    End Class

End Namespace
