' Stand-in for the maker's sales history dialogs: the part that the product and the customer history share.

''' <summary>
''' 売上履歴の共通部（処理店舗が固定の時は自店だけ）
''' </summary>
Public MustInherit Class mFrm売上履歴
    Inherits Form

#Region "変数"
    '■入力
    Public CommDB As clsCommDB.mclsCommDB
    Public intSyohnTenpoLock As Integer         '1:商品名は店舗0
    Public intSyoriTenpo As Integer             '処理店舗（99999:固定なし）
    Public intMyTenpo As Integer

    '■画面
    Public WithEvents dgvList As New DataGridView
    Public WithEvents btnOK As New Button
    Public WithEvents btnCancel As New Button

    Private ReadOnly mstrTitle As String
#End Region

    Protected Sub New(ByVal strTitle As String)
        mstrTitle = strTitle
        subInitListForm(Me, strTitle, dgvList, btnOK, btnCancel)
        Me.Width = 760
        btnOK.Visible = False
        btnCancel.Text = "閉じる"
    End Sub

    '   見出しに名称を、一覧に URTZM の行を新しい順に出す（SQL の値は :KAISYA、strKey の名前、:TENPO）
    Protected Sub subLoad(ByVal strKey As String, ByVal lngCD As Long, ByVal strNmSQL As String, ByVal strSQL As String _
                        , ByVal ParamArray strHead() As String)
        Dim intKaisya As Integer = CInt(Val(CommDB.Xml初期設定.Xml会社))
        Try
            Me.Text = mstrTitle & "  " & lngCD & " " & fncSelect(CommDB.mcnnMate, strNmSQL, "KAISYA", intKaisya, strKey, lngCD, "TENPO", intMyTenpo).Rows(0)(0).ToString

            If intSyoriTenpo <> 99999 Then strSQL &= " AND A.TENPO = :TENPO"
            strSQL &= " ORDER BY A.DDATE DESC, A.DENP DESC, A.GYO"
            subSetList(dgvList, fncSelect(CommDB.mcnnMate, strSQL, "KAISYA", intKaisya, strKey, lngCD, "TENPO", intMyTenpo), strHead)
        Catch ex As Exception
            MessageBox.Show(ex.Message, mstrTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
