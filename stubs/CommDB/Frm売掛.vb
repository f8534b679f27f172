' Stand-in for the maker's Frm売掛 library: the customer's receivable balance worked out from the sales slips.
Imports Oracle.DataAccess.Client

Namespace Frm売掛

    ''' <summary>
    ''' 売掛残の算出
    ''' </summary>
    Public Class cls売掛

        Private mcnn As OracleConnection

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        '    機能：顧客の売掛残 ＝ 伝票合計（URTZT DKUBN=0 の DATA3）－ 入金（DKUBN 1～20 の DATA1）
        '    引数：intDDATE  伝票日付がこの日以前の伝票（0:全て）
        Public Function Get売掛残(ByVal lngKYAKU As Long, ByVal lngCCD As Long, ByVal intDDATE As Integer) As Decimal
            Dim strSQL As String = "SELECT NVL(SUM(DECODE(DKUBN, 0, DATA3, -DATA1)), 0) FROM URTZT" &
                                   " WHERE KYAKU = :KYAKU AND CCD = :CCD AND DKUBN BETWEEN 0 AND 20 AND DELDATE = 0" &
                                   " AND (:DDATE = 0 OR DDATE <= :DDATE)"
            Using cmd As OracleCommand = mcnn.CreateCommand()
                cmd.CommandText = strSQL
                cmd.Parameters.Add("KYAKU", lngKYAKU)
                cmd.Parameters.Add("CCD", lngCCD)
                cmd.Parameters.Add("DDATE", intDDATE)
                Return CDec(cmd.ExecuteScalar())
            End Using
        End Function

    End Class

End Namespace
