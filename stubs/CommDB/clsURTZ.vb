' Stand-in for the maker's clsURTZ library: the sales slip (URTZT header/total rows, URTZM lines and set component rows) read, checked, written and deleted in one transaction.
Imports Oracle.DataAccess.Client
Imports clsCommDB.modDBMap

Namespace clsURTZ

    ''' <summary>
    ''' 売上伝票クラス（URTZT：合計行  URTZM：明細行・バラ行）
    ''' </summary>
    Public Class ClsURTZ

#Region "〇構造体"
        ''' <summary>伝票キー</summary>
        Public Structure Data_Key
            Public intKAISYA As Integer     '会社
            Public intS_DATE As Integer     '処理日付
            Public intTENPO As Integer      '店舗
            Public intREGNO As Integer      'レジ番号
            Public intKUBN As Integer       '区分
            Public lngKYAKU As Long         '顧客（取引先）
            Public intDDATE As Integer      '伝票日付
            Public intDENP As Integer       '伝票番号
            Public lngCCD As Long           '顧客コード（画面入力）
        End Structure

        ''' <summary>明細行（URTZM）</summary>
        Public Structure Data_M
            Public intLine As Integer       '画面行
            Public intGYO As Integer        '行（読込時のみ ≠0）
            Public intBGYO As Integer       'バラ行
            Public intMKUBN As Integer      'マスター区分
            Public lngTANTO As Long         '担当者
            Public intSIIRE As Integer      '仕入先
            Public intMAKER As Integer      'メーカー
            Public intBUMON As Integer      '部門
            Public intKYKSU As Integer      '客数
            Public lngJAN As Long           'ＪＡＮ
            Public intMIX As Integer
            Public intITAK As Integer       '委託区分
            Public intTOKUBAI As Integer    '特売
            Public intTAXKUBN As Integer    '課税区分
            Public decKOSU As Decimal       '個数
            Public decDKIN As Decimal       '原価
            Public decDKINS As Decimal
            Public decUKIN As Decimal       '売価
            Public decUKINS As Decimal
            Public decURKIN As Decimal      '売上単価
            Public decURKINS As Decimal
            Public decDKEI As Decimal       '原価計
            Public decDKEIS As Decimal
            Public decUKEI As Decimal       '売価計
            Public decUKEIS As Decimal
            Public decURKEN As Decimal      '売上計（列 URKEI）
            Public decURKES As Decimal      '売上計税込（列 URKEIS）
            Public intNKUBN As Integer      '値引区分
            Public decNEBK As Decimal       '値引
            Public decNEBKS As Decimal
            Public decSKEIANBN As Decimal   '小計値引按分
            Public decMIXANBN As Decimal
            Public decTAXANBN As Decimal
            Public intKYKSO As Integer      '客層
            Public intKYKSO1 As Integer
            Public intUTIME As Integer      '打刻時間
            Public intZKOSIN As Integer
            Public strHINBAN As String
            Public intCOLONO As Integer
            Public intSIZENO As Integer
            Public intKISETU As Integer
            Public strCOLONAME As String
            Public strSIZENAME As String
            Public intSENDFLAG As Integer
            Public intUriSyumoku As Integer '売上種目（列 HKUBN）
            Public intKyoten As Integer     '拠点（列 TKUBN）
            Public intBusyo As Integer      '部署（列 TTIME）
            Public intEigyoTanto As Integer '営業担当（列 JYTANTO）
            Public decTEIKA As Decimal      '定価
            Public intTAXNO As Integer      '税率回数
            Public decTAXRATE As Decimal    '税率
            Public intTAXNO_D As Integer
            Public decTAXRATE_D As Decimal
            Public intTAXSWITCHFLAG As Integer
            Public strSYCATA_NM As String   'カタログ
            Public decRITU As Decimal       '掛率
            Public intKIKAKCD1 As Integer   '分類
            Public intKIKAKCD2 As Integer
            Public intKIKAKCD3 As Integer
            Public intKIKAKCD4 As Integer
            Public intKIKAKCD5 As Integer
            Public intKIKAKCD6 As Integer
            Public intCLASS As Integer
            Public intHINKUBN2 As Integer   '品区分２（保存しない）
            Public intchkDelete As Integer  '1:削除行（保存しない）
            Public JYTZM_S_DATE As Integer  '受注明細のキー
            Public JYTZM_TENPO As Integer
            Public JYTZM_SEQ As Integer
            Public JYTZM_GYO As Integer
            Public lngJan_Old As Long       '読込時の値
            Public decZKOSU_Old As Decimal
            Public decZDKEI_Old As Decimal
            Public decZUKEI_Old As Decimal
        End Structure

        ''' <summary>合計行（URTZT） DKUBN 0:伝票合計 1～20:入金 21～:付加金額 101:税率別</summary>
        Public Structure Data_T
            Public intGYO As Integer
            Public intDKUBN As Integer
            Public DecDATA1 As Decimal
            Public DecDATA2 As Decimal
            Public DecDATA3 As Decimal
            Public DecDATA4 As Decimal
            Public DecDATA5 As Decimal
            Public DecDATA6 As Decimal
            Public DecDATA7 As Decimal
            Public DecDATA8 As Decimal
            Public DecDATA9 As Decimal
            Public DecDATA10 As Decimal
            Public DecDATA11 As Decimal
            Public DecDATA12 As Decimal
            Public DecDATA13 As Decimal
            Public strMEMO1 As String
            Public strMEMO2 As String
            Public lngTANTO As Long
            Public intKYKSO As Integer
            Public intUTIME As Integer
        End Structure
