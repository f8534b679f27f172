' Stand-in for the maker's clsKMFSUB library: customer SUB master (KMFSUB) whose VALUE1 keeps each customer's sales quantity per product.
Imports Oracle.DataAccess.Client

Namespace clsKMFSUB

    ''' <summary>
    ''' 顧客SUBマスタ（KMFSUB：会社・顧客コード・JAN ごと VALUE1＝売上個数）
    ''' </summary>
    Public Class mclsKMFSUB

        Private mcnn As OracleConnection

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        '    機能：伝票の商品行の個数を顧客の売上個数（VALUE1）に加減する
        '    引数：intMode 1:新規（加算） 2:変更（読込時の個数を戻して加算） 3:削除（読込時の個数を戻す）
        Public Function fncUpdateVALUE1(ByVal objURTZ As clsURTZ.ClsURTZ, ByVal intMode As Integer) As Boolean
            Dim dic個数 As New Dictionary(Of Long, Decimal)
            Dim strSQL As String = ""
            With objURTZ
                For i As Integer = 1 To .mintM_udt_Max
                    With .mudtM(i)
                        If intMode <> 3 AndAlso .intchkDelete = 0 AndAlso .lngJAN > 0 Then
                            dic個数(.lngJAN) = If(dic個数.ContainsKey(.lngJAN), dic個数(.lngJAN), 0D) + .decKOSU
                        End If
                        If intMode <> 1 AndAlso .lngJan_Old > 0 Then
                            dic個数(.lngJan_Old) = If(dic個数.ContainsKey(.lngJan_Old), dic個数(.lngJan_Old), 0D) - .decZKOSU_Old
                        End If
                    End With
                Next
                Try
                    For Each kv As KeyValuePair(Of Long, Decimal) In dic個数
                        If kv.Value = 0 Then Continue For
                        Using cmd As OracleCommand = mcnn.CreateCommand()
                            cmd.Parameters.Add("KOSU", kv.Value)
                            cmd.Parameters.Add("KAISYA", .mintKaisya)
                            cmd.Parameters.Add("CD", .mudtKey.lngKYAKU)
                            cmd.Parameters.Add("JAN", kv.Key)
                            strSQL = "UPDATE KMFSUB SET VALUE1 = VALUE1 + :KOSU WHERE KAISYA = :KAISYA AND CD = :CD AND JAN = :JAN AND DELDATE = 0"
                            cmd.CommandText = strSQL
                            If cmd.ExecuteNonQuery() = 0 Then
                                strSQL = "INSERT INTO KMFSUB (VALUE1, KAISYA, CD, JAN) VALUES (:KOSU, :KAISYA, :CD, :JAN)"
                                cmd.CommandText = strSQL
                                cmd.ExecuteNonQuery()
                            End If
                        End Using
                    Next
                    Return True
                Catch ex As Exception
                    clsCommDB.mclsCommDB.subLog(.mstrPGMID, strSQL, ex)
                    Return False
                End Try
            End With
        End Function

    End Class

End Namespace
