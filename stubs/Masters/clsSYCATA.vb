' Stand-in for the maker's clsSYCATA library: the catalog master (SYCATA), the JANs listed under a catalog no.
Imports Oracle.DataAccess.Client

Namespace clsSYCATA

    Public Class mclsSYCATA

        ''' <summary>カタログマスター</summary>
        Public Structure Data
            Public mintKAISYA As Integer    '会社コード
            Public mstrNM As String         'カタログ番号
            Public mlngJAN As Long          'ＪＡＮ
        End Structure

        Private mcnn As OracleConnection
        Public mudtSYCATA() As Data = New Data() {}

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        ''' <summary>カタログ番号の行を JAN 順に mudtSYCATA(0～) へ。1件も無ければ False</summary>
        Public Function ReadFor(ByVal intKaisya As Integer, ByVal strNM As String) As Boolean
            Dim dtb As DataTable = fncSelect(mcnn, "SELECT * FROM SYCATA WHERE KAISYA = :KAISYA AND NM = :NM AND DELDATE = 0 ORDER BY JAN",
                                             "KAISYA", intKaisya, "NM", strNM)
            mudtSYCATA = (From dtr As DataRow In dtb.Rows Select fncToData(Of Data)(dtr)).ToArray
            Return mudtSYCATA.Length > 0
        End Function

    End Class

End Namespace