#End Region

#Region "〇公開変数"
        Public mudtKey As Data_Key
        Public mudtM() As Data_M = New Data_M(0) {}     '明細（1～）
        Public mudtMB() As Data_M = New Data_M(0) {}    'バラ（1～）
        Public mudtT() As Data_T = New Data_T(0) {}     '合計（1～）
        Public mintKaisya As Integer
        Public mintTNMTNO As Integer
        Public mlngTANTO As Long
        Public mstrPGMID As String = ""
        Public mintM_udt_Max As Integer
        Public mintMB_udt_Max As Integer
        Public mintT_udt_Max As Integer
        Public mintM_Raed_Max As Integer
        Public mtrnOracle As OracleTransaction
#End Region

        Private mcnn As OracleConnection
        Private mstrSQL As String = ""

        'URTZM に書く列（キー・GYO・BGYO 以外）と、名前の違うメンバーの読替え
        Private Shared ReadOnly mstr明細列() As String = Split("MKUBN,TANTO,SIIRE,MAKER,BUMON,KYKSU,JAN,MIX,ITAK,TOKUBAI,TAXKUBN,KOSU," &
            "DKIN,DKINS,UKIN,UKINS,URKIN,URKINS,DKEI,DKEIS,UKEI,UKEIS,URKEI,URKEIS,NKUBN,NEBK,NEBKS,SKEIANBN,MIXANBN,TAXANBN," &
            "KYKSO,KYKSO1,UTIME,ZKOSIN,HINBAN,COLONO,SIZENO,KISETU,COLONAME,SIZENAME,SENDFLAG,HKUBN,TKUBN,TTIME,JYTANTO," &
            "TEIKA,TAXNO,TAXRATE,TAXNO_D,TAXRATE_D,TAXSWITCHFLAG,SYCATA_NM,RITU,KIKAKCD1,KIKAKCD2,KIKAKCD3,KIKAKCD4,KIKAKCD5,KIKAKCD6,CLASS," &
            "JYTZM_S_DATE,JYTZM_TENPO,JYTZM_SEQ,JYTZM_GYO", ",")
        Private Shared ReadOnly mdic明細読替 As New Dictionary(Of String, String) From {
            {"URKEI", "decURKEN"}, {"URKEIS", "decURKES"}, {"HKUBN", "intUriSyumoku"},
            {"TKUBN", "intKyoten"}, {"TTIME", "intBusyo"}, {"JYTANTO", "intEigyoTanto"}}
        'URTZT に書く列（キー・GYO 以外）
        Private Shared ReadOnly mstr合計列() As String = Split("DKUBN,DATA1,DATA2,DATA3,DATA4,DATA5,DATA6,DATA7,DATA8,DATA9,DATA10,DATA11,DATA12,DATA13," &
            "MEMO1,MEMO2,TANTO,KYKSO,UTIME", ",")
        Private Const mcstrKey列 As String = "KAISYA,S_DATE,TENPO,REGNO,KUBN,KYAKU,DDATE,DENP"
        Private Const mcstrKey条件 As String = " KAISYA = :KAISYA AND S_DATE = :S_DATE AND TENPO = :TENPO AND REGNO = :REGNO" &
            " AND KUBN = :KUBN AND KYAKU = :KYAKU AND DDATE = :DDATE AND DENP = :DENP "

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

