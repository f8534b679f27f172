Option Explicit On

Imports Oracle.DataAccess.Client

''' <summary>
''' マスタ取得（コンボ・一覧・名称・税・JAN・セット）
''' </summary>
Public Module modH0501MF_Get

#Region "マスタ一覧"
    ''' <summary>会社のマスタを CD,NM の表で取得する</summary>
    Private Function fncGetMF_Table(ByVal strSQL As String, Optional ByVal intMAIN As Integer = 0) As DataTable
        ' Runs a query bound to the current company (gintIni会社). Callers alias their columns to CD
        ' and NM so subSetCombo and fncGetNM_MyTable can read any result the same way.
        Dim dtbData As New DataTable
        Dim cmdMF As OracleCommand = gobjCommDB.mcnnMate.CreateCommand()
        cmdMF.CommandText = strSQL
        ' Binds parameters by name instead of by position, so the order of the Add calls does not
        ' matter.
        cmdMF.BindByName = True
        cmdMF.Parameters.Add("KAISYA", gintIni会社)
        ' MAIN is bound only when the SQL names it. Only the SNAME query does that.
        If strSQL.Contains(":MAIN") Then cmdMF.Parameters.Add("MAIN", intMAIN)
        Dim adpMF As New OracleDataAdapter(cmdMF)
        ' Fill loads every returned row. An empty result gives a table with columns but no rows.
        adpMF.Fill(dtbData)
        Return dtbData
    End Function

    ''' <summary>コンボへ「CD:名称」を並べる</summary>
    Private Sub subSetCombo(ByVal cboData As ComboBox, ByVal dtbData As DataTable)
        ' Clears the list first, so refilling replaces the entries instead of appending. For
        ' example, CD 3 with NM "A" is shown as "3:A".
        cboData.Items.Clear()
        For Each dtrData As DataRow In dtbData.Rows
            cboData.Items.Add(dtrData("CD").ToString & ":" & dtrData("NM").ToString)
        Next
    End Sub

    ''' <summary>店舗一覧</summary>
    Public Sub subMF_Index_Get_Tenpo(ByVal cboData As ComboBox)
        ' The table is also kept in gdtbTENPO so fncGetNM_MyTable can look up names later.
        gdtbTENPO = fncGetMF_Table("SELECT CD, NM FROM TENPO WHERE KAISYA = :KAISYA AND DELDATE = 0 ORDER BY CD")
        subSetCombo(cboData, gdtbTENPO)
    End Sub

    ''' <summary>担当者一覧</summary>
    Public Sub subMF_Index_Get_Tanto(ByVal cboData As ComboBox)
        gdtbTANTO = fncGetMF_Table("SELECT CD, NM FROM TANTO WHERE KAISYA = :KAISYA AND DELDATE = 0 ORDER BY CD")
        subSetCombo(cboData, gdtbTANTO)
    End Sub

    ''' <summary>部門一覧</summary>
    Public Sub subMF_Index_Get_Bumon()
        ' Fills only the global table. No combo is filled.
        gdtbBUMON = fncGetMF_Table("SELECT CD, NM FROM BUMON WHERE KAISYA = :KAISYA AND DELDATE = 0 ORDER BY CD")
    End Sub

    ''' <summary>客層一覧（その他名称 20）</summary>
    Public Sub subMF_Index_Get_Kyakusou(ByVal cboData As ComboBox)
        ' Goes through the ByRef parameter, so gdtbKYAKUSOU is replaced with the MAIN 20 rows
        ' before the combo is filled from it.
        subMF_Index_Get_その他名(gdtbKYAKUSOU, 20)
        subSetCombo(cboData, gdtbKYAKUSOU)
    End Sub

    ''' <summary>その他名称一覧</summary>
    Public Sub subMF_Index_Get_その他名(ByRef dtbData As DataTable, ByVal intMAIN As Integer)
        ' SUB is aliased to CD so the result has the same shape as the other master tables.
        dtbData = fncGetMF_Table("SELECT SUB AS CD, NM FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND DELDATE = 0 ORDER BY SUB", intMAIN)
    End Sub

    ''' <summary>
    ''' 一覧からコードの名称を返す（無ければ "未登録"）
    ''' </summary>
    Public Function fncGetNM_MyTable(ByVal dtbData As DataTable, ByVal lngCD As Long) As String
        ' A table that was never loaded (Nothing) is treated as having no rows.
        If dtbData IsNot Nothing Then
            For Each dtrData As DataRow In dtbData.Rows
                ' This is a linear scan that returns the first match. CLng requires every CD value
                ' to convert to a number.
                If CLng(dtrData("CD")) = lngCD Then Return dtrData("NM").ToString
            Next
        End If
        ' Returned both for a missing table and for a code that is not found.
        Return "未登録"
    End Function
#End Region

#Region "税・JAN・セット"
    ''' <summary>
    ''' 課税区分の表示名（0:外税 1:内税 2:非課税）
    ''' </summary>
    Public Function fncGetTaxName(ByVal intTAXKUBN As Integer, ByVal decRITU As Decimal) As String
        ' Only 0 and 1 name a rate. Any other value gives 非課税 and ignores decRITU.
        Select Case intTAXKUBN
            Case 0
                ' "0.##" drops trailing zeros: 10 gives "外10%" and 8.5 gives "外8.5%".
                Return "外" & decRITU.ToString("0.##") & "%"
            Case 1
                Return "内" & decRITU.ToString("0.##") & "%"
            Case Else
                Return "非課税"
        End Select
    End Function

    ''' <summary>
    ''' JAN の形（8桁・13桁の数字）とチェックデジットを確認する。キャンセル中はメッセージを出さない
    ''' </summary>
    Public Function fncCheckJAN_Tool(ByVal strJAN As String, ByVal blnCancel As Boolean) As Boolean
        Dim strMsg As String = ""
        Dim intSum As Integer = 0
        ' Appending "" turns Nothing into an empty string before trimming. An empty value then
        ' fails the length test.
        strJAN = Trim(strJAN & "")
        ' The length and digit tests are done before any Substring or CInt call, so the loop only
        ' sees 8 or 13 characters.
        If Not (strJAN.Length = 8 OrElse strJAN.Length = 13) OrElse Not strJAN.All(AddressOf Char.IsDigit) Then
            strMsg = "ＪＡＮは８桁か１３桁の数字で入力してください"
        Else
            '右から数えて偶数桁は３倍
            For intI As Integer = 0 To strJAN.Length - 2
                ' Walks from the second digit from the right towards the left, weighting
                ' alternately 3 and 1. For 4901234567894 the weighted sum of the first 12 digits
                ' is 126.
                intSum += CInt(strJAN.Substring(strJAN.Length - 2 - intI, 1)) * If(intI Mod 2 = 0, 3, 1)
            Next
            ' Mod binds tighter than minus, so this is (10 - 126 Mod 10) Mod 10 = 4, which matches
            ' the last digit. The outer Mod turns 10 into 0 when the sum is a multiple of 10.
            If (10 - intSum Mod 10) Mod 10 <> CInt(strJAN.Substring(strJAN.Length - 1)) Then
                strMsg = "ＪＡＮのチェックデジットが違います"
            End If
        End If
        If strMsg = "" Then Return True
        ' With blnCancel True the message is suppressed, but the result is still False.
        If Not blnCancel Then MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return False
    End Function

    ''' <summary>
    ''' セット商品はセット内容マスタが必要（"" か メッセージ）
    ''' </summary>
    Public Function fncCheck_Bara(ByVal intTENPO As Integer, ByVal lngJAN As Long) As String
        ' Uses the shared gobjSETMF object, so its key fields are overwritten on every call.
        With gobjSETMF
            .mintKaisya = gintIni会社
            ' When gintSyohnTenpoLock is 1, set contents are looked up under store 0 whatever
            ' store is passed in.
            .mintTenpo = If(gintSyohnTenpoLock = 1, 0, intTENPO)
            .mlngCd = lngJAN
            ' A count below 1 means no set-content rows exist for this code.
            If .fncGetAll < 1 Then Return "セット内容が未登録です"
        End With
        Return ""
    End Function
#End Region

End Module
