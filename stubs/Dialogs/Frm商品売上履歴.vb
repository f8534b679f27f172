' Stand-in for the maker's product sales history dialog Frm商品売上履歴: the product's past sales lines from URTZM.

Namespace Frm商品売上履歴

    ''' <summary>
    ''' 商品売上履歴（処理店舗が固定の時は自店だけ）
    ''' </summary>
    Public Class mFrm商品売上履歴
        Inherits Form

#Region "変数"
        '■入力
        Public CommDB As clsCommDB.mclsCommDB
        Public lngJAN As Long
        Public intSyohnTenpoLock As Integer         '1:商品名は店舗0
        Public intSyoriTenpo As Integer             '処理店舗（99999:固定なし）
        Public intMyTenpo As Integer

        '■画面
        Public WithEvents dgvList As New DataGridView
        Public WithEvents btnOK As New Button
        Public WithEvents btnCancel As New Button
#End Region

        Public Sub New()
            subInitListForm(Me, "商品売上履歴", dgvList, btnOK, btnCancel)
            Me.Width = 760
            btnOK.Visible = False
            btnCancel.Text = "閉じる"
        End Sub

        Private Sub mFrm商品売上履歴_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            Dim strSQL As String
            Dim intKaisya As Integer = CInt(Val(CommDB.Xml初期設定.Xml会社))
            Try
                strSQL = "SELECT " & fncSyohnNmSQL(":KAISYA", ":JAN", ":TENPO", intSyohnTenpoLock) & " AS NM FROM DUAL"
                Me.Text = "商品売上履歴  " & lngJAN & " " & fncGetTable(CommDB.mcnnMate, strSQL, "KAISYA", intKaisya, "JAN", lngJAN, "TENPO", intMyTenpo).Rows(0)(0).ToString

                strSQL = "SELECT A.DDATE, A.TENPO, A.DENP, CASE A.KUBN WHEN 1 THEN '売上' ELSE '返品' END AS KUBN_NM" &
                         ", A.CCD, K.NM AS KMF_NM, A.KOSU, A.URKIN, A.URKEI" &
                         " FROM URTZM A LEFT JOIN KMF K ON K.KAISYA = A.KAISYA AND K.CD = A.KYAKU" &
                         " WHERE A.KAISYA = :KAISYA AND A.JAN = :JAN AND A.BGYO = 0 AND A.DELDATE = 0"
                If intSyoriTenpo <> 99999 Then strSQL &= " AND A.TENPO = :TENPO"
                strSQL &= " ORDER BY A.DDATE DESC, A.DENP DESC, A.GYO"
                subSetList(dgvList, fncGetTable(CommDB.mcnnMate, strSQL, "KAISYA", intKaisya, "JAN", lngJAN, "TENPO", intMyTenpo) _
                           , "伝票日付", "店舗", "伝票番号", "区分", "顧客", "顧客名", "数量", "売単価", "売上計")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "商品売上履歴", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

    End Class

End Namespace