#Region "伝票チェック・読込"
        '    機能：キーの伝票（合計行 DKUBN=0）の件数
        '    返値：件数  -1:エラー
        Public Function FncURTZ_Check(Optional ByVal blnDelete含む As Boolean = False) As Integer
            mstrSQL = "SELECT COUNT(*) FROM URTZT WHERE" & mcstrKey条件 & " AND DKUBN = 0"
            If Not blnDelete含む Then mstrSQL &= " AND DELDATE = 0"
            Try
                Using cmd As OracleCommand = fncCommand(mstrSQL)
                    Return CInt(cmd.ExecuteScalar())
                End Using
            Catch ex As Exception
                clsCommDB.mclsCommDB.subLog(mstrPGMID, mstrSQL, ex)
                Return -1
            End Try
        End Function

        '    機能：mudtKey の伝票を mudtT（合計行）、mudtM（明細行）に読込む。mudtKey.lngCCD も読込む
        '    返値：True 正常（伝票あり）
        Public Function FncURTZ_DATA_Get() As Boolean
            Try
                mstrSQL = "SELECT * FROM URTZT WHERE" & mcstrKey条件 & " AND DELDATE = 0 ORDER BY GYO"
                Dim lstT As List(Of Data_T) = fncDB読込(Of Data_T)(mcnn, mstrSQL, Nothing, fncKeyParam())
                If lstT.Count = 0 Then Return False
                mstrSQL = "SELECT CCD FROM URTZT WHERE" & mcstrKey条件 & " AND DELDATE = 0 ORDER BY GYO"
                Using cmd As OracleCommand = fncCommand(mstrSQL)
                    mudtKey.lngCCD = CLng(cmd.ExecuteScalar())
                End Using
                mstrSQL = "SELECT * FROM URTZM WHERE" & mcstrKey条件 & " AND BGYO = 0 AND DELDATE = 0 ORDER BY GYO"
                Dim lstM As List(Of Data_M) = fncDB読込(Of Data_M)(mcnn, mstrSQL, mdic明細読替, fncKeyParam())

                mudtT = New Data_T(lstT.Count) {}
                lstT.CopyTo(mudtT, 1)
                mintT_udt_Max = lstT.Count
                mudtM = New Data_M(lstM.Count) {}
                lstM.CopyTo(mudtM, 1)
                For i As Integer = 1 To lstM.Count
                    mudtM(i).intLine = i
                Next
                mintM_Raed_Max = lstM.Count
                Return True
            Catch ex As Exception
                clsCommDB.mclsCommDB.subLog(mstrPGMID, mstrSQL, ex)
                Return False
            End Try
        End Function
#End Region

