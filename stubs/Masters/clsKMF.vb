' Stand-in for the maker's clsKMF library: the customer master (KMF), read by customer (card) code, flagged items changed, change queued for sending.
Imports Oracle.DataAccess.Client

Namespace clsKMF

    Public Class mclsKMF

#Region "構造体"
        ''' <summary>顧客マスター</summary>
        Public Structure Data
            Public mintKAISYA As Integer    '会社コード
            Public mlngCD As Long           '顧客コード（取引先）
            Public mlngCCD As Long          '顧客カードコード（画面の得意先）
            Public mstrNM As String         '顧客名
            Public mintTAXCOMP As Integer   '消費税端数処理 0:切捨て 1:四捨五入 2:切上げ
            Public mintBKKUBN As Integer    '顧客区分（掛率区分）
            Public mdecURIZAN As Decimal    '売掛残
            Public mintDELDATE As Integer   '削除日（0=有効）
            Public mintTNMTNO As Integer    '更新端末
            Public mstrPGMID As String      '更新プログラム
        End Structure
#End Region

#Region "クラス変数"
        Private mcnn As OracleConnection
        Public mintKaisya As Integer                    '会社コード（fncGetByCCD 用）
        Public mudtKMF() As Data = New Data(0) {}
        ''' <summary>fnc顧客_変更 で書く項目（59:売掛残）</summary>
        Public mbln有効() As Boolean = New Boolean(99) {}
#End Region

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
        End Sub

#Region "顧客取得"
        ''' <summary>顧客取得：mudtKMF(0) の会社・顧客カードコードで読む（削除済みも返す）</summary>
        Public Function fnc顧客_get2() As Boolean
            Return fncGet(mudtKMF(0).mintKAISYA, mudtKMF(0).mlngCCD)
        End Function

        ''' <summary>顧客取得：mintKaisya と顧客カードコードで読む（削除済みも返す）</summary>
        Public Function fncGetByCCD(ByVal lngCCD As Long) As Boolean
            Return fncGet(mintKaisya, lngCCD)
        End Function

        Private Function fncGet(ByVal intKAISYA As Integer, ByVal lngCCD As Long) As Boolean
            Dim dtb As DataTable = fncSelect(mcnn, "SELECT * FROM KMF WHERE KAISYA = :KAISYA AND CCD = :CCD", "KAISYA", intKAISYA, "CCD", lngCCD)
            If dtb.Rows.Count = 0 Then Return False
            mudtKMF(0) = fncToData(Of Data)(dtb.Rows(0))
            Return True
        End Function
#End Region

#Region "顧客変更"
        ''' <summary>
        ''' mbln有効 の立っている項目を mudtKMF(0) から書く（キー：会社・顧客カードコード）。更新日・端末・PGMも記録
        ''' </summary>
        Public Function fnc顧客_変更() As Boolean
            Dim strSET As String = ""
            Dim lstPrm As New List(Of Object)
            With mudtKMF(0)
                If mbln有効(59) Then
                    strSET &= ", URIZAN = :URIZAN"
                    lstPrm.AddRange(New Object() {"URIZAN", .mdecURIZAN})
                End If
                lstPrm.AddRange(New Object() {"UDATE", CInt(Now.ToString("yyyyMMdd")), "TNMTNO", .mintTNMTNO, "PGMID", If(.mstrPGMID, ""),
                                 "KAISYA", .mintKAISYA, "CCD", .mlngCCD})
            End With
            Return fncExecute(mcnn, "UPDATE KMF SET UDATE = :UDATE, TNMTNO = :TNMTNO, PGMID = :PGMID" & strSET &
                              " WHERE KAISYA = :KAISYA AND CCD = :CCD", lstPrm.ToArray) > 0
        End Function

        ''' <summary>
        ''' 送信顧客ファイル処理：mudtKMF(0) の顧客を店舗送信待ち（KMFSOSIN）に積む
        ''' </summary>
        ''' <param name="intKUBN">処理区分（1=変更）</param>
        Public Function Fnc送信顧客ファイル処理(ByVal intKUBN As Integer) As Boolean
            With mudtKMF(0)
                Return fncExecute(mcnn, "INSERT INTO KMFSOSIN (KAISYA, CCD, KUBN, S_DATE, UTIME, TNMTNO, PGMID)" &
                                  " VALUES (:KAISYA, :CCD, :KUBN, :S_DATE, :UTIME, :TNMTNO, :PGMID)",
                                  "KAISYA", .mintKAISYA, "CCD", .mlngCCD, "KUBN", intKUBN, "S_DATE", CInt(Now.ToString("yyyyMMdd")),
                                  "UTIME", CInt(Now.ToString("HHmmss")), "TNMTNO", .mintTNMTNO, "PGMID", If(.mstrPGMID, "")) = 1
            End With
        End Function
#End Region

    End Class

End Namespace
