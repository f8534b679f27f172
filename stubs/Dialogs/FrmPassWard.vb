' Stand-in for the maker's password dialogs FrmPassWard: slip change/delete password (system master) and clerk password entry.
Imports Oracle.DataAccess.Client

Namespace FrmPassWard

    ''' <summary>
    ''' 伝票変更・削除パスワード（SYSTM.DENPPASS と一致した時だけ Yes）
    ''' </summary>
    Public Class frmPassW
        Inherits Form

#Region "変数"
        '■接続・会社（起動時に設定）
        Public Shared mcnnDefault As OracleConnection
        Public Shared mintDefaultKaisya As Integer

        '■画面
        Public txtPassWord As New TextBox
        Public lblMsg As New Label
        Public WithEvents btnOK As New Button
        Public WithEvents btnCancel As New Button
#End Region

        Public Sub New()
            subInitPassForm(Me, "パスワード入力", txtPassWord, lblMsg, btnOK, btnCancel)
        End Sub

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            Dim dtb As DataTable
            Try
                dtb = fncSelect(mcnnDefault, "SELECT COUNT(*) AS CNT FROM SYSTM WHERE KAISYA = :KAISYA AND DENPPASS = :PASS" _
                                  , "KAISYA", mintDefaultKaisya, "PASS", fncToLng(txtPassWord.Text))
            Catch ex As Exception
                lblMsg.Text = ex.Message
                Exit Sub
            End Try
            If Trim(txtPassWord.Text) <> "" AndAlso 0 < CLng(dtb.Rows(0)(0)) Then
                Me.DialogResult = DialogResult.Yes
            Else
                lblMsg.Text = "パスワードが違います"
                txtPassWord.Text = ""
                txtPassWord.Focus()
            End If
        End Sub

    End Class

    ''' <summary>
    ''' 担当者パスワード入力（入力値を mintPassWord に返す。照合は呼出し元）
    ''' </summary>
    Public Class mfrmPassWord
        Inherits Form

#Region "変数"
        '■出力
        Public mintPassWord As Integer

        '■画面
        Public txtPassWord As New TextBox
        Public lblMsg As New Label
        Public WithEvents btnOK As New Button
        Public WithEvents btnCancel As New Button
#End Region

        Public Sub New()
            subInitPassForm(Me, "担当者パスワード入力", txtPassWord, lblMsg, btnOK, btnCancel)
        End Sub

        '   前回の入力を消してから表示する
        Public Shadows Function ShowDialog() As DialogResult
            mintPassWord = 0
            txtPassWord.Text = ""
            Me.ActiveControl = txtPassWord
            Return MyBase.ShowDialog()
        End Function

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            If Not Integer.TryParse(Trim(txtPassWord.Text), mintPassWord) Then mintPassWord = 0
            Me.DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
