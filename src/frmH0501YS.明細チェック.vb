' Checks and applies edits to the detail rows of the mrsMeisai grid, and opens lookup dialogs for
' the catalog, JAN and department cells. KeyDown (Home or plus) and DoubleClick on the editing
' control show a dialog, write the chosen value into that control, then move to the next cell.
' CellValidating sends every edited cell to fncCheckSet_MrsValue, which works by column and
' updates the shared arrays gudtMeisai and gudtMeisaiMemo at index grid row + 1. When a check
' passes, the handler commits the edit, redisplays the row and recalculates totals. Shared flags
' coordinate the handlers: mblnChk_Cancel silences messages, mstrNextFocus names the next cell,
' and mblnEOS marks an EOS-driven cell move.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.MultiRow

Partial Public Class frmH0501YS

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles keys typed into a grid editing control. Plus on the JAN cell turns the typed number
    ''' into a JAN through an EOS code lookup. Home on the catalog, JAN or department cell opens the
    ''' matching search dialog. The method returns early when the grid has no current row, because
    ''' every branch reads the current cell.
    ''' </summary>
    Private Sub EditingControl_KeyDown(sender As Object, e As KeyEventArgs)

        Dim objEosCd As Object
        Dim objEosCode As frmEosCode
        Dim intResult As Integer
        Dim strMsg As String

        If Me.mrsMeisai.CurrentRow Is Nothing Then
            Return
        End If

        Dim objSYCATA_Get As FrmSyCata_Get.mfrmSyCata_Get

        Dim objSYOHN As frmSYOHN_SELECT.mFrmSYOHN_SELECT
        Dim intCell As Integer

        Select Case e.KeyCode
            Case Keys.OemPlus, Keys.Add
                '＋キー
                If mrsMeisai.CurrentCell.Name = "JAN" Then
                    ' The JAN cell uses a numeric editor, so the number typed before the plus key
                    ' is read as an EOS code.
                    objEosCd = CType(sender, GrapeCity.Win.MultiRow.NumericUpDownEditingControl).Value
                    ' Zero or a negative number is not looked up, and the plus key then passes
                    ' through unhandled.
                    If 0 < CLng(objEosCd) Then
                        'EOSコード伝票入力からJANコードを取得
                        objEosCode = New frmEosCode
                        ' GetJanFromEosCode returns 1 for a single match (its JAN is left in
                        ' gstrJan) and 0 for no match. Any other value leaves candidates for the
                        ' dialog shown below.
                        intResult = objEosCode.GetJanFromEosCode(objEosCd, fncCheck_CInt(txtTenpo.Text), 0)
                        If intResult = 1 Then

                            'JANコードを設定
                            CType(sender, GrapeCity.Win.MultiRow.NumericUpDownEditingControl).Value = objEosCode.gstrJan

                            'Upd-S 2013/04/22
                            mblnEOS = True
                            ' mblnEOS is True only while this cell move runs, so code triggered by
                            ' the move can tell it was caused by an EOS conversion. It is cleared
                            ' straight afterwards.
                            SelectionActions.MoveToNextCell.Execute(Me.mrsMeisai)
                            mblnEOS = False
                            'Upd-E 2013/04/22

                            'キー無効化
                            e.Handled = True

                        ElseIf intResult = 0 Then
                            ' No match: a warning is shown, and the key is still marked handled so
                            ' the plus sign never reaches the cell.
                            strMsg = "このＥＯＳコードはありません"
                            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            'キー無効化
                            e.Handled = True

                        Else
                            ' With several candidates the lookup form is shown as a dialog. Only a
                            ' Yes result writes the JAN and moves on; any other result leaves the
                            ' typed code in place.
                            If objEosCode.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then
                                'JANコードを設定
                                CType(sender, GrapeCity.Win.MultiRow.NumericUpDownEditingControl).Value = objEosCode.gstrJan

                                'Upd-S 2013/04/22
                                mblnEOS = True
                                SelectionActions.MoveToNextCell.Execute(Me.mrsMeisai)
                                mblnEOS = False
                                'Upd-E 2013/04/22

                                'キー無効化
                                e.Handled = True
                            End If

                        End If
                        ' The lookup form is disposed on every path through this branch, including
                        ' after it was shown as a dialog.
                        objEosCode.Dispose()

                    End If

                End If

            ' Home opens a search based on which template cell is current. The cast of sender
            ' differs by branch: a text editor for the catalog cell, a numeric editor for the JAN
            ' and department cells.
            Case Keys.Home
                intCell = Me.mrsMeisai.CurrentCell.CellIndex
                If intCell = Template_H0501YS1.CATALOG.CellIndex Then
                    'カタログ検索
                    objSYCATA_Get = New FrmSyCata_Get.mfrmSyCata_Get
                    If objSYCATA_Get.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        CType(sender, GrapeCity.Win.MultiRow.TextBoxEditingControl).Text = objSYCATA_Get.SelectedNm
                        ' Focus goes back to the grid before the move, because the modal dialog
                        ' held it.
                        Me.mrsMeisai.Focus()
                        SelectionActions.MoveToNextCell.Execute(Me.mrsMeisai)
                    End If
                    objSYCATA_Get.Dispose()

                ElseIf intCell = Template_H0501YS1.JAN.CellIndex Then
                    '商品検索
                    objSYOHN = New frmSYOHN_SELECT.mFrmSYOHN_SELECT
                    With objSYOHN
                        ' The product search is configured with the shared database object, the
                        ' company, the store from txtTenpo and the store lock setting. Single
                        ' selection is set and the initial listing is turned off.
                        .CommDB = gobjCommDB
                        .mintInKaisya = gintIni会社
                        .mintInTENPO = fncCheck_CInt(txtTenpo.Text)
                        .mblnMultiSelect = False
                        .mbln初期表示 = False
                        .mintSyohnTenpoLock = gintSyohnTenpoLock
                    End With
                    objSYOHN.ShowDialog()

                    ' The form is repainted after the modal dialog closes, before the grid is
                    ' updated.
                    Me.Refresh()

                    If objSYOHN.mblnOutFlag = True Then
                        ' With single selection, only the first returned product is used. Its code
                        ' becomes Decimal for the numeric editor.
                        CType(sender, GrapeCity.Win.MultiRow.NumericUpDownEditingControl).Value = CDec(objSYOHN.mudtOutSYOHN(0).lngCD)
                        SelectionActions.MoveToNextCell.Execute(Me.mrsMeisai)

                        'キー無効化
                        e.Handled = True
                    End If
                    objSYOHN.Dispose()

                ElseIf intCell = Template_H0501YS1.BUMON.CellIndex Then

                    Dim intID As Integer = 5
                    ' Only a result of zero or more is written to the department cell; a negative
                    ' result leaves the cell unchanged.
                    Dim intRtn As Integer = fnc検索ByMasterGet(intID, Nothing)

                    If 0 <= intRtn Then
                        CType(sender, GrapeCity.Win.MultiRow.NumericUpDownEditingControl).Value = CDec(intRtn)

                        '次のセルへフォーカス移動
                        Me.mrsMeisai.Focus()
                        SelectionActions.MoveToNextCell.Execute(Me.mrsMeisai)

                    End If

                End If

            Case Else
        End Select
    End Sub

    '▼2011/12/05 Add For Break Fix-120062
    'グリッドのテキストボックスのダブルクリックイベントで商品検索を起動させる処理
    Private Sub EditingControl_DoubleClick(sender As Object, e As System.EventArgs)

        ' Opens the same three lookups as the Home key in EditingControl_KeyDown, keyed on the
        ' current cell index. No key event exists here to mark as handled.
        Dim intCell As Integer
        Dim objSYOHN As frmSYOHN_SELECT.mFrmSYOHN_SELECT
        Dim objSYCATA_Get As FrmSyCata_Get.mfrmSyCata_Get
        Dim intRtn As Integer
        Dim intID As Integer

        intCell = Me.mrsMeisai.CurrentCell.CellIndex
        If intCell = Template_H0501YS1.CATALOG.CellIndex Then
            'カタログ検索
            objSYCATA_Get = New FrmSyCata_Get.mfrmSyCata_Get
            If objSYCATA_Get.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                CType(sender, GrapeCity.Win.MultiRow.TextBoxEditingControl).Text = objSYCATA_Get.SelectedNm
                Me.mrsMeisai.Focus()
                SelectionActions.MoveToNextCell.Execute(Me.mrsMeisai)
            End If
            objSYCATA_Get.Dispose()

        ElseIf intCell = Template_H0501YS1.JAN.CellIndex Then
            '商品検索
            objSYOHN = New frmSYOHN_SELECT.mFrmSYOHN_SELECT
            With objSYOHN
                .CommDB = gobjCommDB
                .mintInKaisya = gintIni会社
                .mintInTENPO = fncCheck_CInt(txtTenpo.Text)
                .mblnMultiSelect = False
                .mbln初期表示 = False
                .mintSyohnTenpoLock = gintSyohnTenpoLock
            End With

            objSYOHN.ShowDialog()

            Me.Refresh()

            If objSYOHN.mblnOutFlag = True Then
                ' The product code from the first selected row is written to the JAN editor, which
                ' then triggers validation as the grid moves to the next cell.
                CType(sender, GrapeCity.Win.MultiRow.NumericUpDownEditingControl).Value = CDec(objSYOHN.mudtOutSYOHN(0).lngCD)
                SelectionActions.MoveToNextCell.Execute(Me.mrsMeisai)

            End If
            objSYOHN.Dispose()

        ElseIf intCell = Template_H0501YS1.BUMON.CellIndex Then
            'Add S 2013/4/23
            intID = 5
            intRtn = fnc検索ByMasterGet(intID, Nothing)

            If 0 <= intRtn Then
                ' The department code from the master search goes into the numeric editor. As in
                ' the key handler, focus is restored to the grid before moving on.
                CType(sender, GrapeCity.Win.MultiRow.NumericUpDownEditingControl).Value = CDec(intRtn)

                '次のセルへフォーカス移動
                Me.mrsMeisai.Focus()
                SelectionActions.MoveToNextCell.Execute(Me.mrsMeisai)

            End If
            'Add E 2013/4/23
        End If

    End Sub
    '▲2011/12/05 Add For Break Fix-120062

    Private Sub mrsMeisai_CellValidating(sender As Object, ByVal e As CellValidatingEventArgs) Handles mrsMeisai.CellValidating
        '---------------------------------------------------------------------
        '機能：MultiRow CellValidatingイベント
        '引数：sender   ：
        '　　：e        ：
        '---------------------------------------------------------------------
        Dim bolRtnCheck As Boolean
        ' The row index is taken before validation, because fncCheckSet_MrsValue can add rows.
        Dim intMRow As Integer
        intMRow = Me.mrsMeisai.CurrentRow.Index
        bolRtnCheck = fncCheckSet_MrsValue(sender, e)

        If bolRtnCheck = True Then
            ' On success the edit is committed before the row is redisplayed from the array, so
            ' subDisp_MeisaiArray and the total see the new value.
            Me.mrsMeisai.EndEdit()
            subDisp_MeisaiArray(intMRow)
            subTotal_Mrs(False)
        Else
            ' In cancel mode a failed check is let through: validation is not cancelled and no
            ' error flag is set.
            If mblnChk_Cancel = False Then                    'キャンセル以外
                ' キャンセル操作を行います。
                e.Cancel = True
                'フォーカス移動
                Me.mrsMeisai.Focus()

                ' mblnFlgMrsNG records that a cell failed validation and focus was held in the
                ' grid.
                mblnFlgMrsNG = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Checks the formatted value of the edited cell against the rules for its column, and copies
    ''' accepted values into gudtMeisai and gudtMeisaiMemo. Grid row r maps to array element r + 1.
    ''' A return of False makes the caller cancel validation unless cancel mode is set. Several
    ''' columns return True early when the value has not changed, which skips recalculation.
    ''' </summary>
    Private Function fncCheckSet_MrsValue(sender As Object, ByVal e As CellValidatingEventArgs) As Boolean
        '---------------------------------------------------------------------
        '機能：列ごとにチェック後の処理を行います。
        '引数：sender   ：
        '　　：e        ：
        '---------------------------------------------------------------------
        Dim intMRow As Integer
        intMRow = Me.mrsMeisai.CurrentRow.Index
        Dim strValue As String
        ' Validation works on the trimmed display text, not on the cell's typed value.
        strValue = Trim(e.FormattedValue)
        Dim strMsg As String
        strMsg = ""

        ' Keeps both arrays longer than the grid's row count, so index intMRow + 1 is always in
        ' range. Example: RowCount 10 with Length 10 gives an upper bound of 15, a length of 16.
        If gudtMeisai.Length <= Me.mrsMeisai.RowCount Then
            ReDim Preserve gudtMeisai(Me.mrsMeisai.RowCount + 5)
            ReDim Preserve gudtMeisaiMemo(Me.mrsMeisai.RowCount + 5)
        End If

        Select Case Me.mrsMeisai.CurrentCell.CellIndex
            Case Template_H0501YS1.CATALOG.CellIndex
                'カタログ変更処理
                '▼2011/7/12 Add For Break Fix-110152
                If String.IsNullOrEmpty(strValue) = True Then
                    'カタログ未設定はデータ無し！
                    Return True
                End If
                '▲2011/7/12 Add For Break Fix-110152

                'カタログ名が同じなら処理中止
                If gudtMeisai(intMRow + 1).strSYCATA_NM = strValue Then
                    ' An unchanged catalog name returns early, so the master lookup and any
                    ' selection dialog are not repeated.
                    Return True
                End If

                ' ReadFor loads the matching catalog records into gobjSyCata.mudtSYCATA. False
                ' means the name is not in the master, and the cell is rejected.
                If gobjSyCata.ReadFor(gintIni会社, strValue) = False Then
                    'マスタに無い
                    If mblnChk_Cancel = False Then
                        strMsg = "カタログ番号 未登録"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    Return False
                End If

                'JANコード確認
                Dim intCount As Integer
                Dim lngJAN As Long
                intCount = gobjSyCata.mudtSYCATA.Length
                lngJAN = 0
                ' One catalog record supplies its JAN directly. Several records open a chooser
                ' filled with them, and cancelling that chooser rejects the cell.
                If intCount = 1 Then
                    'カタログがひとつならば自動でJANコード設定
                    lngJAN = gobjSyCata.mudtSYCATA(0).mlngJAN
                Else
                    'カタログが複数ならば選択部門を表示
                    Dim objSYCATA_Get As New FrmSyCata_Get.mfrmSyCata_Get
                    With objSYCATA_Get
                        .Nm = strValue
                        .DataSouse = gobjSyCata.mudtSYCATA.ToList()
                    End With

                    If objSYCATA_Get.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        lngJAN = objSYCATA_Get.SelectedData.mlngJAN
                    Else
                        'キャンセルはNG
                        Return False
                    End If
                End If

                '受発注アレイ情報の更新
                gudtMeisai(intMRow + 1).strSYCATA_NM = strValue
                '2013/04/23 add st 部門・販売金額はセルの背景色を変え入力NGとする
                Me.mrsMeisai(intMRow, "BUMON").Selectable = False
                ' A row bound to a catalog JAN locks the department and sales amount cells against
                ' selection. The JAN column unlocks them when 0 is entered.
                Me.mrsMeisai(intMRow, "HKIN").Selectable = False
                '2013/04/23 add ed
                'JAN名称の表示、受発注アレイ情報の更新
                If Not fncCheckJAN_Tool(lngJAN.ToString, mblnChk_Cancel) Then
                    ' fncCheckJAN_Tool checks the JAN and shows its name. It receives the cancel
                    ' flag so it can stay silent in cancel mode.
                    Return False
                End If
                'JANが前と同じなら処理中止
                If gudtMeisai(intMRow + 1).lngJAN = lngJAN Then
                    ' If the catalog's JAN equals the row's current JAN, the row is already
                    ' filled, so fncCell_JAN is skipped.
                    Return True
                End If

                ' fncCell_JAN returns an empty string on success, or a message that is shown
                ' (outside cancel mode) before the cell is rejected.
                strMsg = fncCell_JAN(intMRow, lngJAN)
                If strMsg <> "" Then
                    If mblnChk_Cancel = False Then
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    Return False
                End If

                'MultiRow ROW追加
                If intMRow + 1 = Me.mrsMeisai.RowCount Then
                    If Me.mrsMeisai.RowCount <= gintMaxGYO Then
                        ' A row is added only when editing the last row and RowCount has not
                        ' passed gintMaxGYO. Example: with a maximum of 20, RowCount 20 becomes
                        ' 21, but 21 stays 21.
                        Me.mrsMeisai.RowCount += 1
                    End If
                End If
                If mstrNextFocus = "" Then
                    ' KOSU is suggested as the next cell only if nothing else has set
                    ' mstrNextFocus.
                    mstrNextFocus = "KOSU"
                End If

            Case Template_H0501YS1.JAN.CellIndex
                'JAN変更処理
                If strValue = "" Then
                    ' A blank JAN counts as 0, which the next steps treat as a department-only
                    ' row.
                    strValue = "0"
                End If

                '2014/01/16 add st -
                'CATALOG→キー入力でJAN入力が行われた場合で、
                'かつ商品緊急登録であればJANの上書きを行う
                If mbln商品緊急登録 = True Then

                    ' During emergency product registration, the stored JAN replaces the typed
                    ' value. The same-JAN shortcut further down is also skipped then, so the row
                    ' is always refilled.
                    strValue = gudtMeisai(Me.mrsMeisai.CurrentRow.Index + 1).lngJAN.ToString
                End If
                '2014/01/16 add ed -

                'JANに0を入力された場合は部門扱い
                If strValue = "0" Then
                    '2013/4/23 add st
                    Me.mrsMeisai(intMRow, "BUMON").Selectable = True
                    Me.mrsMeisai(intMRow, "HKIN").Selectable = True
                    ' JAN 0 means the line is entered by department: the department and sales
                    ' amount cells become selectable, and the JAN name shows gstrMsg部門扱い.
                    Me.mrsMeisai(intMRow, "JAN_NM").Value = gstrMsg部門扱い
                    '2013/4/23 add ed
                    If mstrNextFocus = "" Then
                        mstrNextFocus = "BUMON"
                    End If

                    '2011/7/12 Add For Break Fix-110152

                    If 0 < gudtMeisai(intMRow + 1).lngJAN Then
                        'JANが0で無くなったときだけ、カタログと残数と部門を初期化する。
                        Me.mrsMeisai(intMRow, "BUMON_NM").Value = ""
                        Me.mrsMeisai(intMRow, "TAX").Value = ""
                        ' The row is reset only when it previously held a real JAN. A one-element
                        ' array of default product data is passed to subSet_MeisaiArray in place
                        ' of a looked-up product.
                        gobjSYOHN.mudtSYOHN = New clsSYOHN.mclsSYOHN.Data(0) {}

                        subSet_MeisaiArray(intMRow, gobjSYOHN.mudtSYOHN(0))

                    End If

                    '2011/7/12 Add For Break Fix-110152
                    Return True
                Else
                    '2013/4/23 add st
                    Me.mrsMeisai(intMRow, "BUMON").Selectable = False
                    ' A nonzero JAN locks the department and sales amount cells, as in the catalog
                    ' path.
                    Me.mrsMeisai(intMRow, "HKIN").Selectable = False
                    '2013/4/23 add ed
                End If

                'JAN名称の表示、受発注アレイ情報の更新
                If Not fncCheckJAN_Tool(strValue, mblnChk_Cancel) Then
                    Return False
                End If

                'JANが前と同じなら処理中止
                If gudtMeisai(intMRow + 1).lngJAN = CLng(strValue) AndAlso mbln商品緊急登録 = False Then
                    ' An unchanged JAN returns early, except in emergency registration, where it
                    ' is always reapplied.
                    Return True
                End If

                ' CLng is applied to text that fncCheckJAN_Tool has already accepted.
                strMsg = fncCell_JAN(intMRow, CLng(strValue))
                If strMsg <> "" Then
                    If mblnChk_Cancel = False Then
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    Return False
                End If

                'MultiRow ROW追加
                If intMRow + 1 = Me.mrsMeisai.RowCount Then
                    If Me.mrsMeisai.RowCount <= gintMaxGYO Then
                        Me.mrsMeisai.RowCount += 1
                    End If
                End If

            Case Template_H0501YS1.BUMON.CellIndex
                '部門変更処理
                If strValue = "" Then
                    ' A blank department counts as 0.
                    strValue = "0"
                End If

                '最終行の入力＝空を制御する
                If intMRow = Me.mrsMeisai.RowCount - 1 AndAlso strValue = "0" Then
                    '戻り値は未登録行へGO
                    Return True
                End If

                '前と同じなら処理中止
                If gudtMeisai(intMRow + 1).intBUMON = CInt(strValue) AndAlso Not strValue = "0" Then
                    ' The early exit applies only to an unchanged nonzero department, so 0 is
                    ' always passed on to fncSet_CellBUMON except on the last row.
                    Return True
                End If

                ' fncSet_CellBUMON applies the department to row intMRow; False rejects the cell.
                If fncSet_CellBUMON(intMRow, CInt(strValue)) = False Then
                    Return False
                End If

                'MultiRow ROW追加
                If intMRow + 1 = Me.mrsMeisai.RowCount Then
                    ' Same row-growth rule as the catalog and JAN columns, capped by gintMaxGYO.
                    If Me.mrsMeisai.RowCount <= gintMaxGYO Then
                        Me.mrsMeisai.RowCount += 1
                    End If
                End If

            Case Template_H0501YS1.KOSU.CellIndex
                '個数変更処理
                If strValue = "" Then
                    strValue = "0"
                End If

                Dim decKOSU As Decimal
                decKOSU = CDec(strValue)

                '最終行の入力＝0を制御する
                If decKOSU = 0 AndAlso intMRow < Me.mrsMeisai.RowCount - 1 Then
                    ' Zero is rejected on every row except the last. Example: with RowCount 5, a 0
                    ' in row 2 fails, but a 0 in row 4 is accepted.
                    Return False
                End If

                subSet_CellKOSU(intMRow, decKOSU)

                Dim decZansuu As Decimal
                ' The remaining count is the ordered count minus the delivered count minus this
                ' quantity, floored at 0. Example: 10 − 3 − 4 = 3, but 10 − 3 − 9 = −2 shows 0.
                decZansuu = gudtMeisaiMemo(intMRow + 1).JYTZM_KOSU - gudtMeisaiMemo(intMRow + 1).JYTZM_DEKOSU - decKOSU
                If 0 <= decZansuu Then
                    Me.mrsMeisai(intMRow, "ZANSUU").Value = decZansuu
                Else
                    Me.mrsMeisai(intMRow, "ZANSUU").Value = 0
                End If

            Case Template_H0501YS1.HKIN.CellIndex
                '販売金額変更処理
                If strValue = "" Then strValue = "0"
                Dim decHKIN As Decimal               '販売金額
                Dim decValue_Ritu As Decimal         '掛率

                decHKIN = CDec(strValue)
                ' The discount rate is recalculated only when fncCell_HKIN accepts the amount. The
                ' rate is always kept as True here, whatever that call returns.
                If fncCell_HKIN(intMRow, decHKIN) = True Then
                    If gudtMeisai(intMRow + 1).intTAXKUBN = 1 Then
                        '内掛
                        If gudtMeisai(intMRow + 1).decUKEIS <> 0 Then
                            ' For tax class 1 the rate uses the tax-inclusive discount and amount
                            ' fields; otherwise it uses the plain fields. Example: 150 × 100 /
                            ' 1000 = 15. Convert.ToInt32 rounds halves to even, so 12.5 shows 12.
                            decValue_Ritu = (gudtMeisai(intMRow + 1).decNEBKS * 100) / gudtMeisai(intMRow + 1).decUKEIS
                            Me.mrsMeisai(intMRow, "WARIBIKI").Value = Convert.ToInt32(decValue_Ritu)
                        End If
                    Else
                        '外掛
                        If gudtMeisai(intMRow + 1).decUKEI <> 0 Then
                            decValue_Ritu = (gudtMeisai(intMRow + 1).decNEBK * 100) / gudtMeisai(intMRow + 1).decUKEI
                            Me.mrsMeisai(intMRow, "WARIBIKI").Value = Convert.ToInt32(decValue_Ritu)
                        End If
                    End If

                    '部門
                    If gudtMeisai(intMRow + 1).lngJAN = 0 And gudtMeisai(intMRow + 1).intBUMON > 0 Then
                        ' Only a department-only row (JAN 0, department above 0) passes the sales
                        ' amount to subSetDKIN. And evaluates both conditions.
                        subSetDKIN(decHKIN, intMRow + 1)
                    End If
                End If

                '2011/7/2 Notice: このタイミングでは鮮度レ対象商品であっても鮮度レートファイルが未だ読み込まれていない！！
                '               販売金額が確定し次第、メモリへセットされたタイミングで、ひかえ額の設定や更新日時の変更等を
                '               行う必要あり。（F次の場合は、初期表示時に当メソッドが実行されるため、データ読込み時点での表示）
                '               今後、鮮度レにも対応するならば注意すること。

            Case Template_H0501YS1.URKIN.CellIndex
                '売上金額変更処理
                If strValue = "" Then strValue = "0"
                ' fncCheckSet_URKIN returns True on every path that finishes, so this line rejects
                ' nothing in practice.
                If fncCheckSet_URKIN(strValue, intMRow) = False Then Return False

            Case Template_H0501YS1.RITU.CellIndex
                '掛率の変更処理 2011/7/2 Move
                Dim decWork As Decimal

                ' Val reads only the leading number, so "12abc" gives 12 and text with no number
                ' gives 0. Only values above 100 are rejected.
                decWork = CDec(Val(strValue))
                If 100 < decWork Then
                    If mblnChk_Cancel = False Then
                        strMsg = "掛率は 100% までです"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    Return False
                End If
                'グローバル変数更新
                gudtMeisai(intMRow + 1).decRITU = decWork

                ' The rate is stored before being compared with RituOld, so an unchanged rate is
                ' still saved and then skips recalculation.
                If decWork = gudtMeisaiMemo(intMRow + 1).RituOld Then
                    Return True
                End If
                Dim decValue_Ritu As Decimal
                Dim decValue_URKIN As Decimal
                Dim decValue_Tekia As Decimal

                decValue_Tekia = CDec(Me.mrsMeisai(intMRow, "TEIKA").Value)
                ' The sales amount is list price × rate / 100, then rounded by fncRound using
                ' gint端数処理. Example: 1999 × 70 / 100 = 1399.3 before rounding.
                decValue_URKIN = (decValue_Tekia * decWork) / 100
                decValue_URKIN = fncRound(decValue_URKIN, 0, gint端数処理)


                ' After the new amount is accepted, the discount rate cell is derived again with
                ' the same tax-class rule as the sales amount column.
                If fncCell_URKIN(intMRow, decValue_URKIN) = True Then
                    If gudtMeisai(intMRow + 1).intTAXKUBN = 1 Then
                        '内掛
                        If gudtMeisai(intMRow + 1).decUKEIS <> 0 Then
                            decValue_Ritu = (gudtMeisai(intMRow + 1).decNEBKS * 100) / gudtMeisai(intMRow + 1).decUKEIS
                            Me.mrsMeisai(intMRow, "WARIBIKI").Value = Convert.ToInt32(decValue_Ritu)
                        End If
                    Else
                        '外掛
                        If gudtMeisai(intMRow + 1).decUKEI <> 0 Then
                            decValue_Ritu = (gudtMeisai(intMRow + 1).decNEBK * 100) / gudtMeisai(intMRow + 1).decUKEI
                            Me.mrsMeisai(intMRow, "WARIBIKI").Value = Convert.ToInt32(decValue_Ritu)
                        End If
                    End If
                End If

            Case Template_H0501YS1.WARIBIKI.CellIndex
                Dim decHKIN As Decimal

                '値引率の変更処理 2011/7/2 Move
                If strValue = "" Then strValue = "0"

                ' The discount rate is applied to the sales amount currently shown in the HKIN
                ' cell, not to an array field.
                decHKIN = CDec(Me.mrsMeisai(intMRow, "HKIN").Value)
                If fncCheckSet_WARIBIKI(strValue, intMRow, decHKIN) = False Then Return False

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Applies an entered sale amount to the row. It rederives the discount rate shown in WARIBIKI
    ''' and the price rate stored in decRITU. The result of fncCell_URKIN is not checked, and the
    ''' function returns True.
    ''' </summary>
    Private Function fncCheckSet_URKIN(ByVal strValue As String, ByVal intMRow As Integer) As Boolean
        '---------------------------------------------------------------------
        '機能：売上金額の変更処理
        '引数：intMRow   ：MultiRowの行
        '戻値：True  正常終了
        '　　：False 異常終了
        '備考：mrsMeisai_CellValidatingから取り出し
        '---------------------------------------------------------------------
        Dim decValue_URKIN As Decimal '受け取りは文字列
        Dim decValue_Ritu As Decimal

        decValue_URKIN = CDec(strValue)
        '売上金額設定（テキストも含む）
        fncCell_URKIN(intMRow, decValue_URKIN)

        ' 掛率・・・  
        If gudtMeisai(intMRow + 1).intTAXKUBN = 1 Then
            '内掛
            If gudtMeisai(intMRow + 1).decUKEIS <> 0 Then
                ' The same tax-class rule as the HKIN column: for class 1, the tax-inclusive
                ' discount over the tax-inclusive amount.
                decValue_Ritu = (gudtMeisai(intMRow + 1).decNEBKS * 100) / gudtMeisai(intMRow + 1).decUKEIS
                Me.mrsMeisai(intMRow, "WARIBIKI").Value = Convert.ToInt32(decValue_Ritu)
            End If
        Else
            '外掛
            If gudtMeisai(intMRow + 1).decUKEI <> 0 Then
                decValue_Ritu = (gudtMeisai(intMRow + 1).decNEBK * 100) / gudtMeisai(intMRow + 1).decUKEI
                Me.mrsMeisai(intMRow, "WARIBIKI").Value = Convert.ToInt32(decValue_Ritu)
            End If
        End If

        '定価が０なら計算は止める。（０では計算出来ないので）
        If gudtMeisai(intMRow + 1).decTEIKA <> 0 Then
            ' The rate is the sale amount as a percentage of list price. Example: 1500 × 100 /
            ' 2000 = 75. It is skipped when the list price is 0 to avoid division by zero.
            gudtMeisai(intMRow + 1).decRITU = (decValue_URKIN * 100) / gudtMeisai(intMRow + 1).decTEIKA
        End If

        Return True
    End Function

    ''' <summary>
    ''' Turns a discount rate into a sale amount. The discount is the sales amount × rate / 100,
    ''' rounded using gint値引端数処理, and is subtracted from that sales amount. The new amount then goes
    ''' through fncCell_URKIN. The function returns True on every path that finishes.
    ''' </summary>
    Private Function fncCheckSet_WARIBIKI(ByVal strValue As String, ByVal intMRow As Integer, decHKIN As Decimal) As Boolean
        '---------------------------------------------------------------------
        '機能：値引率の変更処理
        '引数：strValue 入力値
        '      intMRow   ：MultiRowの行
        '戻値：True  正常終了
        '　　：False 異常終了
        '備考：mrsMeisai_CellValidatingから取り出し
        '---------------------------------------------------------------------
        Dim decWaribikiRitsu As Decimal

        decWaribikiRitsu = CDec(strValue)
        '前回値と比べ、差が無ければ終了
        If decWaribikiRitsu = gudtMeisaiMemo(intMRow + 1).WaribikiOld Then
            ' An unchanged rate, compared with WaribikiOld in gudtMeisaiMemo, leaves the amounts
            ' untouched.
            Return True
        End If

        Dim decWaribiki As Decimal
        Dim decValue_URKIN As Decimal

        decWaribiki = (decHKIN * decWaribikiRitsu) / 100
        decWaribiki = fncRound(decWaribiki, 0, gint値引端数処理)
        ' Example: sales amount 2000 at 15% gives a discount of 300 and a sale amount of 1700.
        decValue_URKIN = decHKIN - decWaribiki

        '処理実行
        If fncCell_URKIN(intMRow, decValue_URKIN) = True Then

            '定価が０なら計算は止める。（０では計算出来ないので）
            If gudtMeisai(intMRow + 1).decTEIKA <> 0 Then
                ' With a list price of 2500, the sale amount of 1700 above stores a rate of 68.
                ' The rate is updated only when fncCell_URKIN accepts the amount.
                gudtMeisai(intMRow + 1).decRITU = (decValue_URKIN * 100) / gudtMeisai(intMRow + 1).decTEIKA
            End If
        End If

        Return True
    End Function

End Class
