' Stand-in for the maker's slip search dialog FrmDENP_Get: lists open orders (JYTZM) or sales slips (URTZT).
Imports Oracle.DataAccess.Client

Namespace FrmDENP_Get

    ''' <summary>
    ''' 伝票検索（gintInDenpNo 87:受注 JYTZM / 35:売上伝票 URTZT）
    ''' </summary>
    Public Class mFrmDENP_Get
        Inherits Form

#Region "変数"
        '■入力
        Public mcnnMate As OracleConnection
        Public gintInMode As Integer                '検索モード（1:１件選択）
        Public gintInDenpNo As Integer              '87:受注 35:売上
        Public gintInIKaisya As Integer
        Public gstrInWhere As String = ""           '追加条件（別名 A）
        Public gintIn区分 As Integer                '以下 0 は条件なし
        Public gintIn処理日付 As Integer
        Public gintIn伝票日付 As Integer
        Public gintIn店舗 As Integer
        Public glngIn担当者 As Long
        Public gintIn伝票番号 As Integer
        Public glngIn顧客 As Long

        '■出力
        Public gblnOutFlag As Boolean
        Public gintOut区分 As Integer
        Public gintOut連番 As Integer
        Public gintOut処理日付 As Integer
        Public gintOut店舗 As Integer
        Public gintOut伝票日付 As Integer
        Public gintOut伝票番号 As Integer
        Public glngOut顧客 As Long
        Public gintOutレジ番号 As Integer

        '■画面
        Public WithEvents dgvList As New DataGridView
        Public WithEvents btnOK As New Button
        Public WithEvents btnCancel As New Button
#End Region

        Public Sub New()
            subInitListForm(Me, "伝票検索", dgvList, btnOK, btnCancel)
            Me.Width = 800
        End Sub

#Region "表示"
        Public Shadows Function ShowDialog() As DialogResult
            gblnOutFlag = False
            subSearch()
            Me.ActiveControl = dgvList
            Return MyBase.ShowDialog()
        End Function

        '   一覧の読込み（条件は 0 以外の入力だけ）
        Public Sub subSearch()
            Dim strSQL As String = ""
            Dim lstParam As New List(Of Object) From {"KAISYA", gintInIKaisya}
            Dim subCond = Sub(strCol As String, lngValue As Long)
                              If lngValue = 0 Then Exit Sub
                              strSQL &= " AND A." & strCol & " = :" & strCol
                              lstParam.Add(strCol) : lstParam.Add(lngValue)
                          End Sub
            Try
                If gintInDenpNo = 87 Then
                    Me.Text = "受注検索"
                    ' 受注は明細単位なので受注（処理日・店舗・SEQ）ごとにまとめる
                    strSQL = "SELECT A.S_DATE, A.TENPO, A.SEQ, MAX(K.CCD) AS CCD, MAX(K.NM) AS KMF_NM, MAX(A.TANTO) AS TANTO" &
                             ", COUNT(*) AS GYOSU, SUM(A.KOSU - A.DEKOSU) AS ZANSU" &
                             " FROM JYTZM A LEFT JOIN KMF K ON K.KAISYA = A.KAISYA AND K.CD = A.KYAKU" &
                             " WHERE A.KAISYA = :KAISYA AND A.BGYO = 0 AND A.DELDATE = 0"
                    subCond("S_DATE", gintIn処理日付)
                    subCond("TENPO", gintIn店舗)
                    subCond("TANTO", glngIn担当者)
                    subCond("SEQ", gintIn伝票番号)
                    subCond("KYAKU", glngIn顧客)
                    strSQL &= " " & gstrInWhere & " GROUP BY A.S_DATE, A.TENPO, A.SEQ ORDER BY A.S_DATE DESC, A.SEQ DESC"
                    subSetList(dgvList, fncSelect(mcnnMate, strSQL, lstParam.ToArray) _
                               , "受注日", "店舗", "予約NO", "顧客", "顧客名", "担当者", "行数", "残数")
                ElseIf gintInDenpNo = 35 Then
                    Me.Text = "売上伝票検索"
                    strSQL = "SELECT A.KUBN, A.DDATE, A.DENP, A.TENPO, A.REGNO, A.CCD, K.NM AS KMF_NM, A.TANTO, A.DATA3, A.S_DATE" &
                             " FROM URTZT A LEFT JOIN KMF K ON K.KAISYA = A.KAISYA AND K.CD = A.KYAKU" &
                             " WHERE A.KAISYA = :KAISYA AND A.DKUBN = 0 AND A.DELDATE = 0"
                    subCond("KUBN", gintIn区分)
                    subCond("S_DATE", gintIn処理日付)
                    subCond("DDATE", gintIn伝票日付)
                    subCond("TENPO", gintIn店舗)
                    subCond("TANTO", glngIn担当者)
                    subCond("DENP", gintIn伝票番号)
                    subCond("CCD", glngIn顧客)
                    strSQL &= " " & gstrInWhere & " ORDER BY A.DDATE DESC, A.DENP DESC"
                    subSetList(dgvList, fncSelect(mcnnMate, strSQL, lstParam.ToArray) _
                               , "区分", "伝票日付", "伝票番号", "店舗", "レジ", "顧客", "顧客名", "担当者", "売上金", "処理日")
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "伝票検索", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
#End Region

#Region "イベント"
        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            Dim dtr As DataRow = fncCurrentRow(dgvList)
            If dtr Is Nothing Then Exit Sub
            If gintInDenpNo = 87 Then
                gintOut区分 = 1                     '受注は売上伝票になる
                gintOut連番 = CInt(dtr("SEQ"))
                gintOut処理日付 = CInt(dtr("S_DATE"))
                gintOut店舗 = CInt(dtr("TENPO"))
                glngOut顧客 = If(IsDBNull(dtr("CCD")), 0, CLng(dtr("CCD")))
            Else
                gintOut区分 = CInt(dtr("KUBN"))
                gintOut連番 = 0
                gintOut処理日付 = CInt(dtr("S_DATE"))
                gintOut店舗 = CInt(dtr("TENPO"))
                gintOut伝票日付 = CInt(dtr("DDATE"))
                gintOut伝票番号 = CInt(dtr("DENP"))
                glngOut顧客 = CLng(dtr("CCD"))
                gintOutレジ番号 = CInt(dtr("REGNO"))
            End If
            gblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub
#End Region

    End Class

End Namespace
