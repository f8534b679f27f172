' Stand-in for the maker's product search dialog frmSYOHN_SELECT: lists products (SYOHN) by name.

Namespace frmSYOHN_SELECT

    ''' <summary>
    ''' 商品検索（商品名の一部で SYOHN を検索）
    ''' </summary>
    Public Class mFrmSYOHN_SELECT
        Inherits Form

#Region "構造体"
        Public Structure SYOHN_Data
            Public lngCD As Long            'ＪＡＮ
        End Structure
#End Region

#Region "変数"
        '■入力
        Public CommDB As clsCommDB.mclsCommDB
        Public mintInKaisya As Integer
        Public mintInTENPO As Integer
        Public mblnMultiSelect As Boolean
        Public mbln初期表示 As Boolean              'True:開いた時に一覧表示
        Public mintSyohnTenpoLock As Integer        '1:店舗0の商品

        '■出力
        Public mblnOutFlag As Boolean
        Public mudtOutSYOHN() As SYOHN_Data = New SYOHN_Data() {}

        '■画面
        Public WithEvents dgvList As New DataGridView
        Public WithEvents btnOK As New Button
        Public WithEvents btnCancel As New Button
        Public WithEvents btnSearch As New Button
        Public WithEvents txtName As New TextBox
        Public pnlCond As New Panel With {.Height = 34}
#End Region

        Public Sub New()
            subInitListForm(Me, "商品検索", dgvList, btnOK, btnCancel, pnlCond)
            pnlCond.Controls.Add(New Label With {.Text = "商品名:", .AutoSize = True, .Location = New Point(8, 9)})
            txtName.SetBounds(80, 6, 260, 23)
            btnSearch.Text = "検索"
            btnSearch.SetBounds(350, 4, 80, 26)
            pnlCond.Controls.AddRange(New Control() {txtName, btnSearch})
        End Sub

#Region "処理"
        Private Sub mFrmSYOHN_SELECT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            mblnOutFlag = False
            dgvList.MultiSelect = mblnMultiSelect
            If mbln初期表示 Then
                subSearch()
                Me.ActiveControl = dgvList
            Else
                Me.ActiveControl = txtName
            End If
        End Sub

        '   商品名（部分一致）で検索。店舗の行が無ければ店舗0の行
        Public Sub subSearch()
            Dim strSQL As String
            Dim intTenpo As Integer = If(mintSyohnTenpoLock = 1, 0, mintInTENPO)
            strSQL = "SELECT S.CD, S.NM, S.BUMON, S.UKIN FROM SYOHN S" &
                     " WHERE S.KAISYA = :KAISYA AND S.DELDATE = 0 AND S.NM LIKE :NM" &
                     "   AND (S.TENPO = :TENPO OR (S.TENPO = 0 AND NOT EXISTS (SELECT 1 FROM SYOHN T" &
                     "        WHERE T.KAISYA = S.KAISYA AND T.CD = S.CD AND T.TENPO = :TENPO2)))" &
                     " ORDER BY S.CD"
            Try
                subSetList(dgvList, fncSelect(CommDB.mcnnMate, strSQL, "KAISYA", mintInKaisya _
                                                , "NM", "%" & Trim(txtName.Text) & "%", "TENPO", intTenpo, "TENPO2", intTenpo) _
                           , "ＪＡＮ", "商品名", "部門", "売単価")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "商品検索", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
#End Region

#Region "イベント"
        Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
            subSearch()
            dgvList.Focus()
        End Sub

        Private Sub txtName_KeyDown(sender As Object, e As KeyEventArgs) Handles txtName.KeyDown
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                btnSearch.PerformClick()
            End If
        End Sub

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            Dim lstRow As New List(Of DataGridViewRow)
            If mblnMultiSelect Then
                lstRow.AddRange(dgvList.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(r) r.Index))
            ElseIf dgvList.CurrentRow IsNot Nothing Then
                lstRow.Add(dgvList.CurrentRow)
            End If
            If lstRow.Count = 0 Then Exit Sub

            mudtOutSYOHN = lstRow.Select(Function(r) New SYOHN_Data With {.lngCD = CLng(r.Cells(0).Value)}).ToArray
            mblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub
#End Region

    End Class

End Namespace
