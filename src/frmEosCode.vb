Imports Oracle.DataAccess.Client
Imports H0501YS.modH0501YS

''' <summary>
''' EOSコード → JANコード変換（一致が複数の時は選択画面）
''' </summary>
Public Class frmEosCode
    Inherits System.Windows.Forms.Form

#Region "変数"
    '■出力
    Public gstrJan As String = ""

    '■画面
    Public WithEvents dgvList As New DataGridView
    Public WithEvents btnOK As New Button
    Public WithEvents btnCancel As New Button

    ''' <summary>
    ''' Filled only by GetJanFromEosCode, and the Load handler binds it and names its three columns,
    ''' so GetJanFromEosCode must run before the dialog is shown.
    ''' </summary>
    Private mdtbJan As DataTable            'EOSコードに一致した商品
#End Region

    Public Sub New()
        Dim pnlBtn As New Panel With {.Dock = DockStyle.Bottom, .Height = 44}
        Me.Text = "EOSコード 商品選択"
        Me.Size = New Size(560, 360)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        With dgvList
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
        End With
        pnlBtn.Width = Me.ClientSize.Width
        btnOK.Text = "OK"
        ' Both buttons are placed from the right edge (OK at width minus 200, Cancel at width
        ' minus 100) and anchored right, so they stay in the corner.
        btnOK.SetBounds(Me.ClientSize.Width - 200, 8, 90, 28)
        btnOK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnCancel.Text = "キャンセル"
        btnCancel.SetBounds(Me.ClientSize.Width - 100, 8, 90, 28)
        btnCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ' Cancel closes the dialog with Cancel both on click and on Esc, through CancelButton
        ' below.
        btnCancel.DialogResult = DialogResult.Cancel
        pnlBtn.Controls.AddRange(New Control() {btnOK, btnCancel})
        Me.Controls.Add(dgvList)
        Me.Controls.Add(pnlBtn)
        Me.CancelButton = btnCancel
    End Sub

#Region "変換"
    '    機能：EOSコードに一致する商品を読む（店舗の行、無ければ店舗0の行）
    '    引数：intDel 0 = 削除済み商品を除く
    '    返値：一致件数（1件の時は gstrJan にJAN）
    Public Function GetJanFromEosCode(ByVal objEosCd As Object, ByVal intTenpo As Integer, ByVal intDel As Integer) As Integer
        Dim strSQL As String
        ' When the store lock is on, only store-0 rows are searched.
        If gintSyohnTenpoLock = 1 Then intTenpo = 0

        gstrJan = ""
        strSQL = "SELECT S.CD, S.NM, S.EOSCD FROM SYOHN S"
        strSQL &= " WHERE S.KAISYA = :KAISYA AND S.EOSCD = :EOSCD"
        ' A store's own row wins. A store-0 row counts only if that product code has no row for
        ' the store. For example, a product with rows for stores 0 and 5 gives the store 5 row for
        ' store 5 and the store 0 row for store 7.
        strSQL &= "   AND (S.TENPO = :TENPO OR (S.TENPO = 0 AND NOT EXISTS (SELECT 1 FROM SYOHN T"
        strSQL &= "        WHERE T.KAISYA = S.KAISYA AND T.CD = S.CD AND T.TENPO = :TENPO2)))"
        ' Any value other than 0 keeps deleted products in the result.
        If intDel = 0 Then strSQL &= " AND S.DELDATE = 0"
        strSQL &= " ORDER BY S.CD"

        mdtbJan = New DataTable
        Using cm As OracleCommand = gobjCommDB.mcnnMate.CreateCommand
            cm.CommandText = strSQL
            cm.Parameters.Add("KAISYA", gintIni会社)
            ' CLng throws on a value it cannot turn into a number.
            cm.Parameters.Add("EOSCD", CLng(objEosCd))
            cm.Parameters.Add("TENPO", intTenpo)
            ' The store is bound twice, once for the outer filter and once for the subquery.
            cm.Parameters.Add("TENPO2", intTenpo)
            Call New OracleDataAdapter(cm).Fill(mdtbJan)
        End Using

        ' Only an exact single match fills gstrJan. With 0 or 2 or more matches it stays "", and
        ' the caller works from the count.
        If mdtbJan.Rows.Count = 1 Then gstrJan = CStr(mdtbJan.Rows(0)("CD"))
        Return mdtbJan.Rows.Count
    End Function
#End Region

#Region "選択"
    Private Sub frmEosCode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dgvList.DataSource = mdtbJan
        ' Column indexes follow the SELECT order: CD, NM, EOSCD.
        dgvList.Columns(0).HeaderText = "ＪＡＮ"
        dgvList.Columns(1).HeaderText = "商品名"
        dgvList.Columns(2).HeaderText = "EOSコード"
        dgvList.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        Me.ActiveControl = dgvList
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If dgvList.CurrentRow Is Nothing Then Exit Sub
        gstrJan = CStr(dgvList.CurrentRow.Cells(0).Value)
        ' The dialog returns Yes, not OK, once a product has been chosen.
        Me.DialogResult = DialogResult.Yes
    End Sub

    Private Sub dgvList_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
        ' A header double-click has RowIndex -1 and is ignored.
        If 0 <= e.RowIndex Then btnOK.PerformClick()
    End Sub

    Private Sub dgvList_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvList.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Handled keeps the grid from moving to the next row, so Enter picks the highlighted
            ' row.
            e.Handled = True
            btnOK.PerformClick()
        End If
    End Sub
#End Region

End Class
