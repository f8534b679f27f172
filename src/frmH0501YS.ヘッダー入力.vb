' Handles the header and detail entry of a slip form: it checks the header key fields, resets them
' to configured defaults, places the first focus, and keeps each code box in step with its name
' label and lookup list. The header controls live in mctrlKey, indexed by KeyCtrl, next to
' per-field settings in gudt項目Data. Handlers read the Tag of a control as that same index. The
' fields are written while mblnChk_Cancel is True and the flag is cleared after. Each focus change
' pushes a guidance text through CntFP.mcntFPstrMsg and then cntsubFP_Disp(5). The detail grid
' handlers enforce the row limit, mirror delete marks into gudtMeisai and redirect the cursor.
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.Resources
Imports GrapeCity
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.MultiRow.Design

Partial Public Class frmH0501YS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in two passes. The first walks the key controls in KeyCtrl order and stops at the first
    ''' required field that is blank; the reservation number and the remarks field may stay blank,
    ''' and members not listed in the Select are skipped. The second checks the entered codes
    ''' against the masters. Once one check has set strMsg, the later checks are skipped. The
    ''' function returns False after warning and focusing the failing control. It also returns
    ''' False, with no message, when the voucher number is 0.
    ''' </summary>
    Public Function fncCheck_HeddaKeyValue() As Boolean
        Dim strMsg As String = ""
        Dim i As Integer
        Dim lngValue As Long

        ' i stays on the failing index after Exit For, so the focus call below lands on that
        ' control.
        For i = KeyCtrl.予約番号 To KeyCtrl.伝票番号
            If mctrlKey(i).Text = "" Then '値が入っているか

                Select Case i

                    Case KeyCtrl.予約番号
                        '売上区分

                    Case KeyCtrl.店舗
                        strMsg = "店舗番号の入力がありません"
                        Exit For

                    Case KeyCtrl.顧客
                        strMsg = "得意先の入力がありません"
                        Exit For

                    Case KeyCtrl.客層
                        strMsg = "客層の入力がありません"
                        Exit For

                    Case KeyCtrl.担当者
                        strMsg = "担当者の入力がありません"
                        Exit For

                    Case KeyCtrl.備考
                        'チェックボックス

                    Case KeyCtrl.レジ番号
                        strMsg = "レジ番号の入力がありません"
                        Exit For

                    Case KeyCtrl.売上日付
                        strMsg = "売上日付の入力がありません"
                        Exit For

                    Case KeyCtrl.伝票番号
                        strMsg = "伝票番号の入力がありません"
                        Exit For

                End Select
            End If
        Next
        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            mctrlKey(i).Focus()         'エラー項目にフォーカスセット
            Return False
        End If

        ' The store code is always checked against gdtbTENPO, since strMsg is still empty here.
        If fncGetNM_MyTable(gdtbTENPO, CInt(txtTenpo.Text)) = "未登録" Then
            strMsg = "店舗番号の登録がありません"
            i = KeyCtrl.店舗
        End If
        ' A customer code of 0 skips the master lookup, so 0 is accepted as "no customer"; only a
        ' positive code must exist.
        lngValue = CLng(txt顧客.Text)
        ' The company must be set on gobjKmf before fncGetByCCD, because the customer lookup is
        ' made for that company.
        gobjKmf.mintKaisya = gintIni会社

        If strMsg = "" AndAlso 0 < lngValue Then
            If Not gobjKmf.fncGetByCCD(lngValue) Then
                strMsg = "得意先コードの登録がありません"
                i = KeyCtrl.顧客
            End If
        End If

        ' Same rule as the customer: a segment code of 0 is allowed, and only a positive code is
        ' looked up in gdtbKYAKUSOU.
        lngValue = CLng(txt客層.Text)

        If (strMsg = "") AndAlso (0 < lngValue) Then
            If fncGetNM_MyTable(gdtbKYAKUSOU, lngValue) = "未登録" Then
                strMsg = "客層コードの登録がありません"
                i = KeyCtrl.客層
            End If
        End If

        If strMsg = "" AndAlso fncGetNM_MyTable(gdtbTANTO, CInt(txtTanto.Text)) = "未登録" Then
            strMsg = "担当者番号の登録がありません"
            i = KeyCtrl.担当者
        End If

        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            mctrlKey(i).Focus()         'エラー項目にフォーカスセット
            Return False
        End If

        ' The voucher number passed the blank check above, so only a value that parses to zero is
        ' rejected here, and it is rejected silently.
        If CInt(mctrlKey(KeyCtrl.伝票番号).Text.Trim) = 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' A lighter check for searching an existing slip. A field whose text converts to 0 through
    ''' fncCheck_CLng counts as missing, and only the store, register, sales date and voucher number
    ''' are required. The customer, segment and staff branches are empty, so those fields never
    ''' block a search.
    ''' </summary>
    Private Function fncCheck_HeddaKey検索() As Boolean
        Dim strMsg As String = ""
        Dim i As Integer

        For i = KeyCtrl.予約番号 To KeyCtrl.伝票番号
            If fncCheck_CLng(mctrlKey(i).Text) = 0 Then '値が入っているか

                Select Case i

                    Case KeyCtrl.予約番号
                        '売上区分

                    Case KeyCtrl.店舗
                        strMsg = "店舗番号の入力がありません"
                        Exit For

                    Case KeyCtrl.顧客

                    Case KeyCtrl.客層

                    Case KeyCtrl.担当者

                    Case KeyCtrl.備考
                        'チェックボックス

                    Case KeyCtrl.レジ番号
                        strMsg = "レジ番号の入力がありません"
                        Exit For

                    Case KeyCtrl.売上日付
                        strMsg = "売上日付の入力がありません"
                        Exit For

                    Case KeyCtrl.伝票番号
                        strMsg = "伝票番号の入力がありません"
                        Exit For

                End Select
            End If
        Next
        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            mctrlKey(i).Focus()         'エラー項目にフォーカスセット
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Resets each key control whose intInit is positive, or every control when bln初期化 is True, to
    ''' the value in strNewSet. The store and staff instead come from the ini settings, and their
    ''' name labels are refreshed at the same time.
    ''' </summary>
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)
        Dim i As Integer

        For i = KeyCtrl.区分 To KeyCtrl.伝票番号
            ' Or evaluates both sides, so intInit is read for every index even when bln初期化 already
            ' forces the reset.
            If 0 < gudt項目Data(i).intInit Or bln初期化 Then
                mblnChk_Cancel = True
                Select Case i
                    Case KeyCtrl.区分
                        cboKUBUN.SelectedIndex = CInt(gudt項目Data(i).strNewSet)
                    Case KeyCtrl.納品書印刷
                        ' The print box is ticked only if the setting is true and the box is
                        ' visible, so a hidden box is never left checked.
                        chkPrint.Checked = (CBool(gudt項目Data(i).strNewSet) AndAlso _
                        chkPrint.Visible)
                    Case KeyCtrl.店舗
                        ' A processing store other than 99999 wins; with 99999 the field falls
                        ' back to gintIni店舗.
                        If gintIni処理店舗 <> 99999 Then
                            mctrlKey(i).Text = gintIni処理店舗.ToString
                            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
                        Else
                            mctrlKey(i).Text = gintIni店舗.ToString
                            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
                        End If
                    Case KeyCtrl.顧客
                        mctrlKey(i).Text = gudt項目Data(i).strNewSet
                        lbl顧客NM.Text = ""
                        '中抜け時は区分設定を後で変更するため上書きしない
                        If Not bln初期化 Then gint端数処理 = gobjSystem.mudtSYSTM(0).mintHASU
                        ' Clearing the customer also clears the customer-specific classification
                        ' and its labels, so no values from the previous customer are left behind.
                        gintBKKUBN = 0
                        lblBKKUBN.Text = String.Empty
                        lblBKKUBNNM.Text = String.Empty

                    Case KeyCtrl.客層
                        mctrlKey(i).Text = gudt項目Data(i).strNewSet
                        lbl客層NM.Text = ""
                    Case KeyCtrl.担当者
                        mctrlKey(i).Text = glngIni担当者.ToString
                        lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)

                    Case KeyCtrl.売上日付
                        ' strNewSet is used as a switch here, not as a date. Blank or 0 leaves the
                        ' field empty; any other number fills in today, e.g. "1" gives today as
                        ' yyyy/MM/dd.
                        If Trim(gudt項目Data(i).strNewSet) = "" OrElse _
                        0 = CInt(gudt項目Data(i).strNewSet) Then
                            mctrlKey(i).Text = ""
                        Else
                            mctrlKey(i).Text = Format(Today, "yyyy/MM/dd")
                        End If
                    Case Else
                        mctrlKey(i).Text = gudt項目Data(i).strNewSet
                End Select
            End If
        Next
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Focuses the first control, in KeyCtrl order, whose intFocus is positive, or the category
    ''' combo when none is. mblnChk_Cancel is True while the focus moves and is cleared on both exit
    ''' paths.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()
        Dim i As Integer

        mblnChk_Cancel = True
        For i = KeyCtrl.区分 To KeyCtrl.伝票番号
            If 0 < gudt項目Data(i).intFocus Then
                mctrlKey(i).Focus()
                mblnChk_Cancel = False
                Exit Sub
            End If
        Next
        mctrlKey(KeyCtrl.区分).Focus()
        mblnChk_Cancel = False
    End Sub




    Private Sub txt小計値引_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt小計値引.GotFocus
        CntFP.mcntFPstrMsg = "小計値引額を入力してください"
        CntFP.cntsubFP_Disp(5)
    End Sub
    ''' <summary>
    ''' Enter leaves the discount box straight for the detail grid instead of the next header
    ''' control.
    ''' </summary>
    Private Sub txt小計値引_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt小計値引.KeyDown
        If e.KeyCode = Keys.Return Then
            mrsMeisai.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Recomputes the grand total as the subtotal plus tax minus the discount. The comma separators
    ''' are stripped first. For example, "12,000" + "960" − 500 gives "12,460".
    ''' </summary>
    Private Sub txt小計値引_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt小計値引.LostFocus
        Dim decShoukei As Decimal = CDec(Replace(lblTURkei.Text, ",", ""))
        Dim decShohizei As Decimal = CDec(Replace(lblTtax.Text, ",", ""))
        Dim decNebiki As Decimal = CDec(fncCheck_CLng(txt小計値引.Text))
        lblTotal.Text = Format(decShoukei + decShohizei - decNebiki, "#,###,##0")
    End Sub
    ''' <summary>
    ''' Keeps the focus in the box when the discount is greater than the amount it may apply to. For
    ''' example, a target of 5,000 with 6,000 entered is cancelled; an equal amount is allowed.
    ''' </summary>
    Private Sub txt小計値引_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt小計値引.Validating
        Dim decSyouhinTotal As Decimal = CDec(Replace(lbl小計値引対象額.Text, ",", ""))
        Dim decNebiki As Decimal = CDec(fncCheck_CLng(txt小計値引.Text))

        Dim strMsg As String = "小計値引対象商品の総額 " + decSyouhinTotal.ToString("#,##0") + " より大きな金額です。"
        If decSyouhinTotal < decNebiki Then
            e.Cancel = True
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
    Private Sub cboKUBUN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKUBUN.SelectedIndexChanged

        ' Any category other than the first index is shown in white on red, so a non-default slip
        ' type stands out.
        If cboKUBUN.SelectedIndex = 0 Then
            cboKUBUN.ForeColor = Color.Black
            cboKUBUN.BackColor = Color.White
        Else
            cboKUBUN.ForeColor = Color.White
            cboKUBUN.BackColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Shows the guidance text stored for the control's Tag index. When gblnFlgGuidMsg残す is set,
    ''' this one focus event leaves the current message in place and clears the flag.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenp.GotFocus, txtRegi.GotFocus, txtTenpo.GotFocus, txtDDate.GotFocus, txtBiko.GotFocus, txtTanto.GotFocus, txt顧客.GotFocus, chkPrint.GotFocus, cboKUBUN.GotFocus, txt客層.GotFocus
        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
        Else
            Dim Idx As Integer = CInt(DirectCast(sender, Control).Tag)
            CntFP.mcntFPstrMsg = gudt項目Data(Idx).strMemo1
            CntFP.cntsubFP_Disp(5)
            ' This is an exact type match, so only a plain CheckBox is highlighted; chk_Leave
            ' removes the colour again.
            If DirectCast(sender, Control).GetType = GetType(CheckBox) Then
                DirectCast(sender, Control).BackColor = Color.Orange
            End If
        End If
    End Sub
    Private Sub chk_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPrint.Leave
        DirectCast(sender, Control).BackColor = Color.Transparent
    End Sub
    ''' <summary>
    ''' Home opens lookup list 3. A result of 0 or more is taken as the chosen store code. A
    ''' negative result keeps the typed code and only refreshes its name.
    ''' </summary>
    Private Sub txtTenpo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTenpo.KeyDown
        Dim lngCDNO As Long
        Dim intNO As Integer
        If e.KeyCode = Keys.Home Then
            '検索
            intNO = 3
            lngCDNO = fnc検索ByMasterGet(intNO, lblTenpoNM)
            If 0 <= lngCDNO Then
                txtTenpo.Text = lngCDNO.ToString
            Else
                lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            End If
        End If
        ' The label is repainted on every key, not only after a lookup.
        lblTenpoNM.Refresh()
    End Sub
    ''' <summary>
    ''' Double-clicking the box or clicking its caption label runs the same lookup. A picked code
    ''' moves the focus on; otherwise the name is refreshed and the focus stays in the box.
    ''' </summary>
    Private Sub txtTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTenpo.DoubleClick, lblTenpoCD.Click
        Dim lngCDNO As Long
        Dim intNO As Integer
        intNO = 3
        If txtTenpo.Enabled Then
            lngCDNO = fnc検索ByMasterGet(intNO, lblTenpoNM)
            If 0 <= lngCDNO Then
                txtTenpo.Text = lngCDNO.ToString
                SelectNextControl(txtTenpo, True, True, True, True)
            Else
                'インクリメントサーチ
                lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
                txtTenpo.Focus()
            End If
            lblTenpoNM.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Lookup list 22 receives the name label directly. Unlike the store box, a cancelled lookup
    ''' does not re-read the name, and a pick does not move the focus.
    ''' </summary>
    Private Sub txt顧客_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt顧客.KeyDown
        Dim lngCDNO As Long
        Dim intNO As Integer
        If e.KeyCode = Keys.Home Then
            intNO = 22 : lngCDNO = fnc検索ByMasterGet(intNO, lbl顧客NM)
            If 0 <= lngCDNO Then txt顧客.Text = lngCDNO.ToString
        End If
    End Sub
    Private Sub txt顧客_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt顧客.DoubleClick, lbl顧客CCD.Click
        Dim lngCDNO As Long
        Dim intNO As Integer
        If txt顧客.Enabled Then
            intNO = 22 : lngCDNO = fnc検索ByMasterGet(intNO, lbl顧客NM)
            If 0 <= lngCDNO Then txt顧客.Text = lngCDNO.ToString
        End If
    End Sub
    ''' <summary>
    ''' The same pattern as the store box, with list 13 and the segment table. Here the repaint
    ''' happens only after Home.
    ''' </summary>
    Private Sub txt客層_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt客層.KeyDown
        Dim lngCDNO As Long
        Dim intNO As Integer

        If e.KeyCode = Keys.Home Then
            '検索
            intNO = 13
            lngCDNO = fnc検索ByMasterGet(intNO, lbl客層NM)
            If 0 <= lngCDNO Then
                txt客層.Text = lngCDNO.ToString
            Else
                lbl客層NM.Text = fncGetNM_MyTable(gdtbKYAKUSOU, fncCheck_CInt(txt客層.Text))
            End If
            lbl客層NM.Refresh()
        End If
    End Sub
    Private Sub txt客層_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt客層.DoubleClick, lbl客層CD.Click
        Dim lngCDNO As Long
        Dim intNO As Integer
        intNO = 13
        If txt客層.Enabled Then
            lngCDNO = fnc検索ByMasterGet(intNO, lbl客層NM)
            If 0 <= lngCDNO Then
                txt客層.Text = lngCDNO.ToString
                SelectNextControl(txt客層, True, True, True, True)
            Else
                'インクリメントサーチ
                lbl客層NM.Text = fncGetNM_MyTable(gdtbKYAKUSOU, fncCheck_CInt(txt客層.Text))
                txt客層.Focus()
            End If
            lbl客層NM.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' The same pattern again, with list 14 and the staff table.
    ''' </summary>
    Private Sub txtTanto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanto.KeyDown
        Dim lngCDNO As Long
        Dim intNO As Integer
        If e.KeyCode = Keys.Home Then
            '検索
            intNO = 14
            lngCDNO = fnc検索ByMasterGet(intNO, lblTantoNM)
            If 0 <= lngCDNO Then
                txtTanto.Text = lngCDNO.ToString
            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            End If
            lblTantoNM.Refresh()
        End If
    End Sub
    Private Sub txtTanto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.DoubleClick, lblTantoCD.Click
        Dim lngCDNO As Long
        Dim intNO As Integer
        intNO = 14
        If txtTanto.Enabled Then
            lngCDNO = fnc検索ByMasterGet(intNO, lblTantoNM)
            If 0 <= lngCDNO Then
                txtTanto.Text = lngCDNO.ToString
                SelectNextControl(txtTanto, True, True, True, True)
            Else
                'インクリメントサーチ
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
                txtTanto.Focus()
            End If
            lblTantoNM.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' The list is widened by the name label's width while it is open, so the names are visible.
    ''' DropDownClosed takes back the same width, so the two events must stay paired.
    ''' </summary>
    Private Sub cboTenpo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDown
        cboTenpo.Width += lblTenpoNM.Width
    End Sub
    Private Sub cboTenpo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDownClosed
        cboTenpo.Width -= lblTenpoNM.Width
        SelectNextControl(txtTenpo, True, True, True, True)
    End Sub
    Private Sub cboTenpo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.SelectionChangeCommitted
        ' SelectedIndex is used as a row index of gdtbTENPO, so the combo items must be in the
        ' same order as the table rows.
        txtTenpo.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("CD").ToString
        lblTenpoNM.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("NM").ToString
        ' While the list is open DropDownClosed moves the focus; moving it here first makes Mono
        ' close the list twice, so the width is taken back twice and the combo vanishes.
        If Not cboTenpo.DroppedDown Then SelectNextControl(txtTenpo, True, True, True, True)
    End Sub

    Private Sub cbo客層_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo客層.DropDown
        cbo客層.Width += lbl客層NM.Width
    End Sub
    Private Sub cbo客層_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo客層.DropDownClosed
        cbo客層.Width -= lbl客層NM.Width
        SelectNextControl(txt客層, True, True, True, True)
    End Sub
    Private Sub cbo客層_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo客層.SelectionChangeCommitted
        ' The same index-to-row rule as the store combo, with gdtbKYAKUSOU; the focus moves only
        ' when the list is already closed.
        txt客層.Text = gdtbKYAKUSOU.Rows(cbo客層.SelectedIndex).Item("CD").ToString
        lbl客層NM.Text = gdtbKYAKUSOU.Rows(cbo客層.SelectedIndex).Item("NM").ToString
        If Not cbo客層.DroppedDown Then SelectNextControl(txt客層, True, True, True, True)
    End Sub

    Private Sub cboTanto_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDown
        cboTanto.Width += lblTantoNM.Width
    End Sub
    Private Sub cboTanto_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDownClosed
        cboTanto.Width -= lblTantoNM.Width
        SelectNextControl(txtTanto, True, True, True, True)
    End Sub
    Private Sub cboTanto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.SelectionChangeCommitted
        ' The same again for staff: the combo order must match gdtbTANTO.
        txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("CD").ToString
        lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("NM").ToString
        If Not cboTanto.DroppedDown Then SelectNextControl(txtTanto, True, True, True, True)
    End Sub

    Private Sub txtDDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDDate.DoubleClick
        ' subShowCalendar returns True when a date was taken, and only then does the focus move
        ' on.
        If subShowCalendar(sender, Me) Then SelectNextControl(txtDDate, True, True, True, True)
    End Sub
    Private Sub lblDDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDDate.Click
        If subShowCalendar(txtDDate, Me) Then SelectNextControl(txtDDate, True, True, True, True)
    End Sub
    Private Sub txtDDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDDate.KeyDown
        If e.KeyCode = Keys.Home Then
            If subShowCalendar(sender, Me) Then
                SelectNextControl(txtDDate, True, True, True, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A click on the delete box toggles it between 0 and 1 and copies the value into gudtMeisai at
    ''' row + 1, because the grid rows start at 0 and the array entries start at 1; grid row 0 maps
    ''' to gudtMeisai(1). The totals are recalculated afterwards.
    ''' </summary>
    Private Sub mrsMeisai_CellContentClick(ByVal sender As Object, ByVal e As GrapeCity.Win.MultiRow.CellEventArgs) Handles mrsMeisai.CellContentClick
        Dim i行 As Integer = e.RowIndex
        Dim strCellName As String = e.CellName
        If strCellName = "chkDelete" Then
            If CInt(mrsMeisai(i行, "chkDelete").Value) = 0 Then
                mrsMeisai(i行, "chkDelete").Value = 1
                gudtMeisai(i行 + 1).intchkDelete = 1
            Else
                mrsMeisai(i行, "chkDelete").Value = 0
                gudtMeisai(i行 + 1).intchkDelete = 0
            End If
            Call subTotal_Mrs(False)

        End If
    End Sub

    Private Sub mrsMeisai_CellEnter(ByVal sender As Object, ByVal e As GrapeCity.Win.MultiRow.CellEventArgs) Handles mrsMeisai.CellEnter
        mblnFlgMrsNG = False
        ' The allowed rows are 0 to gintMaxGYO − 1. With gintMaxGYO = 20, entering row 20 warns
        ' and sends the cursor back one row.
        If gintMaxGYO <= e.RowIndex Then
            Dim strMsg As String = "登録は最大 " + CStr(gintMaxGYO) + "行までです。  追加出来ません。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            SelectionActions.MoveToPreviousRow.Execute(mrsMeisai)
        Else
            ' mstrNextFocus is a one-shot redirect and is cleared after use. It is skipped, and
            ' kept, during emergency product registration.
            If mstrNextFocus <> "" AndAlso Not mbln商品緊急登録 Then
                If mstrNextFocus <> "BUMON" Then
                    mrsMeisai.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(e.RowIndex, mstrNextFocus)
                Else
                    ' The department redirect happens only when the department cell can be
                    ' selected and the cell just entered is the quantity cell. Otherwise the
                    ' request is still dropped.
                    If mstrNextFocus = "BUMON" AndAlso
                        mrsMeisai(e.RowIndex, "BUMON").Selectable AndAlso
                        e.CellIndex = Template_H0501YS1.KOSU.CellIndex Then

                        mrsMeisai.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(e.RowIndex, mstrNextFocus)
                    End If
                End If
                mstrNextFocus = ""
            End If
            Dim nudEdit As NumericUpDown = TryCast(mrsMeisai.EditingControl, NumericUpDown)
            If nudEdit IsNot Nothing Then
                ' Selects the whole content of a numeric editor, so typing replaces the old value.
                nudEdit.Select(0, 100)
            End If
            Select Case mrsMeisai.CurrentCell.CellIndex
                Case Template_H0501YS1.CATALOG.CellIndex
                    CntFP.mcntFPstrMsg = "カタログ番号を入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ でカタログ番号検索"
                Case Template_H0501YS1.JAN.CellIndex
                    CntFP.mcntFPstrMsg = "商品コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で商品検索"
                Case Template_H0501YS1.BUMON.CellIndex
                    CntFP.mcntFPstrMsg = "部門コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で部門検索"
                Case Template_H0501YS1.KOSU.CellIndex
                    CntFP.mcntFPstrMsg = "数量を入力してください"
                Case Template_H0501YS1.HKIN.CellIndex
                    CntFP.mcntFPstrMsg = "標準売価を確認、入力してください"
                Case Template_H0501YS1.WARIBIKI.CellIndex
                    CntFP.mcntFPstrMsg = "割引率を確認、入力してください"
                Case Template_H0501YS1.URKIN.CellIndex
                    CntFP.mcntFPstrMsg = "売上単価を確認、入力してください"
                Case Template_H0501YS1.NEBIKI.CellIndex
                    CntFP.mcntFPstrMsg = "値引金額を確認、入力してください"
                Case Template_H0501YS1.chkDelete.CellIndex
                    ' In new mode the box means "do not register this row"; in any other mode it
                    ' deletes the row.
                    If genmMode = 処理Mode.新規 Then
                        CntFP.mcntFPstrMsg = "この行を取り消す（登録しない）場合、チェックして下さい"
                    Else
                        CntFP.mcntFPstrMsg = "この行を削除する場合、チェックして下さい"
                    End If
            End Select
            CntFP.cntsubFP_Disp(5)
        End If
    End Sub
End Class
