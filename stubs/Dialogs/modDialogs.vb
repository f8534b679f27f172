' Stand-in for the maker's dialog libraries: common layout and query helpers of the list dialogs.

Friend Module modDialogs

#Region "画面"
    '   ダイアログ共通（親の中央・固定枠・最大化最小化なし）
    Friend Sub subInitDialog(ByVal frm As Form, ByVal strTitle As String)
        With frm
            .Text = strTitle
            .StartPosition = FormStartPosition.CenterParent
            .FormBorderStyle = FormBorderStyle.FixedDialog
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False
        End With
    End Sub

    '   一覧ダイアログの共通レイアウト（上:条件 / 中:一覧 / 下:ボタン）
    Friend Sub subInitListForm(ByVal frm As Form, ByVal strTitle As String _
                             , ByVal dgv As DataGridView, ByVal btnOK As Button, ByVal btnCancel As Button _
                             , Optional ByVal pnlCond As Panel = Nothing)
        Dim pnlBtn As New Panel With {.Dock = DockStyle.Bottom, .Height = 44}

        subInitDialog(frm, strTitle)
        frm.Size = New Size(640, 450)
        frm.KeyPreview = True

        With dgv
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .StandardTab = True
        End With

        pnlBtn.Width = frm.ClientSize.Width
        btnOK.Text = "OK"
        btnOK.SetBounds(frm.ClientSize.Width - 200, 8, 90, 28)
        btnOK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnCancel.Text = "キャンセル"
        btnCancel.SetBounds(frm.ClientSize.Width - 100, 8, 90, 28)
        btnCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnCancel.DialogResult = DialogResult.Cancel
        pnlBtn.Controls.AddRange(New Control() {btnOK, btnCancel})

        ' Fill は最後に追加して残りの領域を使う（Dock は追加の逆順に配置される）
        frm.Controls.Add(dgv)
        If pnlCond IsNot Nothing Then
            pnlCond.Dock = DockStyle.Top
            frm.Controls.Add(pnlCond)
        End If
        frm.Controls.Add(pnlBtn)
        frm.CancelButton = btnCancel

        ' 一覧上の Enter・ダブルクリックは OK
        AddHandler dgv.KeyDown, Sub(s As Object, e As KeyEventArgs)
                                    If e.KeyCode = Keys.Enter Then
                                        e.Handled = True
                                        btnOK.PerformClick()
                                    End If
                                End Sub
        AddHandler dgv.CellDoubleClick, Sub(s As Object, e As DataGridViewCellEventArgs)
                                            If 0 <= e.RowIndex Then btnOK.PerformClick()
                                        End Sub
    End Sub

    '   パスワード入力の共通レイアウト
    Friend Sub subInitPassForm(ByVal frm As Form, ByVal strTitle As String, ByVal txtPass As TextBox, ByVal lblMsg As Label _
                             , ByVal btnOK As Button, ByVal btnCancel As Button)
        Dim lbl As New Label With {.Text = "パスワード:", .AutoSize = True, .Location = New Point(16, 23)}
        subInitDialog(frm, strTitle)
        frm.ClientSize = New Size(320, 130)
        txtPass.PasswordChar = "*"c
        txtPass.SetBounds(110, 20, 190, 23)
        lblMsg.SetBounds(16, 52, 290, 20)
        lblMsg.ForeColor = Color.Red
        btnOK.Text = "OK"
        btnOK.SetBounds(110, 86, 90, 28)
        btnCancel.Text = "キャンセル"
        btnCancel.SetBounds(210, 86, 90, 28)
        btnCancel.DialogResult = DialogResult.Cancel
        frm.Controls.AddRange(New Control() {lbl, txtPass, lblMsg, btnOK, btnCancel})
        frm.AcceptButton = btnOK
        frm.CancelButton = btnCancel
        frm.ActiveControl = txtPass
    End Sub

    '   一覧表示（見出しは列順に、"" は非表示。表示前でも行が入るよう列と行を直接作る。dgv.Tag に DataTable）
    Friend Sub subSetList(ByVal dgv As DataGridView, ByVal dtb As DataTable, ByVal ParamArray strHead() As String)
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        dgv.Tag = dtb
        For intCol As Integer = 0 To dtb.Columns.Count - 1
            Dim intNo As Integer = dgv.Columns.Add(dtb.Columns(intCol).ColumnName, If(intCol < strHead.Length, strHead(intCol), ""))
            dgv.Columns(intNo).Visible = (dgv.Columns(intNo).HeaderText <> "")
            dgv.Columns(intNo).SortMode = DataGridViewColumnSortMode.NotSortable
            If dtb.Columns(intCol).DataType IsNot GetType(String) Then dgv.Columns(intNo).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        For Each dtr As DataRow In dtb.Rows
            dgv.Rows.Add(dtr.ItemArray)
        Next
        dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        If 0 < dgv.Columns.Count Then dgv.Columns(dgv.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        If 0 < dgv.Rows.Count Then
            dgv.CurrentCell = dgv.Rows(0).Cells(dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
        End If
    End Sub

    '   選択行（無ければ Nothing）
    Friend Function fncCurrentRow(ByVal dgv As DataGridView) As DataRow
        If dgv.CurrentRow Is Nothing Then Return Nothing
        Return CType(dgv.Tag, DataTable).Rows(dgv.CurrentRow.Index)
    End Function

    '   条件行（名称 From ～ To）
    Friend Function fncAddCondRow(ByVal pnl As Panel, ByVal intTop As Integer, ByVal strName As String _
                                 , ByVal lngFrom As Long, ByVal lngTo As Long) As TextBox()
        Dim txtFrom As New TextBox With {.Text = lngFrom.ToString, .TextAlign = HorizontalAlignment.Right}
        Dim txtTo As New TextBox With {.Text = lngTo.ToString, .TextAlign = HorizontalAlignment.Right}
        Dim lbl As New Label With {.Text = strName, .AutoSize = False, .TextAlign = ContentAlignment.MiddleRight}
        Dim lblKara As New Label With {.Text = "～", .AutoSize = True}
        lbl.SetBounds(8, intTop + 3, 90, 20)
        txtFrom.SetBounds(104, intTop, 110, 23)
        lblKara.Location = New Point(220, intTop + 4)
        txtTo.SetBounds(244, intTop, 110, 23)
        pnl.Controls.AddRange(New Control() {lbl, txtFrom, lblKara, txtTo})
        Return New TextBox() {txtFrom, txtTo}
    End Function
#End Region

#Region "ＤＢ"
    '   商品名の式（店舗の行、無ければ店舗0の行。intLock=1 は店舗0だけ）
    Friend Function fncSyohnNmSQL(ByVal strKaisya As String, ByVal strJAN As String, ByVal strTenpo As String, ByVal intLock As Integer) As String
        Dim strSel As String = "(SELECT S.NM FROM SYOHN S WHERE S.KAISYA = " & strKaisya & " AND S.CD = " & strJAN & " AND S.TENPO = "
        If intLock = 1 Then Return strSel & "0)"
        Return "NVL(" & strSel & strTenpo & "), " & strSel & "0))"
    End Function

    '   数値入力の変換（不正は 0）
    Friend Function fncToLng(ByVal strValue As String) As Long
        Dim lngValue As Long
        If Long.TryParse(Trim(strValue).Replace(",", ""), lngValue) Then Return lngValue
        Return 0
    End Function
#End Region

End Module
