' Stand-in for the maker's catalog picker FrmSyCata_Get: lists catalog rows (SYCATA) with their product names.
Imports Oracle.DataAccess.Client

Namespace FrmSyCata_Get

    ''' <summary>
    ''' カタログ選択（DataSouse があればその行から、無ければ SYCATA の全行から選ぶ）
    ''' </summary>
    Public Class mfrmSyCata_Get
        Inherits Form

#Region "変数"
        '■接続・会社（起動時に設定）
        Public Shared mcnnDefault As OracleConnection
        Public Shared mintDefaultKaisya As Integer

        '■入力
        Public Nm As String = ""
        Public DataSouse As List(Of clsSYCATA.mclsSYCATA.Data)

        '■出力
        Public SelectedData As clsSYCATA.mclsSYCATA.Data
        Public SelectedNm As String = ""

        '■画面
        Public WithEvents dgvList As New DataGridView
        Public WithEvents btnOK As New Button
        Public WithEvents btnCancel As New Button
#End Region

        Public Sub New()
            subInitListForm(Me, "カタログ検索", dgvList, btnOK, btnCancel)
        End Sub

#Region "処理"
        Private Sub mfrmSyCata_Get_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            Dim dtb As DataTable
            Try
                If DataSouse Is Nothing Then
                    dtb = fncSelect(mcnnDefault,
                        "SELECT C.KAISYA, C.NM, C.JAN, MAX(S.NM) AS SYOHN_NM FROM SYCATA C" &
                        " LEFT JOIN SYOHN S ON S.KAISYA = C.KAISYA AND S.CD = C.JAN" &
                        " WHERE C.KAISYA = :KAISYA AND C.DELDATE = 0 GROUP BY C.KAISYA, C.NM, C.JAN ORDER BY C.NM, C.JAN", "KAISYA", mintDefaultKaisya)
                Else
                    ' 呼出し元の行（同じカタログ番号の複数ＪＡＮ）に商品名を付ける
                    Me.Text = "カタログ番号 " & Nm & " の商品選択"
                    dtb = New DataTable
                    dtb.Columns.Add("KAISYA", GetType(Integer))
                    dtb.Columns.Add("NM", GetType(String))
                    dtb.Columns.Add("JAN", GetType(Long))
                    dtb.Columns.Add("SYOHN_NM", GetType(String))
                    For Each udt As clsSYCATA.mclsSYCATA.Data In DataSouse
                        Dim dtbNM As DataTable = fncSelect(mcnnDefault, "SELECT MAX(NM) AS NM FROM SYOHN WHERE KAISYA = :KAISYA AND CD = :CD" _
                                                             , "KAISYA", udt.mintKAISYA, "CD", udt.mlngJAN)
                        dtb.Rows.Add(udt.mintKAISYA, udt.mstrNM, udt.mlngJAN, dtbNM.Rows(0)(0))
                    Next
                End If
                subSetList(dgvList, dtb, "", "カタログ番号", "ＪＡＮ", "商品名")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "カタログ検索", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Me.ActiveControl = dgvList
        End Sub
#End Region

#Region "イベント"
        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            If dgvList.CurrentRow Is Nothing Then Exit Sub
            Dim dgr As DataGridViewRow = dgvList.CurrentRow
            SelectedData = New clsSYCATA.mclsSYCATA.Data With {.mintKAISYA = CInt(dgr.Cells(0).Value), .mstrNM = CStr(dgr.Cells(1).Value), .mlngJAN = CLng(dgr.Cells(2).Value)}
            SelectedNm = SelectedData.mstrNM
            Me.DialogResult = DialogResult.OK
        End Sub
#End Region

    End Class

End Namespace
