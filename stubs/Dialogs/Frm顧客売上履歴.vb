' Stand-in for the maker's customer sales history dialog Frm顧客売上履歴: the customer's past sales lines from URTZM.

Namespace Frm顧客売上履歴

    ''' <summary>
    ''' 顧客売上履歴（処理店舗が固定の時は自店だけ）
    ''' </summary>
    Public Class mFrm顧客売上履歴
        Inherits Form

#Region "変数"
        '■入力
        Public CommDB As clsCommDB.mclsCommDB
        Public lngCCD As Long
        Public intSyohnTenpoLock As Integer         '1:商品名は店舗0
        Public intSyoriTenpo As Integer             '処理店舗（99999:固定なし）
        Public intMyTenpo As Integer

        '■画面
        Public WithEvents dgvList As New DataGridView
        Public WithEvents btnOK As New Button
        Public WithEvents btnCancel As New Button
#End Region

        Public Sub New()
            subInitListForm(Me, "顧客売上履歴", dgvList, btnOK, btnCancel)
            Me.Width = 760
            btnOK.Visible = False
            btnCancel.Text = "閉じる"
        End Sub

        Private Sub mFrm顧客売上履歴_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            Dim strSQL As String
            Dim intKaisya As Integer = CInt(Val(CommDB.Xml初期設定.Xml会社))
            Try
                strSQL = "SELECT MAX(NM) AS NM FROM KMF WHERE KAISYA = :KAISYA AND CCD = :CCD"
                Me.Text = "顧客売上履歴  " & lngCCD & " " & fncGetTable(CommDB.mcnnMate, strSQL, "KAISYA", intKaisya, "CCD", lngCCD).Rows(0)(0).ToString

                ' 商品名は店舗の行、無ければ店舗0の行
                strSQL = "SELECT A.DDATE, A.TENPO, A.DENP, CASE A.KUBN WHEN 1 THEN '売上' ELSE '返品' END AS KUBN_NM" &
                         ", A.JAN, " & fncSyohnNmSQL("A.KAISYA", "A.JAN", "A.TENPO", intSyohnTenpoLock) & " AS SYOHN_NM" &
                         ", A.KOSU, A.URKIN, A.URKEI" &
                         " FROM URTZM A" &
                         " WHERE A.KAISYA = :KAISYA AND A.CCD = :CCD AND A.BGYO = 0 AND A.DELDATE = 0"
                If intSyoriTenpo <> 99999 Then strSQL &= " AND A.TENPO = :TENPO"
                strSQL &= " ORDER BY A.DDATE DESC, A.DENP DESC, A.GYO"
                subSetList(dgvList, fncGetTable(CommDB.mcnnMate, strSQL, "KAISYA", intKaisya, "CCD", lngCCD, "TENPO", intMyTenpo) _
                           , "伝票日付", "店舗", "伝票番号", "区分", "ＪＡＮ", "商品名", "数量", "売単価", "売上計")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "顧客売上履歴", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

    End Class

End Namespace
