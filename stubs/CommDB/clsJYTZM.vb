' Stand-in for the maker's clsJYTZM library: order (受注) lines read from JYTZM by company, date, store and order no.
Imports Oracle.DataAccess.Client
Imports clsCommDB.modDBMap

Namespace clsJYTZM

    ''' <summary>
    ''' 受注明細クラス（JYTZM）
    ''' </summary>
    Public Class ClsJYTZM

#Region "〇構造体"
        ''' <summary>受注キー</summary>
        Public Structure Data_Key
            Public intKAISYA As Integer     '会社
            Public intS_DATE As Integer     '処理日付
            Public intTENPO As Integer      '店舗
            Public intSEQ As Integer        '受注番号（予約番号）
        End Structure

        ''' <summary>受注明細行</summary>
        Public Structure Data_M
            Public intGYO As Integer        '行
            Public intBGYO As Integer       'バラ行
            Public intMKUBN As Integer      'マスター区分
            Public lngKYAKU As Long         '顧客
            Public lngTANTO As Long         '担当者
            Public lngJYTANTO As Long       '受注担当者
            Public intSIIRE As Integer
            Public intMAKER As Integer
            Public intBUMON As Integer
            Public intKYKSU As Integer
            Public lngJAN As Long
            Public intMIX As Integer
            Public intITAK As Integer
            Public intTOKUBAI As Integer
            Public intTAXKUBN As Integer
            Public decKOSU As Decimal       '受注数
            Public decDEKOSU As Decimal     '出荷済数
            Public decDKIN As Decimal
            Public decDKINS As Decimal
            Public decUKIN As Decimal
            Public decUKINS As Decimal
            Public decURKIN As Decimal
            Public decURKINS As Decimal
            Public intNKUBN As Integer
            Public decNEBK As Decimal
            Public decNEBKS As Decimal
            Public decSKEIANBN As Decimal
            Public decMIXANBN As Decimal
            Public decTAXANBN As Decimal
            Public intKYKSO As Integer
            Public intKYKSO1 As Integer
            Public intUTIME As Integer
            Public intZKOSIN As Integer
            Public strHINBAN As String
            Public intCOLONO As Integer
            Public intSIZENO As Integer
            Public intKISETU As Integer
            Public strCOLONAME As String
            Public strSIZENAME As String
            Public intSENDFLAG As Integer
            Public intHKUBN As Integer
            Public intTKUBN As Integer
            Public intTTIME As Integer
            Public decTEIKA As Decimal
            Public intTAXNO As Integer
            Public decTAXRATE As Decimal
            Public intTAXNO_D As Integer
            Public decTAXRATE_D As Decimal
            Public strSYCATA_NM As String
            Public decRITU As Decimal
            Public intUDATE As Integer      '完了日付（0:未完了）
        End Structure
#End Region

#Region "〇公開変数"
        Public mudtKey As Data_Key
        Public mudtM() As Data_M = New Data_M(0) {}     '明細（1～）
        Public mintM_Raed_Max As Integer
        Public mintKaisya As Integer
#End Region

        Private mcnn As OracleConnection

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

        '    機能：mudtKey の受注明細（削除されていない行、バラ行を除く）を mudtM(1～) に読込む
        '    返値：True 正常（0件も正常。件数は mintM_Raed_Max）
        Public Function FncJYTZM_DATA_Get_Main() As Boolean
            Dim strSQL As String = "SELECT * FROM JYTZM WHERE KAISYA = :KAISYA AND S_DATE = :S_DATE AND TENPO = :TENPO AND SEQ = :SEQ" &
                                   " AND BGYO = 0 AND DELDATE = 0 ORDER BY GYO"
            Try
                Dim lst As List(Of Data_M) = fncDB読込(Of Data_M)(mcnn, strSQL, Nothing,
                    "KAISYA", mintKaisya, "S_DATE", mudtKey.intS_DATE, "TENPO", mudtKey.intTENPO, "SEQ", mudtKey.intSEQ)
                mudtM = New Data_M(lst.Count) {}
                lst.CopyTo(mudtM, 1)
                mintM_Raed_Max = lst.Count
                Return True
            Catch ex As Exception
                clsCommDB.mclsCommDB.subLog("JYTZM", strSQL, ex)
                mintM_Raed_Max = 0
                Return False
            End Try
        End Function

    End Class

End Namespace