#Region "伝票更新"
        '    機能：伝票の新規登録（blnTran:トランザクション開始  blnCommit:確定。False の時は mtrnOracle を呼出し側で確定する）
        Public Function FncURTZ_Insert_Syori(Optional ByVal blnTran As Boolean = True, Optional ByVal blnCommit As Boolean = True) As Boolean
            Return fncTran(blnTran, blnCommit, AddressOf sub伝票書込)
        End Function

        '    機能：伝票の変更（同じキーの行を削除して書き直す）
        Public Function FncURTZ_Update_Syori() As Boolean
            Return fncTran(True, True, Sub()
                                           sub伝票削除()
                                           sub伝票書込()
                                       End Sub)
        End Function

        '    機能：伝票の削除（blnCommit=False の時は mtrnOracle を開いたまま戻る）
        Public Function FncURTZ_Delete_Syori(Optional ByVal blnCommit As Boolean = True) As Boolean
            Return fncTran(True, blnCommit, AddressOf sub伝票削除)
        End Function

        '    機能：納品書の印刷対象フラグ（合計行 DATA13）を落とす：会社・端末・店舗・処理日付の範囲
        Public Function Update_DENPR(ByVal intS_DATE_From As Integer, ByVal intS_DATE_To As Integer) As Boolean
            mstrSQL = "UPDATE URTZT SET DATA13 = 0, PGMID = :PGMID, KOSDATE = :KOSDATE, KOSTIME = :KOSTIME" &
                      " WHERE KAISYA = :KAISYA AND TNMTNO = :TNMTNO AND TENPO = :TENPO AND S_DATE BETWEEN :S_FROM AND :S_TO" &
                      " AND DKUBN = 0 AND DATA13 = 1 AND DELDATE = 0"
            Try
                Using cmd As OracleCommand = mcnn.CreateCommand()
                    cmd.CommandText = mstrSQL
                    subParams(cmd, "PGMID", mstrPGMID, "KOSDATE", CInt(Format(Now, "yyyyMMdd")), "KOSTIME", CInt(Format(Now, "HHmmss")),
                              "KAISYA", mintKaisya, "TNMTNO", mintTNMTNO, "TENPO", mudtKey.intTENPO, "S_FROM", intS_DATE_From, "S_TO", intS_DATE_To)
                    cmd.ExecuteNonQuery()
                End Using
                Return True
            Catch ex As Exception
                clsCommDB.mclsCommDB.subLog(mstrPGMID, mstrSQL, ex)
                Return False
            End Try
        End Function

        Private Function fncTran(ByVal blnTran As Boolean, ByVal blnCommit As Boolean, ByVal sub処理 As Action) As Boolean
            Try
                If blnTran Then mtrnOracle = mcnn.BeginTransaction()
                sub処理()
                If blnCommit Then mtrnOracle.Commit()
                Return True
            Catch ex As Exception
                clsCommDB.mclsCommDB.subLog(mstrPGMID, mstrSQL, ex)
                Try
                    mtrnOracle.Rollback()
                Catch
                End Try
                Return False
            End Try
        End Function

        ''' <summary>mudtKey の合計行・明細行を削除</summary>
        Private Sub sub伝票削除()
            For Each strTbl As String In {"URTZM", "URTZT"}
                mstrSQL = "DELETE FROM " & strTbl & " WHERE" & mcstrKey条件
                Using cmd As OracleCommand = fncCommand(mstrSQL)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Sub

        ''' <summary>合計行 1～mintT_udt_Max、明細行 1～mintM_udt_Max（削除行を除く）、バラ行 1～mintMB_udt_Max を書く</summary>
        Private Sub sub伝票書込()
            Dim strCom As String = mcstrKey列 & ",GYO,CCD,TNMTNO,DELDATE,PGMID,KOSDATE,KOSTIME,"
            Dim strT As String = "INSERT INTO URTZT (" & strCom & String.Join(",", mstr合計列) & ") VALUES (:" &
                                 (strCom & String.Join(",", mstr合計列)).Replace(",", ",:") & ")"
            Dim strM As String = "INSERT INTO URTZM (" & strCom & "BGYO," & String.Join(",", mstr明細列) & ") VALUES (:" &
                                 (strCom & "BGYO," & String.Join(",", mstr明細列)).Replace(",", ",:") & ")"
            For t As Integer = 1 To mintT_udt_Max
                sub行書込(strT, t, 0, mudtT(t), mstr合計列, Nothing)
            Next
            For m As Integer = 1 To mintM_udt_Max
                If mudtM(m).intchkDelete = 0 Then sub行書込(strM, m, 0, mudtM(m), mstr明細列, mdic明細読替)
            Next
            For b As Integer = 1 To mintMB_udt_Max
                sub行書込(strM, mudtMB(b).intLine, mudtMB(b).intBGYO, mudtMB(b), mstr明細列, mdic明細読替)
            Next
        End Sub

        Private Sub sub行書込(ByVal strSQL As String, ByVal intGYO As Integer, ByVal intBGYO As Integer, ByVal objData As Object,
                              ByVal str列() As String, ByVal dicAlias As Dictionary(Of String, String))
            mstrSQL = strSQL
            Using cmd As OracleCommand = fncCommand(strSQL)
                subParams(cmd, "GYO", intGYO, "CCD", mudtKey.lngCCD, "TNMTNO", mintTNMTNO, "DELDATE", 0, "PGMID", mstrPGMID,
                          "KOSDATE", CInt(Format(Now, "yyyyMMdd")), "KOSTIME", CInt(Format(Now, "HHmmss")))
                If strSQL.Contains(":BGYO") Then cmd.Parameters.Add("BGYO", intBGYO)
                For Each strCol As String In str列
                    cmd.Parameters.Add(strCol, fncGetValue(fncMember(objData.GetType(), strCol, dicAlias), objData))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Sub
#End Region

#Region "ＳＱＬ → DataTable"
        '    機能：ＳＱＬの結果を dtb に入れる（前の行は消す）
        '    返値：件数  -1:エラー
        Public Function FncSQL_DataTable_EXEC(ByVal strSQL As String, ByRef dtb As DataTable) As Integer
            Try
                If dtb Is Nothing Then dtb = New DataTable
                dtb.Clear()
                Using cmd As OracleCommand = mcnn.CreateCommand()
                    cmd.CommandText = strSQL
                    Call New OracleDataAdapter(cmd).Fill(dtb)
                End Using
                Return dtb.Rows.Count
            Catch ex As Exception
                clsCommDB.mclsCommDB.subLog(mstrPGMID, strSQL, ex)
                Return -1
            End Try
        End Function
#End Region

#Region "内部"
        ''' <summary>キー条件のバインド変数を付けたコマンド</summary>
        Private Function fncCommand(ByVal strSQL As String) As OracleCommand
            Dim cmd As OracleCommand = mcnn.CreateCommand()
            cmd.CommandText = strSQL
            subParams(cmd, fncKeyParam())
            Return cmd
        End Function

        Private Function fncKeyParam() As Object()
            With mudtKey
                Return New Object() {"KAISYA", mintKaisya, "S_DATE", .intS_DATE, "TENPO", .intTENPO, "REGNO", .intREGNO,
                                     "KUBN", .intKUBN, "KYAKU", .lngKYAKU, "DDATE", .intDDATE, "DENP", .intDENP}
            End With
        End Function
#End Region

    End Class

End Namespace
