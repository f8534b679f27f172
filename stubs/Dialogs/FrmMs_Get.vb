' Stand-in for the maker's master search dialog FrmMs_Get: lists a master's codes and names from the database.
Imports Oracle.DataAccess.Client

Namespace FrmMs_Get

    ''' <summary>
    ''' マスタ検索（3:店舗 5:部門 13:その他名称(mintInMasterSub) 14:担当者 22:顧客）
    ''' </summary>
    Public Class mFrmMs_Get
        Inherits Form

#Region "変数"
        '■接続（起動時に設定）
        Public Shared mcnnDefault As OracleConnection

        '■入力
        Public mintInMaster As Integer
        Public mintInMasterSub As Integer
        Public mintInKaisya As Integer
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long

        '■出力
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mstrOutNM As String = ""

        '■画面
        Public WithEvents dgvList As New DataGridView
        Public WithEvents btnOK As New Button
        Public WithEvents btnCancel As New Button
        Public WithEvents btnSearch As New Button
        Public pnlCond As New Panel
        Public txtCond1() As TextBox
#End Region

        Public Sub New()
            subInitListForm(Me, "マスタ検索", dgvList, btnOK, btnCancel, pnlCond)
        End Sub

#Region "表示"
        '   条件を画面に反映して一覧を表示する
        Public Shadows Function ShowDialog() As DialogResult
            mblnOutFlag = False
            Me.Text = fncMasterName() & "検索"
            pnlCond.Controls.Clear()
            txtCond1 = Nothing
            ' 条件行はコードの範囲（条件２を使う呼出し元はない）
            pnlCond.Visible = mblnInCond1_Flag
            If mblnInCond1_Flag Then
                txtCond1 = fncAddCondRow(pnlCond, 6, mstrInCond1_Name, mlngInCond1_From, mlngInCond1_To)
                pnlCond.Height = 34
                btnSearch.Text = "検索"
                btnSearch.SetBounds(370, 4, 80, 26)
                pnlCond.Controls.Add(btnSearch)
            End If

            subSearch()
            Me.ActiveControl = dgvList
            Return MyBase.ShowDialog()
        End Function

        Private Function fncMasterName() As String
            Select Case mintInMaster
                Case 3 : Return "店舗"
                Case 5 : Return "部門"
                Case 13 : Return "客層"
                Case 14 : Return "担当者"
                Case 22 : Return "顧客"
            End Select
            Return "マスタ"
        End Function

        '   一覧の読込み
        Public Sub subSearch()
            Dim strSQL As String
            Select Case mintInMaster
                Case 3 : strSQL = "SELECT CD, NM FROM TENPO WHERE KAISYA = :KAISYA"
                Case 5 : strSQL = "SELECT CD, NM FROM BUMON WHERE KAISYA = :KAISYA"
                Case 13 : strSQL = "SELECT SUB AS CD, NM FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN"
                Case 14 : strSQL = "SELECT CD, NM FROM TANTO WHERE KAISYA = :KAISYA"
                Case 22 : strSQL = "SELECT CCD AS CD, NM FROM KMF WHERE KAISYA = :KAISYA"
                Case Else
                    MessageBox.Show("このマスタは検索できません (" & mintInMaster & ")", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
            End Select
            strSQL &= " AND DELDATE = 0"
            If txtCond1 IsNot Nothing Then
                strSQL &= " AND " & If(mintInMaster = 13, "SUB", If(mintInMaster = 22, "CCD", "CD")) & " BETWEEN :FROM1 AND :TO1"
            End If
            strSQL &= " ORDER BY 1"

            Try
                If txtCond1 Is Nothing Then
                    subSetList(dgvList, fncSelect(mcnnDefault, strSQL, "KAISYA", mintInKaisya, "MAIN", mintInMasterSub), "コード", "名称")
                Else
                    subSetList(dgvList, fncSelect(mcnnDefault, strSQL, "KAISYA", mintInKaisya, "MAIN", mintInMasterSub _
                                                    , "FROM1", fncToLng(txtCond1(0).Text), "TO1", fncToLng(txtCond1(1).Text)), "コード", "名称")
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "マスタ検索", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub
#End Region

#Region "イベント"
        Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
            subSearch()
            dgvList.Focus()
        End Sub

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            If dgvList.CurrentRow Is Nothing Then Exit Sub
            mlngOutCD = CLng(dgvList.CurrentRow.Cells(0).Value)
            mstrOutNM = CStr(dgvList.CurrentRow.Cells(1).Value)
            mblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub
#End Region

    End Class

End Namespace
