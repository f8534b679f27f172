' Stand-in for the maker's clsSYRITU library: the product rate master (SYRITU), rate by JAN and customer class.
Imports Oracle.DataAccess.Client

Namespace clsSYRITU

    Public Class mclsSYRITU

#Region "構造体"
        ''' <summary>商品掛率マスター</summary>
        Public Structure Data
            Public mintKAISYA As Integer    '会社コード
            Public mlngMAIN As Long         'ＪＡＮ
            Public mlngSUB As Long          '顧客区分（掛率区分）
            Public mdecRITU As Decimal      '掛率(%)
        End Structure
#End Region

        Private mcnn As OracleConnection
        Public mudtSYRITU() As Data = New Data(0) {}

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        ''' <summary>商品掛率取得：mudtSYRITU(0) の会社・ＪＡＮ・顧客区分で読む</summary>
        Public Function fnc商品掛率_get() As Boolean
            Dim dtb As DataTable
            With mudtSYRITU(0)
                dtb = fncSelect(mcnn, "SELECT * FROM SYRITU WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB AND DELDATE = 0",
                                "KAISYA", .mintKAISYA, "MAIN", .mlngMAIN, "SUB", .mlngSUB)
            End With
            If dtb.Rows.Count = 0 Then Return False
            mudtSYRITU(0) = fncToData(Of Data)(dtb.Rows(0))
            Return True
        End Function

    End Class

End Namespace
